''' <summary>
''' Whether a student qualifies for the internship of a subject.
''' </summary>
Public Class DanhSachXetThucTap
#Region " Member Variables "
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' So_tin_chi_tich_luy and Du_dieu_kien_thuc_tap are stored separately, and the flag is not
    ''' worked out from the count. Setting the count to 120 leaves the flag False until a caller
    ''' sets it.
    ''' </summary>
    Private mSo_tin_chi_tich_luy As Integer = 0
    ''' <summary>
    ''' Du_dieu_kien_thuc_tap starts False and changes only through its setter.
    ''' </summary>
    Private mDu_dieu_kien_thuc_tap As Boolean = False
    ''' <summary>
    ''' Ly_do and Ghi_chu are two free-text fields with no length limit; both start empty and accept
    ''' Nothing.
    ''' </summary>
    Private mLy_do As String = ""
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' ID_thuc_tap defaults to 0 and is never assigned by the class itself.
    ''' </summary>
    Private mID_thuc_tap As Integer = 0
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
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    ''' <summary>
    ''' So_tin_chi_tich_luy is an Integer with no range check, so a negative count is stored as
    ''' given.
    ''' </summary>
    Public Property So_tin_chi_tich_luy() As Integer
        Get
            Return mSo_tin_chi_tich_luy
        End Get
        Set(ByVal Value As Integer)
            mSo_tin_chi_tich_luy = Value
        End Set
    End Property
    Public Property Du_dieu_kien_thuc_tap() As Boolean
        Get
            Return mDu_dieu_kien_thuc_tap
        End Get
        Set(ByVal Value As Boolean)
            mDu_dieu_kien_thuc_tap = Value
        End Set
    End Property
    Public Property Ly_do() As String
        Get
            Return mLy_do
        End Get
        Set(ByVal Value As String)
            mLy_do = Value
        End Set
    End Property
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
    Public Property ID_thuc_tap() As Integer
        Get
            Return mID_thuc_tap
        End Get
        Set(ByVal Value As Integer)
            mID_thuc_tap = Value
        End Set
    End Property
#End Region

End Class
