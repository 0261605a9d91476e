''' <summary>
''' A class attendance log entry of one lesson.
''' </summary>
Public Class NhatKyDiemDanhLop
#Region " Member Variables "
    ''' <summary>
    ''' Hoc_ky is an Integer and Nam_hoc is a String. The pair is stored exactly as given, and
    ''' Nam_hoc's format is never parsed or checked.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' ID_lop, ID_mon and ID_cb default to 0 and accept any Integer. ID_mon has the same name and
    ''' type as MonHoc.ID_mon.
    ''' </summary>
    Private mID_lop As Integer = 0
    Private mID_mon As Integer = 0
    Private mID_cb As Integer = 0
    Private mPhong_hoc As String = ""
    ''' <summary>
    ''' Ngay_diem_danh is initialised with Nothing, which for a VB Date is Date.MinValue, not a
    ''' null. Code that tests for "no date" must compare against Date.MinValue.
    ''' </summary>
    Private mNgay_diem_danh As Date = Nothing
    ''' <summary>
    ''' Thu_diem_danh is stored separately and is never derived from Ngay_diem_danh, so the two can
    ''' disagree if a caller sets only one of them.
    ''' </summary>
    Private mThu_diem_danh As Integer = 0
    Private mCa_hoc As Integer = 0
    Private mNhom_thu As Integer = 0
    ''' <summary>
    ''' Ten_lop_ghep and Lop_ghep are independent. Setting Lop_ghep to True neither requires nor
    ''' fills Ten_lop_ghep, and a name may be present while the flag is False.
    ''' </summary>
    Private mTen_lop_ghep As String = ""
    Private mLop_ghep As Boolean = False
    ''' <summary>
    ''' Si_so_lop and Si_so_di_hoc are never compared, so nothing stops Si_so_di_hoc from exceeding
    ''' Si_so_lop or from being negative.
    ''' </summary>
    Private mSi_so_lop As Integer = 0
    Private mSi_so_di_hoc As Integer = 0
    ''' <summary>
    ''' So_tiet_day is likewise not limited by Tong_so_tiet. For example, Tong_so_tiet = 3 and
    ''' So_tiet_day = 5 are both stored unchanged.
    ''' </summary>
    Private mTong_so_tiet As Integer = 0
    Private mSo_tiet_day As Integer = 0
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' So_phut_that_thoat is an Integer, so it holds only whole numbers and has no lower bound.
    ''' </summary>
    Private mSo_phut_that_thoat As Integer = 0
    ''' <summary>
    ''' The five Boolean flags from Khong_ghi_hinh to Khong_bat_cam all start False and are set
    ''' independently. No combination of them is rejected.
    ''' </summary>
    Private mKhong_ghi_hinh As Boolean = False
    Private mKhong_thoat_lop As Boolean = False
    Private mNghi_hoc As Boolean = False
    Private mHoc_bu As Boolean = False
    Private mKhong_bat_cam As Boolean = False
    ''' <summary>
    ''' CreateDate and ModifyDate also start as Date.MinValue. The class never stamps them with the
    ''' current time, so they keep that value until a caller assigns them.
    ''' </summary>
    Private mCreateDate As Date = Nothing
    ''' <summary>
    ''' CreateUserName and ModifyUserName start as empty strings, but their setters accept Nothing.
    ''' After assignment, a reader cannot assume the value is non-null.
    ''' </summary>
    Private mCreateUserName As String = ""
    ''' <summary>
    ''' Si_so_lop_dd and Si_so_di_hoc_dd are kept apart from Si_so_lop and Si_so_di_hoc. No property
    ''' copies or reconciles one pair with the other.
    ''' </summary>
    Private mSi_so_lop_dd As Integer = 0
    Private mSi_so_di_hoc_dd As Integer = 0
    ''' <summary>
    ''' ID_lop_tc is stored alongside ID_lop with no link between them, so either may be 0 while the
    ''' other is set.
    ''' </summary>
    Private mID_lop_tc As Integer = 0
    Private mModifyDate As Date = Nothing
    Private mModifyUserName As String = ""
#End Region

#Region " Properties "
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
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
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
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
    Public Property Phong_hoc() As String
        Get
            Return mPhong_hoc
        End Get
        Set(ByVal Value As String)
            mPhong_hoc = Value
        End Set
    End Property
    Public Property Ngay_diem_danh() As Date
        Get
            Return mNgay_diem_danh
        End Get
        Set(ByVal Value As Date)
            mNgay_diem_danh = Value
        End Set
    End Property
    Public Property Thu_diem_danh() As Integer
        Get
            Return mThu_diem_danh
        End Get
        Set(ByVal Value As Integer)
            mThu_diem_danh = Value
        End Set
    End Property
    Public Property Ca_hoc() As Integer
        Get
            Return mCa_hoc
        End Get
        Set(ByVal Value As Integer)
            mCa_hoc = Value
        End Set
    End Property
    Public Property Nhom_thu() As Integer
        Get
            Return mNhom_thu
        End Get
        Set(ByVal Value As Integer)
            mNhom_thu = Value
        End Set
    End Property
    Public Property Ten_lop_ghep() As String
        Get
            Return mTen_lop_ghep
        End Get
        Set(ByVal Value As String)
            mTen_lop_ghep = Value
        End Set
    End Property
    Public Property Lop_ghep() As Boolean
        Get
            Return mLop_ghep
        End Get
        Set(ByVal Value As Boolean)
            mLop_ghep = Value
        End Set
    End Property
    Public Property Si_so_lop() As Integer
        Get
            Return mSi_so_lop
        End Get
        Set(ByVal Value As Integer)
            mSi_so_lop = Value
        End Set
    End Property
    Public Property Si_so_di_hoc() As Integer
        Get
            Return mSi_so_di_hoc
        End Get
        Set(ByVal Value As Integer)
            mSi_so_di_hoc = Value
        End Set
    End Property
    Public Property Tong_so_tiet() As Integer
        Get
            Return mTong_so_tiet
        End Get
        Set(ByVal Value As Integer)
            mTong_so_tiet = Value
        End Set
    End Property
    Public Property So_tiet_day() As Integer
        Get
            Return mSo_tiet_day
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet_day = Value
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
    Public Property So_phut_that_thoat() As Integer
        Get
            Return mSo_phut_that_thoat
        End Get
        Set(ByVal Value As Integer)
            mSo_phut_that_thoat = Value
        End Set
    End Property
    Public Property Khong_ghi_hinh() As Boolean
        Get
            Return mKhong_ghi_hinh
        End Get
        Set(ByVal Value As Boolean)
            mKhong_ghi_hinh = Value
        End Set
    End Property
    Public Property Khong_thoat_lop() As Boolean
        Get
            Return mKhong_thoat_lop
        End Get
        Set(ByVal Value As Boolean)
            mKhong_thoat_lop = Value
        End Set
    End Property
    Public Property Nghi_hoc() As Boolean
        Get
            Return mNghi_hoc
        End Get
        Set(ByVal Value As Boolean)
            mNghi_hoc = Value
        End Set
    End Property
    Public Property Hoc_bu() As Boolean
        Get
            Return mHoc_bu
        End Get
        Set(ByVal Value As Boolean)
            mHoc_bu = Value
        End Set
    End Property
    Public Property Khong_bat_cam() As Boolean
        Get
            Return mKhong_bat_cam
        End Get
        Set(ByVal Value As Boolean)
            mKhong_bat_cam = Value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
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
    Public Property Si_so_lop_dd() As Integer
        Get
            Return mSi_so_lop_dd
        End Get
        Set(ByVal Value As Integer)
            mSi_so_lop_dd = Value
        End Set
    End Property
    Public Property Si_so_di_hoc_dd() As Integer
        Get
            Return mSi_so_di_hoc_dd
        End Get
        Set(ByVal Value As Integer)
            mSi_so_di_hoc_dd = Value
        End Set
    End Property
    Public Property ID_lop_tc() As Integer
        Get
            Return mID_lop_tc
        End Get
        Set(ByVal Value As Integer)
            mID_lop_tc = Value
        End Set
    End Property
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
#End Region

End Class
