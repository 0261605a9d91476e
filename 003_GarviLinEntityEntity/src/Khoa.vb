''' <summary>
''' A faculty: its code and its Vietnamese and English names.
''' </summary>
Public Class Khoa
#Region " Member Variables "
    ''' <summary>
    ''' Ma_khoa is not checked for emptiness or uniqueness. Ten_khoa_en is independent of Ten_khoa
    ''' and stays empty when only the Vietnamese name is set.
    ''' </summary>
    Private mMa_khoa As String = ""
    Private mTen_khoa As String = ""
    Private mTen_khoa_en As String = ""
#End Region

#Region " Properties "
    Public Property Ma_khoa() As String
        Get
            Return mMa_khoa
        End Get
        Set(ByVal Value As String)
            mMa_khoa = Value
        End Set
    End Property
    Public Property Ten_khoa() As String
        Get
            Return mTen_khoa
        End Get
        Set(ByVal Value As String)
            mTen_khoa = Value
        End Set
    End Property
    Public Property Ten_khoa_en() As String
        Get
            Return mTen_khoa_en
        End Get
        Set(ByVal Value As String)
            mTen_khoa_en = Value
        End Set
    End Property
#End Region

End Class
