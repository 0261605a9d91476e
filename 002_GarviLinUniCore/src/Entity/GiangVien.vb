Namespace Entity
''' <summary>
''' A lecturer (tkbGiaoVien) with the names of their gender, rank, degree, title and position.
''' </summary>
Public Class GiangVien
#Region " Member Variables "
    ''' <summary>
    ''' 0 on a new object. Nothing in this class assigns it, so it holds whatever the caller or a
    ''' loaded row puts in.
    ''' </summary>
    Private mID_cb As Integer = 0
    ''' <summary>
    ''' The code that GiangVien_BLL.CheckExist_MaGiangVien and getID_cb look up. It is stored apart
    ''' from ID_cb, and nothing links the two.
    ''' </summary>
    Private mMa_cb As String = ""
    ''' <summary>
    ''' Ho_ten and Ten are kept separately. Nothing here derives one from the other, so each must be
    ''' set on its own.
    ''' </summary>
    Private mHo_ten As String = ""
    ''' <summary>
    ''' The given name, by which the list sorts.
    ''' </summary>
    Private mTen As String = ""
    ''' <summary>
    ''' A date, or DBNull (or "") when the birth date is not known.
    ''' </summary>
    Private mNgay_sinh As Object = DBNull.Value
    ''' <summary>
    ''' 0 Nam, 1 Nữ; -1 when not given.
    ''' </summary>
    Private mID_gioi_tinh As Integer = 0
    ''' <summary>
    ''' Name text for ID_gioi_tinh, set independently of it. The ID field above starts at 0, not -1,
    ''' so by its own coding an unfilled object reads as Nam rather than as not given.
    ''' </summary>
    Private mgioi_tinh As String = ""
    ''' <summary>
    ''' 0 on a new object, and no check ties it to a real faculty.
    ''' </summary>
    Private mID_khoa As Integer = 0
    ''' <summary>
    ''' hoc_ham, hoc_vi, chuc_danh and chuc_vu each come as an ID field plus a name field. Changing
    ''' an ID leaves its name stale until the name is set too.
    ''' </summary>
    Private mID_hoc_ham As Integer = 0
    Private mhoc_ham As String = ""
    Private mID_hoc_vi As Integer = 0
    Private mhoc_vi As String = ""
    Private mID_chuc_danh As Integer = 0
    Private mchuc_danh As String = ""
    Private mID_chuc_vu As Integer = 0
    Private mChuc_vu As String = ""
    ''' <summary>
    ''' Email and So_dien_thoai are free text. No format is checked here.
    ''' </summary>
    Private mEmail As String = ""
    Private mSo_dien_thoai As String = ""
    ''' <summary>
    ''' Co_huu, Kiem_giang and Thinh_giang are three independent flags. Nothing here stops more than
    ''' one from being True at once.
    ''' </summary>
    Private mCo_huu As Boolean = False
    Private mKiem_giang As Boolean = False
    Private mThinh_giang As Boolean = False
    ''' <summary>
    ''' Free text, "" when not given.
    ''' </summary>
    Private mDia_chi_lien_he As String = ""
    ''' <summary>
    ''' False by default, so a new object counts as active.
    ''' </summary>
    Private mNot_active As Boolean = False
#End Region

#Region " Properties "
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
    Public Property Ma_cb() As String
        Get
            Return mMa_cb
        End Get
        Set(ByVal Value As String)
            mMa_cb = Value
        End Set
    End Property
    Public Property Ho_ten() As String
        Get
            Return mHo_ten
        End Get
        Set(ByVal Value As String)
            mHo_ten = Value
        End Set
    End Property
    Public Property Ten() As String
        Get
            Return mTen
        End Get
        Set(ByVal Value As String)
            mTen = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Object so that it can hold DBNull. A caller reading it as a Date must first rule
    ''' out DBNull and "".
    ''' </summary>
    Public Property Ngay_sinh() As Object
        Get
            Return mNgay_sinh
        End Get
        Set(ByVal Value As Object)
            mNgay_sinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts any Integer. The 0, 1, -1 coding is not enforced here.
    ''' </summary>
    Public Property ID_gioi_tinh() As Integer
        Get
            Return mID_gioi_tinh
        End Get
        Set(ByVal Value As Integer)
            mID_gioi_tinh = Value
        End Set
    End Property
    Public Property gioi_tinh() As String
        Get
            Return mgioi_tinh
        End Get
        Set(ByVal Value As String)
            mgioi_tinh = Value
        End Set
    End Property
    Public Property ID_khoa() As Integer
        Get
            Return mID_khoa
        End Get
        Set(ByVal Value As Integer)
            mID_khoa = Value
        End Set
    End Property
    Public Property ID_hoc_ham() As Integer
        Get
            Return mID_hoc_ham
        End Get
        Set(ByVal Value As Integer)
            mID_hoc_ham = Value
        End Set
    End Property
    Public Property hoc_ham() As String
        Get
            Return mhoc_ham
        End Get
        Set(ByVal Value As String)
            mhoc_ham = Value
        End Set
    End Property
    Public Property ID_hoc_vi() As Integer
        Get
            Return mID_hoc_vi
        End Get
        Set(ByVal Value As Integer)
            mID_hoc_vi = Value
        End Set
    End Property
    Public Property hoc_vi() As String
        Get
            Return mhoc_vi
        End Get
        Set(ByVal Value As String)
            mhoc_vi = Value
        End Set
    End Property
    Public Property ID_chuc_danh() As Integer
        Get
            Return mID_chuc_danh
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_danh = Value
        End Set
    End Property
    Public Property chuc_danh() As String
        Get
            Return mchuc_danh
        End Get
        Set(ByVal Value As String)
            mchuc_danh = Value
        End Set
    End Property
    Public Property ID_chuc_vu() As Integer
        Get
            Return mID_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu = Value
        End Set
    End Property
    Public Property Chuc_vu() As String
        Get
            Return mChuc_vu
        End Get
        Set(ByVal Value As String)
            mChuc_vu = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return mEmail
        End Get
        Set(ByVal Value As String)
            mEmail = Value
        End Set
    End Property
    Public Property So_dien_thoai() As String
        Get
            Return mSo_dien_thoai
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai = Value
        End Set
    End Property
    Public Property Co_huu() As Boolean
        Get
            Return mCo_huu
        End Get
        Set(ByVal Value As Boolean)
            mCo_huu = Value
        End Set
    End Property
    Public Property Kiem_giang() As Boolean
        Get
            Return mKiem_giang
        End Get
        Set(ByVal Value As Boolean)
            mKiem_giang = Value
        End Set
    End Property
    Public Property Thinh_giang() As Boolean
        Get
            Return mThinh_giang
        End Get
        Set(ByVal Value As Boolean)
            mThinh_giang = Value
        End Set
    End Property
    Public Property Dia_chi_lien_he() As String
        Get
            Return mDia_chi_lien_he
        End Get
        Set(ByVal Value As String)
            mDia_chi_lien_he = Value
        End Set
    End Property
    Public Property Not_active() As Boolean
        Get
            Return mNot_active
        End Get
        Set(ByVal Value As Boolean)
            mNot_active = Value
        End Set
    End Property
#End Region
End Class
End Namespace
