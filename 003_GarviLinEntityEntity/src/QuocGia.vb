''' <summary>
''' A country: its code and name.
''' </summary>
Public Class QuocGia
#Region " Member Variables "
    ''' <summary>
    ''' Ma_quoc_gia is an unchecked string, so codes of any length or case are stored as given. Both
    ''' fields start empty and accept Nothing.
    ''' </summary>
    Private mMa_quoc_gia As String = ""
    Private mTen_quoc_gia As String = ""
#End Region

#Region " Properties "
    Public Property Ma_quoc_gia() As String
        Get
            Return mMa_quoc_gia
        End Get
        Set(ByVal Value As String)
            mMa_quoc_gia = Value
        End Set
    End Property
    Public Property Ten_quoc_gia() As String
        Get
            Return mTen_quoc_gia
        End Get
        Set(ByVal Value As String)
            mTen_quoc_gia = Value
        End Set
    End Property
#End Region

End Class
