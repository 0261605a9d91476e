''' <summary>
''' A student's union or youth activity in a term.
''' </summary>
Public Class HoatDongDoanThe
#Region " Member Variables "
    ''' <summary>
    ''' Integer fields start at 0 and string fields at an empty string, so a getter returns Nothing
    ''' only after a caller has assigned Nothing; no setter checks its value.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mNoi_dung_hoat_dong As String = ""
    ''' <summary>
    ''' ID_hoat_dong_doan_the stays 0 until assigned, so a new object cannot be told apart by this
    ''' value from one holding a stored key of 0.
    ''' </summary>
    Private mID_hoat_dong_doan_the As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky = Value
        End Set
    End Property
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    Public Property Noi_dung_hoat_dong() As String
        Get
            Return mNoi_dung_hoat_dong
        End Get
        Set(ByVal Value As String)
            mNoi_dung_hoat_dong = Value
        End Set
    End Property
    Public Property ID_hoat_dong_doan_the() As Integer
        Get
            Return mID_hoat_dong_doan_the
        End Get
        Set(ByVal Value As Integer)
            mID_hoat_dong_doan_the = Value
        End Set
    End Property
#End Region

End Class
