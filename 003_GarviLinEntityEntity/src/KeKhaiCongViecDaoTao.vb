''' <summary>
''' Holds one record of Integer, String and Boolean values, each behind a same-named read/write
''' property that stores and returns its private field unchanged. There are no methods, computed
''' values or cross-field checks. Amount fields are Integers, not decimals or Doubles. Numeric
''' fields start at 0, the String fields at an empty string and the one Boolean at False. Callers
''' may fill fields in any order and must do any totalling themselves.
''' </summary>
Public Class KeKhaiCongViecDaoTao
    Private mID_cv_dt As Integer = 0
    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' An empty string by default, and no format is enforced, so any text or Nothing can be stored.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_cong_viec As Integer = 0
    Private mID_mon As Integer = 0
    Private mID_khoa As Integer = 0
    Private mID_he As Integer = 0
    ''' <summary>
    ''' Khoa_hoc is an Integer separate from ID_khoa. The two are never compared or derived from
    ''' each other.
    ''' </summary>
    Private mKhoa_hoc As Integer = 0
    Private mTen_mon As String = ""
    ''' <summary>
    ''' These four counts are set independently. For example, So_sv_hoc can exceed So_sv_khoa
    ''' without any error, since nothing here compares them.
    ''' </summary>
    Private mSo_lop_tc As Integer = 0
    Private mSo_phong_thi As Integer = 0
    Private mSo_sv_hoc As Integer = 0
    Private mSo_sv_khoa As Integer = 0
    ''' <summary>
    ''' The four amount fields are Integers, so each holds whole values up to 2,147,483,647. No
    ''' field here stores their sum.
    ''' </summary>
    Private mTien_ra_de As Integer = 0
    Private mTien_coi_thi As Integer = 0
    Private mTien_cham_thi As Integer = 0
    Private mTien_chi_dao_phuc_vu As Integer = 0
    ''' <summary>
    ''' Defaults to False, so a fresh instance reads False until a caller sets it to True.
    ''' </summary>
    Private mNguon_nhap_lieu As Boolean = False

    Public Property ID_cv_dt() As Integer
        Get
            Return mID_cv_dt
        End Get
        Set(ByVal Value As Integer)
            mID_cv_dt = Value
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
    Public Property ID_cong_viec() As Integer
        Get
            Return mID_cong_viec
        End Get
        Set(ByVal Value As Integer)
            mID_cong_viec = Value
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
    Public Property ID_khoa() As Integer
        Get
            Return mID_khoa
        End Get
        Set(ByVal Value As Integer)
            mID_khoa = Value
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
    Public Property Khoa_hoc() As Integer
        Get
            Return mKhoa_hoc
        End Get
        Set(ByVal Value As Integer)
            mKhoa_hoc = Value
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
    Public Property So_lop_tc() As Integer
        Get
            Return mSo_lop_tc
        End Get
        Set(ByVal Value As Integer)
            mSo_lop_tc = Value
        End Set
    End Property
    Public Property So_phong_thi() As Integer
        Get
            Return mSo_phong_thi
        End Get
        Set(ByVal Value As Integer)
            mSo_phong_thi = Value
        End Set
    End Property
    Public Property So_sv_hoc() As Integer
        Get
            Return mSo_sv_hoc
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_hoc = Value
        End Set
    End Property
    Public Property So_sv_khoa() As Integer
        Get
            Return mSo_sv_khoa
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_khoa = Value
        End Set
    End Property
    Public Property Tien_ra_de() As Integer
        Get
            Return mTien_ra_de
        End Get
        Set(ByVal Value As Integer)
            mTien_ra_de = Value
        End Set
    End Property
    Public Property Tien_coi_thi() As Integer
        Get
            Return mTien_coi_thi
        End Get
        Set(ByVal Value As Integer)
            mTien_coi_thi = Value
        End Set
    End Property
    Public Property Tien_cham_thi() As Integer
        Get
            Return mTien_cham_thi
        End Get
        Set(ByVal Value As Integer)
            mTien_cham_thi = Value
        End Set
    End Property
    Public Property Tien_chi_dao_phuc_vu() As Integer
        Get
            Return mTien_chi_dao_phuc_vu
        End Get
        Set(ByVal Value As Integer)
            mTien_chi_dao_phuc_vu = Value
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
End Class
