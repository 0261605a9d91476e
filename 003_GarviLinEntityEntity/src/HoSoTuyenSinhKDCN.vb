''' <summary>
''' An applicant's admission file in the short form: identity, marks and enrolment details.
''' </summary>
Public Class HoSoTuyenSinhKDCN
#Region " Member Variables "
    ''' <summary>
    ''' Fields start at an empty string, 0, False or Nothing, and only the property setters change
    ''' them. The class computes nothing from one field to another.
    ''' </summary>
    Private mMa_ho_so As String = ""
    Private mHo_ten As String = ""
    ''' <summary>
    ''' As a Date, Nothing means Date.MinValue, so Ngay_sinh = Nothing tests True in VB until a date
    ''' is assigned.
    ''' </summary>
    Private mNgay_sinh As Date = Nothing
    Private mID_gioi_tinh As Integer = 0
    ''' <summary>
    ''' mMa_vach and mSBD are free text with no format or uniqueness check.
    ''' </summary>
    Private mMa_vach As String = ""
    Private mSBD As String = ""
    ''' <summary>
    ''' mXet_diem_hoc_ba does not change which fields hold values. Diem1 to Diem4 and Tong_diem keep
    ''' whatever was assigned whether this flag is True or False.
    ''' </summary>
    Private mXet_diem_hoc_ba As Boolean = False
    Private mCMND As String = ""
    Private mDienthoai_canhan As String = ""
    Private mEmail As String = ""
    Private mMa_tinh_THPT As String = ""
    Private mMa_huyen_THPT As String = ""
    Private mID_truong_THPT As Integer = 0
    ''' <summary>
    ''' mDoi_tuong is text here, while HoSoTuyenSinh uses integer IDs for similar-named members.
    ''' Copying values between the two classes needs a conversion neither class provides.
    ''' </summary>
    Private mDoi_tuong As String = ""
    ''' <summary>
    ''' ID fields default to 0, so 0 is what a reader sees for any ID that was never assigned.
    ''' </summary>
    Private mID_khu_vuc_tuyen_sinh As Integer = 0
    Private mID_nganh_nhap_hoc As Integer = 0
    Private mID_to_hop_xet_tuyen As Integer = 0
    ''' <summary>
    ''' The four marks and mTong_diem are stored separately. With Diem1 = 6.5, Diem2 = 7 and Diem3 =
    ''' 8, Tong_diem still reads 0 until a caller writes 21.5 or another value.
    ''' </summary>
    Private mDiem1 As Double = 0
    Private mDiem2 As Double = 0
    Private mDiem3 As Double = 0
    Private mDiem4 As Double = 0
    Private mNam_tot_nghiep As Integer = 0
    ''' <summary>
    ''' mXep_hang_hoc_luc and mXep_hang_hanh_kiem are free text, so differing spellings or case are
    ''' stored and compared as distinct strings.
    ''' </summary>
    Private mXep_hang_hoc_luc As String = ""
    Private mXep_hang_hanh_kiem As String = ""
    Private mDiem_UT_DT As Double = 0
    Private mDiem_UT_KV As Double = 0
    ''' <summary>
    ''' mTong_diem does not include mDiem_UT_DT or mDiem_UT_KV unless the caller adds them before
    ''' assigning.
    ''' </summary>
    Private mTong_diem As Double = 0
    Private mSo_ho_so As String = ""
    Private mDot_thi_tuyen_sinh As Integer = 0
    Private mNam_tuyen_sinh As Integer = 0
    ''' <summary>
    ''' mSo_ban_nhap_hoc accepts any Integer, negative included, and stays 0 when unassigned.
    ''' </summary>
    Private mSo_ban_nhap_hoc As Integer = 0
    ''' <summary>
    ''' mDang_xet_tuyen and mNhan_giay_bao_truc_tiep are independent flags with no rule linking them
    ''' to each other or to other fields.
    ''' </summary>
    Private mDang_xet_tuyen As Boolean = False
    Private mTTTT As String = ""
    Private mDia_chi_bao_tin As String = ""
    ''' <summary>
    ''' mKhoa_nhap_hoc has no ID_ prefix, unlike HoSoTuyenSinh.ID_khoa_nhap_hoc. No mapping between
    ''' the two names exists here.
    ''' </summary>
    Private mKhoa_nhap_hoc As Integer = 0
    Private mMa_sinh_vien As String = ""
    Private mNhan_giay_bao_truc_tiep As Boolean = False
    ''' <summary>
    ''' Only user names are kept here; this class has no create or modify date fields, unlike
    ''' HoSoTuyenSinh.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' mID_ho_so shares its name with HoSoNopTuyenSinh.ID_ho_so, but neither class checks or keeps
    ''' a link between the two values.
    ''' </summary>
    Private mID_ho_so As Integer = 0
    ''' <summary>
    ''' The three enrolment fields are plain strings. Thoi_gian_nhap_hoc is not a Date, so it is
    ''' never parsed or checked as one.
    ''' </summary>
    Private mThoi_gian_nhap_hoc As String = ""
    Private mDia_diem_nhap_hoc As String = ""
    Private mDia_chi_nhap_hoc As String = ""
#End Region

#Region " Properties "
    ''' <summary>
    ''' Each property reads and writes its backing field directly, with no validation or conversion.
    ''' Assigning Nothing to a string property replaces the empty-string default.
    ''' </summary>
    Public Property Ma_ho_so() As String
        Get
            Return mMa_ho_so
        End Get
        Set(ByVal Value As String)
            mMa_ho_so = Value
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
    Public Property Ma_vach() As String
        Get
            Return mMa_vach
        End Get
        Set(ByVal Value As String)
            mMa_vach = Value
        End Set
    End Property
    Public Property SBD() As String
        Get
            Return mSBD
        End Get
        Set(ByVal Value As String)
            mSBD = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing Xet_diem_hoc_ba clears or fills nothing else; the marks and totals keep their
    ''' current values.
    ''' </summary>
    Public Property Xet_diem_hoc_ba() As Boolean
        Get
            Return mXet_diem_hoc_ba
        End Get
        Set(ByVal Value As Boolean)
            mXet_diem_hoc_ba = Value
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
    Public Property Dienthoai_canhan() As String
        Get
            Return mDienthoai_canhan
        End Get
        Set(ByVal Value As String)
            mDienthoai_canhan = Value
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
    Public Property Ma_tinh_THPT() As String
        Get
            Return mMa_tinh_THPT
        End Get
        Set(ByVal Value As String)
            mMa_tinh_THPT = Value
        End Set
    End Property
    Public Property Ma_huyen_THPT() As String
        Get
            Return mMa_huyen_THPT
        End Get
        Set(ByVal Value As String)
            mMa_huyen_THPT = Value
        End Set
    End Property
    Public Property ID_truong_THPT() As Integer
        Get
            Return mID_truong_THPT
        End Get
        Set(ByVal Value As Integer)
            mID_truong_THPT = Value
        End Set
    End Property
    Public Property Doi_tuong() As String
        Get
            Return mDoi_tuong
        End Get
        Set(ByVal Value As String)
            mDoi_tuong = Value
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
    Public Property ID_nganh_nhap_hoc() As Integer
        Get
            Return mID_nganh_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mID_nganh_nhap_hoc = Value
        End Set
    End Property
    Public Property ID_to_hop_xet_tuyen() As Integer
        Get
            Return mID_to_hop_xet_tuyen
        End Get
        Set(ByVal Value As Integer)
            mID_to_hop_xet_tuyen = Value
        End Set
    End Property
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
    Public Property Nam_tot_nghiep() As Integer
        Get
            Return mNam_tot_nghiep
        End Get
        Set(ByVal Value As Integer)
            mNam_tot_nghiep = Value
        End Set
    End Property
    Public Property Xep_hang_hoc_luc() As String
        Get
            Return mXep_hang_hoc_luc
        End Get
        Set(ByVal Value As String)
            mXep_hang_hoc_luc = Value
        End Set
    End Property
    Public Property Xep_hang_hanh_kiem() As String
        Get
            Return mXep_hang_hanh_kiem
        End Get
        Set(ByVal Value As String)
            mXep_hang_hanh_kiem = Value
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
    ''' Tong_diem is stored as assigned. Because it is a Double, an exact equality test against a
    ''' sum built elsewhere can fail on fractional marks.
    ''' </summary>
    Public Property Tong_diem() As Double
        Get
            Return mTong_diem
        End Get
        Set(ByVal Value As Double)
            mTong_diem = Value
        End Set
    End Property
    Public Property So_ho_so() As String
        Get
            Return mSo_ho_so
        End Get
        Set(ByVal Value As String)
            mSo_ho_so = Value
        End Set
    End Property
    Public Property Dot_thi_tuyen_sinh() As Integer
        Get
            Return mDot_thi_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mDot_thi_tuyen_sinh = Value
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
    ''' So_ban_nhap_hoc is stored as given, and no property reads it to decide anything else.
    ''' </summary>
    Public Property So_ban_nhap_hoc() As Integer
        Get
            Return mSo_ban_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mSo_ban_nhap_hoc = Value
        End Set
    End Property
    ''' <summary>
    ''' Dang_xet_tuyen changes only itself; it does not reset Tong_diem or any mark when toggled.
    ''' </summary>
    Public Property Dang_xet_tuyen() As Boolean
        Get
            Return mDang_xet_tuyen
        End Get
        Set(ByVal Value As Boolean)
            mDang_xet_tuyen = Value
        End Set
    End Property
    ''' <summary>
    ''' TTTT is free text with no format check and defaults to an empty string.
    ''' </summary>
    Public Property TTTT() As String
        Get
            Return mTTTT
        End Get
        Set(ByVal Value As String)
            mTTTT = Value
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
    Public Property Khoa_nhap_hoc() As Integer
        Get
            Return mKhoa_nhap_hoc
        End Get
        Set(ByVal Value As Integer)
            mKhoa_nhap_hoc = Value
        End Set
    End Property
    ''' <summary>
    ''' Ma_sinh_vien can be set while Dang_xet_tuyen is still True; the class does not check the
    ''' combination.
    ''' </summary>
    Public Property Ma_sinh_vien() As String
        Get
            Return mMa_sinh_vien
        End Get
        Set(ByVal Value As String)
            mMa_sinh_vien = Value
        End Set
    End Property
    ''' <summary>
    ''' Nhan_giay_bao_truc_tiep is not tied to Dia_chi_bao_tin, so True can be stored with an empty
    ''' address and False with a filled one.
    ''' </summary>
    Public Property Nhan_giay_bao_truc_tiep() As Boolean
        Get
            Return mNhan_giay_bao_truc_tiep
        End Get
        Set(ByVal Value As Boolean)
            mNhan_giay_bao_truc_tiep = Value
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
    Public Property ID_ho_so() As Integer
        Get
            Return mID_ho_so
        End Get
        Set(ByVal Value As Integer)
            mID_ho_so = Value
        End Set
    End Property
    ''' <summary>
    ''' Thoi_gian_nhap_hoc is stored as text and never checked against any date in the record.
    ''' </summary>
    Public Property Thoi_gian_nhap_hoc() As String
        Get
            Return mThoi_gian_nhap_hoc
        End Get
        Set(ByVal Value As String)
            mThoi_gian_nhap_hoc = Value
        End Set
    End Property
    Public Property Dia_diem_nhap_hoc() As String
        Get
            Return mDia_diem_nhap_hoc
        End Get
        Set(ByVal Value As String)
            mDia_diem_nhap_hoc = Value
        End Set
    End Property
    Public Property Dia_chi_nhap_hoc() As String
        Get
            Return mDia_chi_nhap_hoc
        End Get
        Set(ByVal Value As String)
            mDia_chi_nhap_hoc = Value
        End Set
    End Property
#End Region

End Class
