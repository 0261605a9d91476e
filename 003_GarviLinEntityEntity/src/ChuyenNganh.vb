''' <summary>
''' A specialisation within a major: its code and names.
''' </summary>
Public Class ChuyenNganh
#Region " Member Variables "
    ''' <summary>
    ''' The code and both names default to "". Only ID_nganh, which is 0 by default, ties the
    ''' specialisation to a major.
    ''' </summary>
    Private mMa_chuyen_nganh As String = ""
    Private mChuyen_nganh As String = ""
    Private mID_nganh As Integer = 0
    Private mChuyen_nganh_en As String = ""
#End Region

#Region " Properties "
    Public Property Ma_chuyen_nganh() As String
        Get
            Return mMa_chuyen_nganh
        End Get
        Set(ByVal Value As String)
            mMa_chuyen_nganh = Value
        End Set
    End Property
    Public Property Chuyen_nganh() As String
        Get
            Return mChuyen_nganh
        End Get
        Set(ByVal Value As String)
            mChuyen_nganh = Value
        End Set
    End Property
    Public Property ID_nganh() As Integer
        Get
            Return mID_nganh
        End Get
        Set(ByVal Value As Integer)
            mID_nganh = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept beside Chuyen_nganh with no link between them, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property Chuyen_nganh_en() As String
        Get
            Return mChuyen_nganh_en
        End Get
        Set(ByVal Value As String)
            mChuyen_nganh_en = Value
        End Set
    End Property
#End Region

End Class
