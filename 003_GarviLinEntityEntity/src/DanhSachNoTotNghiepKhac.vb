''' <summary>
''' Another debt that keeps a student from graduating.
''' </summary>
Public Class DanhSachNoTotNghiepKhac
#Region " Member Variables "
    ''' <summary>
    ''' These five fields are plain and carry no logic; IDs start at 0 and text starts as an empty
    ''' string.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mID_loai_no_khac As Integer = 0
    Private mNoi_dung As String = ""
    Private mLy_do As String = ""
    ''' <summary>
    ''' CreateUserName is an ordinary settable field that the class does not fill in itself, so it
    ''' stays empty unless a caller assigns it.
    ''' </summary>
    Private mCreateUserName As String = ""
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
    Public Property ID_loai_no_khac() As Integer
        Get
            Return mID_loai_no_khac
        End Get
        Set(ByVal Value As Integer)
            mID_loai_no_khac = Value
        End Set
    End Property
    Public Property Noi_dung() As String
        Get
            Return mNoi_dung
        End Get
        Set(ByVal Value As String)
            mNoi_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Ly_do and Noi_dung are separate strings with no length limit or trimming in the setters.
    ''' </summary>
    Public Property Ly_do() As String
        Get
            Return mLy_do
        End Get
        Set(ByVal Value As String)
            mLy_do = Value
        End Set
    End Property
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
#End Region

End Class
