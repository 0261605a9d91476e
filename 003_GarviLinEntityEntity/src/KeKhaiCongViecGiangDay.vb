''' <summary>
''' Holds one record of a large set of independent values, each in a private field behind a
''' same-named read/write property that stores and returns it unchanged. Counts and prices are
''' Integers, hours and coefficients are Doubles, and there are several Boolean flags with matching
''' user-name strings. No property computes anything or updates another field, so values such as
''' Thanh_tien stay whatever the caller last set. Every numeric field starts at 0 except He_so_lop,
''' which starts at 1. The two dates start at the Date default.
''' </summary>
Public Class KeKhaiCongViecGiangDay
    Private mID_cv_gd As Integer = 0
    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' An empty string by default, with no format check on what is stored.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_he As Integer = 0
    Private mID_khoa As Integer = 0
    Private mKhoa_hoc As Integer = 0
    ''' <summary>
    ''' ID_cong_viec, ID_gv and ID_lop are independent Integers defaulting to 0. Ten_lop is not
    ''' looked up from ID_lop.
    ''' </summary>
    Private mID_cong_viec As Integer = 0
    Private mID_gv As Integer = 0
    Private mID_lop As Integer = 0
    Private mTen_lop As String = ""
    Private mID_loai_lop As Integer = 0
    ''' <summary>
    ''' The only numeric field that starts at 1 rather than 0. An instance whose class coefficient
    ''' is never set carries 1, so a caller multiplying 30 by it still gets 30 instead of 0.
    ''' </summary>
    Private mHe_so_lop As Double = 1
    ''' <summary>
    ''' Starts at 0, unlike He_so_lop, so the two coefficients behave differently when left unset.
    ''' </summary>
    Private mHe_so_ca As Double = 0
    Private mID_mon As Integer = 0
    Private mTen_mon As String = ""
    ''' <summary>
    ''' The period counts are Integers, while the hour fields below are Doubles. Nothing here
    ''' converts one into the other.
    ''' </summary>
    Private mSo_tiet_LT As Integer = 0
    Private mSo_tiet_TH As Integer = 0
    ''' <summary>
    ''' So_sv, So_nhom and So_sv_nhom are stored independently. Setting So_sv to 60 and So_nhom to 2
    ''' does not set So_sv_nhom to 30.
    ''' </summary>
    Private mSo_sv As Integer = 0
    Private mSo_nhom As Integer = 0
    Private mSo_sv_nhom As Integer = 0
    ''' <summary>
    ''' Doubles, so fractional hours such as 1.5 are kept as set.
    ''' </summary>
    Private mSo_gio_LT As Double = 0
    Private mSo_gio_TH As Double = 0
    Private mSo_gio_phuc_vu_TH As Double = 0
    ''' <summary>
    ''' ID_ngoai_gio and ID_ngoai_truong are plain Integers defaulting to 0, with no check on their
    ''' values.
    ''' </summary>
    Private mID_ngoai_gio As Integer = 0
    Private mID_ngoai_truong As Integer = 0
    ''' <summary>
    ''' The three rates are Integers, so each holds whole values up to 2,147,483,647.
    ''' </summary>
    Private mDon_gia As Integer = 0
    Private mDon_gia_thuc_hanh As Integer = 0
    Private mDon_gia_phuc_vu_thuc_hanh As Integer = 0
    ''' <summary>
    ''' Stored, not computed. Changing rates or hours later leaves Thanh_tien at its last assigned
    ''' value, so a caller must recompute and reassign it.
    ''' </summary>
    Private mThanh_tien As Integer = 0
    Private mNguon_nhap_lieu As Boolean = False
    ''' <summary>
    ''' No initializer, so both dates start at 1/1/0001 00:00:00. Nothing here stamps them on
    ''' creation or on change.
    ''' </summary>
    Private mCreate_date As Date
    Private mModify_date As Date
    Private mUser_create As String = ""
    ''' <summary>
    ''' The three approval flags are independent. Setting Duyet_khoa to True does not require
    ''' Duyet_gv, and it does not fill User_duyet_khoa.
    ''' </summary>
    Private mDuyet_gv As Boolean = False
    Private mDuyet_khoa As Boolean = False
    Private mUser_duyet_khoa As String = ""
    Private mDuyet_phong As Boolean = False
    Private mUser_duyet_phong As String = ""
    ''' <summary>
    ''' Defaults to False like the other flags.
    ''' </summary>
    Private mBT As Boolean = False


    Public Property ID_cv_gd() As Integer
        Get
            Return mID_cv_gd
        End Get
        Set(ByVal Value As Integer)
            mID_cv_gd = Value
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
    Public Property ID_he() As Integer
        Get
            Return mID_he
        End Get
        Set(ByVal Value As Integer)
            mID_he = Value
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
    Public Property Khoa_hoc() As Integer
        Get
            Return mKhoa_hoc
        End Get
        Set(ByVal Value As Integer)
            mKhoa_hoc = Value
        End Set
    End Property
    Public Property ID_cong_viec() As Integer
        Get
            Return mID_cong_viec
        End Get
        Set(ByVal Value As Integer)
            mID_cong_viec = Value
        End Set
    End Property
    Public Property ID_gv() As Integer
        Get
            Return mID_gv
        End Get
        Set(ByVal Value As Integer)
            mID_gv = Value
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
    Public Property Ten_lop() As String
        Get
            Return mTen_lop
        End Get
        Set(ByVal Value As String)
            mTen_lop = Value
        End Set
    End Property
    Public Property ID_loai_lop() As Integer
        Get
            Return mID_loai_lop
        End Get
        Set(ByVal Value As Integer)
            mID_loai_lop = Value
        End Set
    End Property
    Public Property He_so_lop() As Double
        Get
            Return mHe_so_lop
        End Get
        Set(ByVal Value As Double)
            mHe_so_lop = Value
        End Set
    End Property
    Public Property He_so_ca() As Double
        Get
            Return mHe_so_ca
        End Get
        Set(ByVal Value As Double)
            mHe_so_ca = Value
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
    Public Property Ten_mon() As String
        Get
            Return mTen_mon
        End Get
        Set(ByVal Value As String)
            mTen_mon = Value
        End Set
    End Property
    Public Property So_tiet_LT() As Integer
        Get
            Return mSo_tiet_LT
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet_LT = Value
        End Set
    End Property
    Public Property So_tiet_TH() As Integer
        Get
            Return mSo_tiet_TH
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet_TH = Value
        End Set
    End Property
    Public Property So_sv() As Integer
        Get
            Return mSo_sv
        End Get
        Set(ByVal Value As Integer)
            mSo_sv = Value
        End Set
    End Property
    Public Property So_nhom() As Integer
        Get
            Return mSo_nhom
        End Get
        Set(ByVal Value As Integer)
            mSo_nhom = Value
        End Set
    End Property
    Public Property So_sv_nhom() As Integer
        Get
            Return mSo_sv_nhom
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_nhom = Value
        End Set
    End Property
    Public Property So_gio_LT() As Double
        Get
            Return mSo_gio_LT
        End Get
        Set(ByVal Value As Double)
            mSo_gio_LT = Value
        End Set
    End Property
    Public Property So_gio_TH() As Double
        Get
            Return mSo_gio_TH
        End Get
        Set(ByVal Value As Double)
            mSo_gio_TH = Value
        End Set
    End Property
    Public Property So_gio_phuc_vu_TH() As Double
        Get
            Return mSo_gio_phuc_vu_TH
        End Get
        Set(ByVal Value As Double)
            mSo_gio_phuc_vu_TH = Value
        End Set
    End Property
    ''' <summary>
    ''' Properties appear in a different order from the fields, with ID_ngoai_truong placed after
    ''' Thanh_tien. Declaration order has no effect.
    ''' </summary>
    Public Property ID_ngoai_gio() As Integer
        Get
            Return mID_ngoai_gio
        End Get
        Set(ByVal Value As Integer)
            mID_ngoai_gio = Value
        End Set
    End Property
    Public Property Don_gia() As Integer
        Get
            Return mDon_gia
        End Get
        Set(ByVal Value As Integer)
            mDon_gia = Value
        End Set
    End Property
    Public Property Don_gia_thuc_hanh() As Integer
        Get
            Return mDon_gia_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_thuc_hanh = Value
        End Set
    End Property
    Public Property Don_gia_phuc_vu_thuc_hanh() As Integer
        Get
            Return mDon_gia_phuc_vu_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_phuc_vu_thuc_hanh = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the value as given. It does not check it against Don_gia or the hour
    ''' fields.
    ''' </summary>
    Public Property Thanh_tien() As Integer
        Get
            Return mThanh_tien
        End Get
        Set(ByVal Value As Integer)
            mThanh_tien = Value
        End Set
    End Property
    Public Property ID_ngoai_truong() As Integer
        Get
            Return mID_ngoai_truong
        End Get
        Set(ByVal Value As Integer)
            mID_ngoai_truong = Value
        End Set
    End Property
    Public Property Nguon_nhap_lieu() As Boolean
        Get
            Return mNguon_nhap_lieu
        End Get
        Set(ByVal Value As Boolean)
            mNguon_nhap_lieu = Value
        End Set
    End Property
    Public Property Create_date() As Date
        Get
            Return mCreate_date
        End Get
        Set(ByVal Value As Date)
            mCreate_date = Value
        End Set
    End Property
    Public Property Modify_date() As Date
        Get
            Return mModify_date
        End Get
        Set(ByVal Value As Date)
            mModify_date = Value
        End Set
    End Property
    Public Property User_create() As String
        Get
            Return mUser_create
        End Get
        Set(ByVal Value As String)
            mUser_create = Value
        End Set
    End Property
    ''' <summary>
    ''' Each approval setter changes only its own flag and touches neither the user names nor the
    ''' other flags.
    ''' </summary>
    Public Property Duyet_gv() As Boolean
        Get
            Return mDuyet_gv
        End Get
        Set(ByVal Value As Boolean)
            mDuyet_gv = Value
        End Set
    End Property
    Public Property Duyet_khoa() As Boolean
        Get
            Return mDuyet_khoa
        End Get
        Set(ByVal Value As Boolean)
            mDuyet_khoa = Value
        End Set
    End Property
    Public Property User_duyet_khoa() As String
        Get
            Return mUser_duyet_khoa
        End Get
        Set(ByVal Value As String)
            mUser_duyet_khoa = Value
        End Set
    End Property
    Public Property Duyet_phong() As Boolean
        Get
            Return mDuyet_phong
        End Get
        Set(ByVal Value As Boolean)
            mDuyet_phong = Value
        End Set
    End Property
    Public Property User_duyet_phong() As String
        Get
            Return mUser_duyet_phong
        End Get
        Set(ByVal Value As String)
            mUser_duyet_phong = Value
        End Set
    End Property
    Public Property BT() As Boolean
        Get
            Return mBT
        End Get
        Set(ByVal Value As Boolean)
            mBT = Value
        End Set
    End Property
End Class
