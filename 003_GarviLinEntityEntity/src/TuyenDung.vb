''' <summary>
''' Keeps one record as read/write properties, each storing and returning a Private field declared
''' just above it, with no validation or side effects. Most identifier fields are Integer and start
''' at 0, but ID_phong_ban_tuyen_dung is a String that starts as an empty string, so callers moving
''' it to or from an Integer have to convert it. The date fields have no initializer, so they start
''' at Date.MinValue, and nothing orders them relative to each other.
''' </summary>
Public Class TuyenDung
    Private mID_tuyen_dung As Integer = 0
    Public Property ID_tuyen_dung() As Integer
        Get
            Return mID_tuyen_dung
        End Get
        Set(ByVal Value As Integer)
            mID_tuyen_dung = Value
        End Set
    End Property
    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Private mID_hinh_thuc_tuyen_dung As Integer = 0
    Public Property ID_hinh_thuc_tuyen_dung() As Integer
        Get
            Return mID_hinh_thuc_tuyen_dung
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_tuyen_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Ngay_tuyen_dung, Ngay_vao_nganh and Ngay_bat_dau_lam_viec are set separately. The class does
    ''' not require any of them to come before another, and each reads Date.MinValue until assigned.
    ''' </summary>
    Private mNgay_tuyen_dung As Date
    Public Property Ngay_tuyen_dung() As Date
        Get
            Return mNgay_tuyen_dung
        End Get
        Set(ByVal Value As Date)
            mNgay_tuyen_dung = Value
        End Set
    End Property
    Private mNgay_vao_nganh As Date
    Public Property Ngay_vao_nganh() As Date
        Get
            Return mNgay_vao_nganh
        End Get
        Set(ByVal Value As Date)
            mNgay_vao_nganh = Value
        End Set
    End Property
    Private mNgay_bat_dau_lam_viec As Date
    Public Property Ngay_bat_dau_lam_viec() As Date
        Get
            Return mNgay_bat_dau_lam_viec
        End Get
        Set(ByVal Value As Date)
            mNgay_bat_dau_lam_viec = Value
        End Set
    End Property

    Private mDon_vi_tuyen_dung As String = ""
    Public Property Don_vi_tuyen_dung() As String
        Get
            Return mDon_vi_tuyen_dung
        End Get
        Set(ByVal Value As String)
            mDon_vi_tuyen_dung = Value
        End Set
    End Property

    Private mNghe_nghiep_tuyen_dung As String = ""
    Public Property Nghe_nghiep_tuyen_dung() As String
        Get
            Return mNghe_nghiep_tuyen_dung
        End Get
        Set(ByVal Value As String)
            mNghe_nghiep_tuyen_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no length or content check, so an assigned empty string reads the same as the
    ''' default.
    ''' </summary>
    Private mCong_viec_duoc_giao As String = ""
    Public Property Cong_viec_duoc_giao() As String
        Get
            Return mCong_viec_duoc_giao
        End Get
        Set(ByVal Value As String)
            mCong_viec_duoc_giao = Value
        End Set
    End Property
    Private mLinh_vuc_theo_doi As String = ""
    Public Property Linh_vuc_theo_doi() As String
        Get
            Return mLinh_vuc_theo_doi
        End Get
        Set(ByVal Value As String)
            mLinh_vuc_theo_doi = Value
        End Set
    End Property
    Private mID_chuc_vu_tuyen_dung As Integer = 0
    Public Property ID_chuc_vu_tuyen_dung() As Integer
        Get
            Return mID_chuc_vu_tuyen_dung
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu_tuyen_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other ID_ properties, this is a String: it accepts any text and defaults to an
    ''' empty string rather than 0. CInt on the default empty string throws InvalidCastException,
    ''' while Integer.TryParse returns False.
    ''' </summary>
    Private mID_phong_ban_tuyen_dung As String = ""
    Public Property ID_phong_ban_tuyen_dung() As String
        Get
            Return mID_phong_ban_tuyen_dung
        End Get
        Set(ByVal Value As String)
            mID_phong_ban_tuyen_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer defaulting to 0, and the setter also accepts negative values because no range is
    ''' checked.
    ''' </summary>
    Private mID_doi_tuong_can_bo As Integer = 0
    Public Property ID_doi_tuong_can_bo() As Integer
        Get
            Return mID_doi_tuong_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_doi_tuong_can_bo = Value
        End Set
    End Property
    Private mCreateUserName As String = ""
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
    Private mModifyUserName As String = ""
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    ''' <summary>
    ''' CreateDate and ModifyDate default to Date.MinValue and are never set by the class. The
    ''' CreateUserName and ModifyUserName strings are also left to the caller.
    ''' </summary>
    Private mCreateDate As Date
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property
    Private mModifyDate As Date
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
End Class
