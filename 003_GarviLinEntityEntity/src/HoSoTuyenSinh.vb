''' <summary>
''' An applicant's admission file: personal details, marks and the choices made.
''' </summary>
Public Class HoSoTuyenSinh
#Region " Member Variables "
    ''' <summary>
    ''' Every field starts at a fixed default: strings at an empty string, numbers at 0, flags at
    ''' False and dates at Nothing. No constructor or logic in the class replaces these, so a fresh
    ''' instance is a blank record until a caller copies values in.
    ''' </summary>
    Private mHo_ten As String = ""
    ''' <summary>
    ''' As a Date, Nothing means Date.MinValue, not null. In VB, Ngay_sinh = Nothing tests True
    ''' until a real date is assigned, and any code that needs a nullable value must map
    ''' Date.MinValue itself.
    ''' </summary>
    Private mNgay_sinh As Date = Nothing
    Private mID_gioi_tinh As Integer = 0
    Private mID_tinh_ns As Integer = 0
    ''' <summary>
    ''' mNam_vao_dang is text, while mNam_tuyen_sinh and mNam_tot_nghiep are Integers. This value is
    ''' therefore kept exactly as entered, with no parsing or range check.
    ''' </summary>
    Private mNam_vao_dang As String = ""
    Private mTrinh_do_chuyen_mon As String = ""
    ''' <summary>
    ''' mHe_so_luong and mPhu_cap_chuc_vu accept any Double, negative or fractional included.
    ''' Nothing here rounds them or checks a range.
    ''' </summary>
    Private mHe_so_luong As Double = 0
    Private mPhu_cap_chuc_vu As Double = 0
    Private mChuc_vu_don_vi_cong_tac As String = ""
    Private mVan_bang_xet_tuyen As String = ""
    Private mGhi_chu_tuyen_sinh As String = ""
    Private mNguoi_tiep_nhan As String = ""
    Private mDienthoai_canhan As String = ""
    Private mDien_uu_tien As String = ""
    ''' <summary>
    ''' Integer fields that hold IDs default to 0. Looking at the field alone, a record that was
    ''' never given an ID cannot be told apart from one explicitly set to 0.
    ''' </summary>
    Private mNam_tuyen_sinh As Integer = 0
    Private mid_he_nhap_hoc As Integer = 0
    Private mChuc_danh_quy_hoach As String = ""
    Private mDon_vi As String = ""
    ''' <summary>
    ''' mMa_ho_so carries no format or uniqueness check, so any length or characters, including an
    ''' empty string, are accepted.
    ''' </summary>
    Private mMa_ho_so As String = ""
    Private mMa_truong_THPT As String = ""
    Private mQue_quan As String = ""
    Private mCo_quan_cong_tac As String = ""
    Private mID_doi_tuong_TS As Integer = 0
    Private mDia_chi_tt As String = ""
    Private mXa_phuong_tt As String = ""
    Private mID_huyen_tt As Integer = 0
    Private mID_tinh_tt As Integer = 0
    Private mEmail As String = ""
    ''' <summary>
    ''' mCMND is kept as text with no format check, so leading zeros and any spacing in the value
    ''' are kept exactly as given.
    ''' </summary>
    Private mCMND As String = ""
    Private mID_noi_cap_CMND As Integer = 0
    ''' <summary>
    ''' mNgay_cap_CMND starts as Date.MinValue like the other dates and is not compared with
    ''' mNgay_sinh. An issue date earlier than the birth date is accepted.
    ''' </summary>
    Private mNgay_cap_CMND As Date = Nothing
    Private mDia_chi_bao_tin As String = ""
    Private mDien_thoai_NR As String = ""
    Private mDien_thoai_CQ As String = ""
    Private mHo_ten_cha As String = ""
    Private mNghe_nghiep_cha As String = ""
    Private mHo_ten_me As String = ""
    Private mNghe_nghiep_me As String = ""
    ''' <summary>
    ''' mDiem1 to mDiem4 and mTong_diem are separate stored values. Assigning Diem1 = 8, Diem2 = 7
    ''' and Diem3 = 9 leaves Tong_diem at 0 until a caller sets it, and later changes to a mark
    ''' never update the total.
    ''' </summary>
    Private mDiem1 As Double = 0
    Private mDiem2 As Double = 0
    Private mDiem3 As Double = 0
    Private mDiem4 As Double = 0
    Private mTong_diem As Double = 0
    Private mTen_truongTHPT As String = ""
    Private mDia_chi_truong_PTTH As String = ""
    Private mID_doi_tuong_tuyen_sinh As Integer = 0
    Private mID_hanh_kiem_lop12 As Integer = 0
    Private mID_khoa_nhap_hoc As Integer = 0
    Private mID_nganh_nhap_hoc As Integer = 0
    ''' <summary>
    ''' mID_nganh_nhap_hoc2 is independent of mID_nganh_nhap_hoc. Nothing prevents both from holding
    ''' the same ID, or the second from being set while the first is still 0.
    ''' </summary>
    Private mID_nganh_nhap_hoc2 As Integer = 0
    Private mID_nguon_tuyen_sinh As Integer = 0
    Private mNgay_tiep_nhan As Date = Nothing
    ''' <summary>
    ''' mTrung_tuyen, mHo_so_xoa and mRut_ho_so are separate flags with no rule linking them, so any
    ''' combination can be stored, including all three True.
    ''' </summary>
    Private mTrung_tuyen As Boolean = False
    Private mHo_so_xoa As Boolean = False
    ''' <summary>
    ''' The create and modify stamps are plain fields. The class does not set them when an instance
    ''' is built or a property changes, and it does not keep ModifyDate at or after CreateDate.
    ''' </summary>
    Private mCreateDate As Date = Nothing
    Private mModifyDate As Date = Nothing
    ''' <summary>
    ''' The user-name fields are free text; the class neither fills them nor checks them against
    ''' anything.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mTon_giao As String = ""
    Private mID_khu_vuc_tuyen_sinh As Integer = 0
    ''' <summary>
    ''' mDiem_UT_DT, mDiem_UT_KV and mDiem_UT_DT1 are stored apart from mTong_diem and
    ''' mTong_diem_xet_tuyen. No property adds them into either total.
    ''' </summary>
    Private mDiem_UT_DT As Double = 0
    Private mDiem_UT_KV As Double = 0
    Private mNam_tot_nghiep As Integer = 0
    Private mTu_van_tuyen_sinh As Boolean = False
    Private mSo_dien_thoai_bo As String = ""
    Private mSo_dien_thoai_me As String = ""
    ''' <summary>
    ''' mDiemTBHK and mDiemTBCHocBa are separate Doubles. Neither is computed from the other or from
    ''' the Diem1 to Diem4 fields.
    ''' </summary>
    Private mDiemTBHK As Double = 0
    Private mCo_quan_cu_di_hoc As String = ""
    Private mDa_co_bang_so_cap As Boolean = False
    Private mDot_thi_tuyen_sinh As Integer = 0
    Private mTrinh_do_van_hoa As String = ""
    Private mID_giao_vien_tu_van As Integer = 0
    Private mID_dan_toc As Integer = 0
    Private mHoc_van_hoa_THPT As String = ""
    ''' <summary>
    ''' mSize_Quan and mSize_Ao are free text compared as ordinary strings, so "M" and "m" are
    ''' stored as given and count as different values.
    ''' </summary>
    Private mSize_Quan As String = ""
    Private mSize_Ao As String = ""
    Private mNoi_dang_ky_bao_hiem As String = ""
    Private mRut_ho_so As Boolean = False
    Private mDiem_UT_DT1 As Double = 0
    Private mID_to_hop_xet_tuyen As Integer = 0
    ''' <summary>
    ''' mThu_tu_xet and mDot_xet are plain integers with no uniqueness or ordering rule, so two
    ''' records may carry identical values.
    ''' </summary>
    Private mThu_tu_xet As Integer = 0
    ''' <summary>
    ''' mTong_diem_xet_tuyen is a stored Double, not derived from mTong_diem or any mark field, so
    ''' it keeps whatever the caller last wrote.
    ''' </summary>
    Private mTong_diem_xet_tuyen As Double = 0
    Private mDot_xet As Integer = 0
    Private mDiemTBCHocBa As Double = 0
#End Region

#Region " Properties "
    ''' <summary>
    ''' Each property is a direct get and set over its backing field, with no validation, trimming,
    ''' conversion or change notification. The getter returns exactly the last value assigned.
    ''' </summary>
    Public Property Ho_ten() As String
        Get
            Return mHo_ten
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing to a string property is accepted and replaces the empty-string
            ' default. After such an assignment, callers reading it must handle Nothing rather
            ' than an empty string.
            mHo_ten = Value
        End Set
    End Property
    Public Property Ngay_sinh() As Date
        Get
            Return mNgay_sinh
        End Get
        Set(ByVal Value As Date)
            mNgay_sinh = Value
        End Set
    End Property
    Public Property ID_gioi_tinh() As Integer
        Get
            Return mID_gioi_tinh
        End Get
        Set(ByVal Value As Integer)
            mID_gioi_tinh = Value
        End Set
    End Property
    Public Property ID_tinh_ns() As Integer
        Get
            Return mID_tinh_ns
        End Get
        Set(ByVal Value As Integer)
            mID_tinh_ns = Value
        End Set
    End Property
    Public Property Nam_vao_dang() As String
        Get
            Return mNam_vao_dang
        End Get
        Set(ByVal Value As String)
            mNam_vao_dang = Value
        End Set
    End Property
    Public Property Trinh_do_chuyen_mon() As String
        Get
            Return mTrinh_do_chuyen_mon
        End Get
        Set(ByVal Value As String)
            mTrinh_do_chuyen_mon = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the Double unchanged, so a value such as 2.345 keeps all its digits; any
    ''' rounding for display or calculation happens outside this class.
    ''' </summary>
    Public Property He_so_luong() As Double
        Get
            Return mHe_so_luong
        End Get
        Set(ByVal Value As Double)
            mHe_so_luong = Value
        End Set
    End Property
    Public Property Phu_cap_chuc_vu() As Double
        Get
            Return mPhu_cap_chuc_vu
        End Get
        Set(ByVal Value As Double)
            mPhu_cap_chuc_vu = Value
        End Set
    End Property
    Public Property Chuc_vu_don_vi_cong_tac() As String
        Get
            Return mChuc_vu_don_vi_cong_tac
        End Get
        Set(ByVal Value As String)
            mChuc_vu_don_vi_cong_tac = Value
        End Set
    End Property
    Public Property Van_bang_xet_tuyen() As String
        Get
            Return mVan_bang_xet_tuyen
        End Get
        Set(ByVal Value As String)
            mVan_bang_xet_tuyen = Value
        End Set
    End Property
    Public Property Ghi_chu_tuyen_sinh() As String
        Get
            Return mGhi_chu_tuyen_sinh
        End Get
        Set(ByVal Value As String)
            mGhi_chu_tuyen_sinh = Value
        End Set
    End Property
    Public Property Nguoi_tiep_nhan() As String
        Get
            Return mNguoi_tiep_nhan
        End Get
        Set(ByVal Value As String)
            mNguoi_tiep_nhan = Value
        End Set
    End Property
    Public Property Dienthoai_canhan() As String
        Get
            Return mDienthoai_canhan
        End Get
        Set(ByVal Value As String)
            mDienthoai_canhan = Value
        End Set
    End Property
    Public Property Dien_uu_tien() As String
        Get
            Return mDien_uu_tien
        End Get
        Set(ByVal Value As String)
            mDien_uu_tien = Value
        End Set
    End Property
    Public Property Nam_tuyen_sinh() As Integer
        Get
            Return mNam_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mNam_tuyen_sinh = Value
        End Set
    End Property
    ''' <summary>
    ''' The lower-case id spelling does not matter to VB callers, because VB identifiers are
    ''' case-insensitive. Case-sensitive lookups by name, such as default reflection calls, must use
    ''' id_he_nhap_hoc exactly.
    ''' </summary>
    Public Property id_he_nhap_hoc() As Integer
        Get
            Return mid_he_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mid_he_nhap_hoc = Value
        End Set
    End Property
    Public Property Chuc_danh_quy_hoach() As String
        Get
            Return mChuc_danh_quy_hoach
        End Get
        Set(ByVal Value As String)
            mChuc_danh_quy_hoach = Value
        End Set
    End Property
    Public Property Don_vi() As String
        Get
            Return mDon_vi
        End Get
        Set(ByVal Value As String)
            mDon_vi = Value
        End Set
    End Property
    ''' <summary>
    ''' Ma_ho_so is stored as given, so two instances can hold the same value; any uniqueness has to
    ''' be enforced where records are saved.
    ''' </summary>
    Public Property Ma_ho_so() As String
        Get
            Return mMa_ho_so
        End Get
        Set(ByVal Value As String)
            mMa_ho_so = Value
        End Set
    End Property
    Public Property Ma_truong_THPT() As String
        Get
            Return mMa_truong_THPT
        End Get
        Set(ByVal Value As String)
            mMa_truong_THPT = Value
        End Set
    End Property
    Public Property Que_quan() As String
        Get
            Return mQue_quan
        End Get
        Set(ByVal Value As String)
            mQue_quan = Value
        End Set
    End Property
    Public Property Co_quan_cong_tac() As String
        Get
            Return mCo_quan_cong_tac
        End Get
        Set(ByVal Value As String)
            mCo_quan_cong_tac = Value
        End Set
    End Property
    ''' <summary>
    ''' ID_doi_tuong_TS and ID_doi_tuong_tuyen_sinh are two independent properties backed by
    ''' separate fields. Setting one leaves the other at its previous value, 0 by default.
    ''' </summary>
    Public Property ID_doi_tuong_TS() As Integer
        Get
            Return mID_doi_tuong_TS
        End Get
        Set(ByVal Value As Integer)
            mID_doi_tuong_TS = Value
        End Set
    End Property
    Public Property Dia_chi_tt() As String
        Get
            Return mDia_chi_tt
        End Get
        Set(ByVal Value As String)
            mDia_chi_tt = Value
        End Set
    End Property
    Public Property Xa_phuong_tt() As String
        Get
            Return mXa_phuong_tt
        End Get
        Set(ByVal Value As String)
            mXa_phuong_tt = Value
        End Set
    End Property
    Public Property ID_huyen_tt() As Integer
        Get
            Return mID_huyen_tt
        End Get
        Set(ByVal Value As Integer)
            mID_huyen_tt = Value
        End Set
    End Property
    Public Property ID_tinh_tt() As Integer
        Get
            Return mID_tinh_tt
        End Get
        Set(ByVal Value As Integer)
            mID_tinh_tt = Value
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
    Public Property CMND() As String
        Get
            Return mCMND
        End Get
        Set(ByVal Value As String)
            mCMND = Value
        End Set
    End Property
    Public Property ID_noi_cap_CMND() As Integer
        Get
            Return mID_noi_cap_CMND
        End Get
        Set(ByVal Value As Integer)
            mID_noi_cap_CMND = Value
        End Set
    End Property
    Public Property Ngay_cap_CMND() As Date
        Get
            Return mNgay_cap_CMND
        End Get
        Set(ByVal Value As Date)
            mNgay_cap_CMND = Value
        End Set
    End Property
    Public Property Dia_chi_bao_tin() As String
        Get
            Return mDia_chi_bao_tin
        End Get
        Set(ByVal Value As String)
            mDia_chi_bao_tin = Value
        End Set
    End Property
    Public Property Dien_thoai_NR() As String
        Get
            Return mDien_thoai_NR
        End Get
        Set(ByVal Value As String)
            mDien_thoai_NR = Value
        End Set
    End Property
    Public Property Dien_thoai_CQ() As String
        Get
            Return mDien_thoai_CQ
        End Get
        Set(ByVal Value As String)
            mDien_thoai_CQ = Value
        End Set
    End Property
    Public Property Ho_ten_cha() As String
        Get
            Return mHo_ten_cha
        End Get
        Set(ByVal Value As String)
            mHo_ten_cha = Value
        End Set
    End Property
    Public Property Nghe_nghiep_cha() As String
        Get
            Return mNghe_nghiep_cha
        End Get
        Set(ByVal Value As String)
            mNghe_nghiep_cha = Value
        End Set
    End Property
    Public Property Ho_ten_me() As String
        Get
            Return mHo_ten_me
        End Get
        Set(ByVal Value As String)
            mHo_ten_me = Value
        End Set
    End Property
    Public Property Nghe_nghiep_me() As String
        Get
            Return mNghe_nghiep_me
        End Get
        Set(ByVal Value As String)
            mNghe_nghiep_me = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting a mark does not touch Tong_diem or Tong_diem_xet_tuyen, and no range is enforced, so
    ''' a mark of -1 or 100 is stored as given.
    ''' </summary>
    Public Property Diem1() As Double
        Get
            Return mDiem1
        End Get
        Set(ByVal Value As Double)
            mDiem1 = Value
        End Set
    End Property
    Public Property Diem2() As Double
        Get
            Return mDiem2
        End Get
        Set(ByVal Value As Double)
            mDiem2 = Value
        End Set
    End Property
    Public Property Diem3() As Double
        Get
            Return mDiem3
        End Get
        Set(ByVal Value As Double)
            mDiem3 = Value
        End Set
    End Property
    Public Property Diem4() As Double
        Get
            Return mDiem4
        End Get
        Set(ByVal Value As Double)
            mDiem4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Tong_diem is whatever the caller last wrote. Because it is a Double, a total built elsewhere
    ''' from fractional marks such as 0.1 + 0.2 can differ in its last bits from 0.3, so an exact
    ''' equality test can fail where a rounded comparison would pass.
    ''' </summary>
    Public Property Tong_diem() As Double
        Get
            Return mTong_diem
        End Get
        Set(ByVal Value As Double)
            mTong_diem = Value
        End Set
    End Property
    Public Property Ten_truongTHPT() As String
        Get
            Return mTen_truongTHPT
        End Get
        Set(ByVal Value As String)
            mTen_truongTHPT = Value
        End Set
    End Property
    Public Property Dia_chi_truong_PTTH() As String
        Get
            Return mDia_chi_truong_PTTH
        End Get
        Set(ByVal Value As String)
            mDia_chi_truong_PTTH = Value
        End Set
    End Property
    Public Property ID_doi_tuong_tuyen_sinh() As Integer
        Get
            Return mID_doi_tuong_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_doi_tuong_tuyen_sinh = Value
        End Set
    End Property
    Public Property ID_hanh_kiem_lop12() As Integer
        Get
            Return mID_hanh_kiem_lop12
        End Get
        Set(ByVal Value As Integer)
            mID_hanh_kiem_lop12 = Value
        End Set
    End Property
    Public Property ID_khoa_nhap_hoc() As Integer
        Get
            Return mID_khoa_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mID_khoa_nhap_hoc = Value
        End Set
    End Property
    Public Property ID_nganh_nhap_hoc() As Integer
        Get
            Return mID_nganh_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mID_nganh_nhap_hoc = Value
        End Set
    End Property
    Public Property ID_nganh_nhap_hoc2() As Integer
        Get
            Return mID_nganh_nhap_hoc2
        End Get
        Set(ByVal Value As Integer)
            mID_nganh_nhap_hoc2 = Value
        End Set
    End Property
    Public Property ID_nguon_tuyen_sinh() As Integer
        Get
            Return mID_nguon_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_nguon_tuyen_sinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Ngay_tiep_nhan starts at Date.MinValue and is not compared with CreateDate or any other date
    ''' in the record.
    ''' </summary>
    Public Property Ngay_tiep_nhan() As Date
        Get
            Return mNgay_tiep_nhan
        End Get
        Set(ByVal Value As Date)
            mNgay_tiep_nhan = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting Trung_tuyen changes only this flag. It does not read any mark or total, so a record
    ''' can be True here with every mark at 0.
    ''' </summary>
    Public Property Trung_tuyen() As Boolean
        Get
            Return mTrung_tuyen
        End Get
        Set(ByVal Value As Boolean)
            mTrung_tuyen = Value
        End Set
    End Property
    Public Property Ho_so_xoa() As Boolean
        Get
            Return mHo_so_xoa
        End Get
        Set(ByVal Value As Boolean)
            mHo_so_xoa = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading CreateDate on a new instance returns Date.MinValue, not the moment the object was
    ''' built, because nothing assigns it automatically.
    ''' </summary>
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property
    ''' <summary>
    ''' ModifyDate is not refreshed when other properties change. A caller that edits fields must
    ''' also set it if an up-to-date stamp is wanted.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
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
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    Public Property Ton_giao() As String
        Get
            Return mTon_giao
        End Get
        Set(ByVal Value As String)
            mTon_giao = Value
        End Set
    End Property
    Public Property ID_khu_vuc_tuyen_sinh() As Integer
        Get
            Return mID_khu_vuc_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_khu_vuc_tuyen_sinh = Value
        End Set
    End Property
    Public Property Diem_UT_DT() As Double
        Get
            Return mDiem_UT_DT
        End Get
        Set(ByVal Value As Double)
            mDiem_UT_DT = Value
        End Set
    End Property
    Public Property Diem_UT_KV() As Double
        Get
            Return mDiem_UT_KV
        End Get
        Set(ByVal Value As Double)
            mDiem_UT_KV = Value
        End Set
    End Property
    ''' <summary>
    ''' Nam_tot_nghiep accepts any Integer and stays 0 when unassigned. It is not compared with
    ''' Nam_tuyen_sinh, so a graduation year after the intake year is accepted.
    ''' </summary>
    Public Property Nam_tot_nghiep() As Integer
        Get
            Return mNam_tot_nghiep
        End Get
        Set(ByVal Value As Integer)
            mNam_tot_nghiep = Value
        End Set
    End Property
    Public Property Tu_van_tuyen_sinh() As Boolean
        Get
            Return mTu_van_tuyen_sinh
        End Get
        Set(ByVal Value As Boolean)
            mTu_van_tuyen_sinh = Value
        End Set
    End Property
    Public Property So_dien_thoai_bo() As String
        Get
            Return mSo_dien_thoai_bo
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai_bo = Value
        End Set
    End Property
    Public Property So_dien_thoai_me() As String
        Get
            Return mSo_dien_thoai_me
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai_me = Value
        End Set
    End Property
    Public Property DiemTBHK() As Double
        Get
            Return mDiemTBHK
        End Get
        Set(ByVal Value As Double)
            mDiemTBHK = Value
        End Set
    End Property
    Public Property Co_quan_cu_di_hoc() As String
        Get
            Return mCo_quan_cu_di_hoc
        End Get
        Set(ByVal Value As String)
            mCo_quan_cu_di_hoc = Value
        End Set
    End Property
    Public Property Da_co_bang_so_cap() As Boolean
        Get
            Return mDa_co_bang_so_cap
        End Get
        Set(ByVal Value As Boolean)
            mDa_co_bang_so_cap = Value
        End Set
    End Property
    ''' <summary>
    ''' Dot_thi_tuyen_sinh and Dot_xet are separate integers, and setting one does not change the
    ''' other.
    ''' </summary>
    Public Property Dot_thi_tuyen_sinh() As Integer
        Get
            Return mDot_thi_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mDot_thi_tuyen_sinh = Value
        End Set
    End Property
    Public Property Trinh_do_van_hoa() As String
        Get
            Return mTrinh_do_van_hoa
        End Get
        Set(ByVal Value As String)
            mTrinh_do_van_hoa = Value
        End Set
    End Property
    Public Property ID_giao_vien_tu_van() As Integer
        Get
            Return mID_giao_vien_tu_van
        End Get
        Set(ByVal Value As Integer)
            mID_giao_vien_tu_van = Value
        End Set
    End Property
    Public Property ID_dan_toc() As Integer
        Get
            Return mID_dan_toc
        End Get
        Set(ByVal Value As Integer)
            mID_dan_toc = Value
        End Set
    End Property
    Public Property Hoc_van_hoa_THPT() As String
        Get
            Return mHoc_van_hoa_THPT
        End Get
        Set(ByVal Value As String)
            mHoc_van_hoa_THPT = Value
        End Set
    End Property
    Public Property Size_Quan() As String
        Get
            Return mSize_Quan
        End Get
        Set(ByVal Value As String)
            mSize_Quan = Value
        End Set
    End Property
    Public Property Size_Ao() As String
        Get
            Return mSize_Ao
        End Get
        Set(ByVal Value As String)
            mSize_Ao = Value
        End Set
    End Property
    Public Property Noi_dang_ky_bao_hiem() As String
        Get
            Return mNoi_dang_ky_bao_hiem
        End Get
        Set(ByVal Value As String)
            mNoi_dang_ky_bao_hiem = Value
        End Set
    End Property
    Public Property Rut_ho_so() As Boolean
        Get
            Return mRut_ho_so
        End Get
        Set(ByVal Value As Boolean)
            mRut_ho_so = Value
        End Set
    End Property
    ''' <summary>
    ''' Diem_UT_DT1 is a separate field from Diem_UT_DT. Assigning one leaves the other unchanged,
    ''' and neither enters any total here.
    ''' </summary>
    Public Property Diem_UT_DT1() As Double
        Get
            Return mDiem_UT_DT1
        End Get
        Set(ByVal Value As Double)
            mDiem_UT_DT1 = Value
        End Set
    End Property
    ''' <summary>
    ''' ID_to_hop_xet_tuyen is stored with no check against the marks present; a value can be set
    ''' while Diem1 to Diem4 are all 0.
    ''' </summary>
    Public Property ID_to_hop_xet_tuyen() As Integer
        Get
            Return mID_to_hop_xet_tuyen
        End Get
        Set(ByVal Value As Integer)
            mID_to_hop_xet_tuyen = Value
        End Set
    End Property
    Public Property Thu_tu_xet() As Integer
        Get
            Return mThu_tu_xet
        End Get
        Set(ByVal Value As Integer)
            mThu_tu_xet = Value
        End Set
    End Property
    ''' <summary>
    ''' Tong_diem_xet_tuyen is kept only as assigned. Changing Diem1 to Diem4, Diem_UT_DT or
    ''' Diem_UT_KV afterwards does not recompute it.
    ''' </summary>
    Public Property Tong_diem_xet_tuyen() As Double
        Get
            Return mTong_diem_xet_tuyen
        End Get
        Set(ByVal Value As Double)
            mTong_diem_xet_tuyen = Value
        End Set
    End Property
    Public Property Dot_xet() As Integer
        Get
            Return mDot_xet
        End Get
        Set(ByVal Value As Integer)
            mDot_xet = Value
        End Set
    End Property
    ''' <summary>
    ''' DiemTBCHocBa accepts any Double with no range check, and stays 0 when not assigned.
    ''' </summary>
    Public Property DiemTBCHocBa() As Double
        Get
            Return mDiemTBCHocBa
        End Get
        Set(ByVal Value As Double)
            mDiemTBCHocBa = Value
        End Set
    End Property
#End Region

End Class
