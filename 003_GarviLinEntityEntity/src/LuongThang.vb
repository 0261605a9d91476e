''' <summary>
''' An employee's salary for one month: scale, coefficients, allowances, deductions and totals.
''' </summary>
Public Class LuongThang
#Region " Member Variables "
    ''' <summary>
    ''' Every key field defaults to 0 and is never validated here, so an unassigned reference reads
    ''' as key 0.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    Private mID_phong_ban_luong_thang As Integer = 0
    Private mID_ngay_cong_thang As Integer = 0
    ''' <summary>
    ''' Thang_tinh_luong and Nam_tinh_luong are plain Integers with no range check, so a month of 0
    ''' or 13 is stored as given.
    ''' </summary>
    Private mThang_tinh_luong As Integer = 0
    Private mNam_tinh_luong As Integer = 0
    ''' <summary>
    ''' Ma_ngach_luong_thang (a code) and ID_ngach_luong_thang (a key) describe the scale twice. The
    ''' class keeps them as separate values and never reconciles them.
    ''' </summary>
    Private mHang_vien_chuc_thang As String = ""
    Private mMa_ngach_luong_thang As String = ""
    Private mID_ngach_luong_thang As Integer = 0
    ''' <summary>
    ''' Bac_luong_thang and He_so_luong_thang are independent. Changing the step does not update the
    ''' coefficient, so callers must set both together.
    ''' </summary>
    Private mBac_luong_thang As Integer = 0
    Private mHe_so_luong_thang As Double = 0
    ''' <summary>
    ''' Both Date fields are initialised with Nothing, which yields DateTime.MinValue. Code must
    ''' treat that value as "not set" rather than as a real date.
    ''' </summary>
    Private mThoi_gian_huong_luong_thang As Date = Nothing
    ''' <summary>
    ''' The percentage and coefficient fields are Doubles with no unit enforced. Whether a
    ''' percentage is stored as 25 or 0.25 depends only on what callers write.
    ''' </summary>
    Private mHe_so_chenh_lech_luong_thang As Double = 0
    Private mPhan_tram_huong_luong_thang As Double = 0
    Private mPhan_tram_vuot_khung_thang As Double = 0
    Private mHe_so_vuot_khung_thang As Double = 0
    ''' <summary>
    ''' Each allowance is stored both as a rate field and as a Thanh_tien amount, and neither is
    ''' computed from the other. For example, if Phu_cap_chuc_vu_thang changes from 0.2 to 0.3,
    ''' Thanh_tien_phu_cap_chuc_vu_thang keeps its old value until it too is set.
    ''' </summary>
    Private mPhu_cap_chuc_vu_thang As Double = 0
    Private mThanh_tien_phu_cap_chuc_vu_thang As Double = 0
    Private mPhu_cap_trach_nhiem_thang As Double = 0
    Private mThanh_tien_phu_cap_trach_nhiem_thang As Double = 0
    ''' <summary>
    ''' Phan_tram_phu_cap_tham_nien_thang, He_so_tham_nien_nha_giao_thang and
    ''' Thanh_tien_phu_cap_tham_nien_thang are set separately, so a change to one leaves the others
    ''' as they were.
    ''' </summary>
    Private mPhan_tram_phu_cap_tham_nien_thang As Double = 0
    ''' <summary>
    ''' Thoi_gian_huong_tham_nien_thang reads DateTime.MinValue until set, and it is not compared
    ''' with Thoi_gian_huong_luong_thang.
    ''' </summary>
    Private mThoi_gian_huong_tham_nien_thang As Date = Nothing
    Private mHe_so_tham_nien_nha_giao_thang As Double = 0
    Private mThanh_tien_phu_cap_tham_nien_thang As Double = 0
    ''' <summary>
    ''' The field keeps its spelling Pham_tram, unlike the Phan_tram fields above, and the public
    ''' property uses the same name. Any mapping by name must use exactly this spelling.
    ''' </summary>
    Private mPham_tram_phu_cap_uu_dai_thang As Double = 0
    Private mHe_so_phu_cap_uu_dai_thang As Double = 0
    Private mThanh_tien_phu_cap_uu_dai_thang As Double = 0
    ''' <summary>
    ''' All other allowances are collapsed into one total coefficient and one text name. There is no
    ''' per-item breakdown, so the parts of that total cannot be recovered from this object.
    ''' </summary>
    Private mTong_he_so_phu_cap_khac_thang As Double = 0
    Private mTen_phu_cap_khac_thang As String = ""
    ''' <summary>
    ''' Tong_he_so_thang and Tong_luong_thang are stored totals, not sums computed by the class.
    ''' They stay 0 until set, even when every component field is filled.
    ''' </summary>
    Private mTong_he_so_thang As Double = 0
    Private mTong_luong_thang As Double = 0
    ''' <summary>
    ''' The four deduction fields are independent of Tong_khoan_khau_tru_thang. For example, setting
    ''' them to 80, 15, 10 and 10 still leaves the total at 0 until a caller writes 115.
    ''' </summary>
    Private mBhxh_thang As Double = 0
    Private mBhyt_thang As Double = 0
    Private mBhtn_thang As Double = 0
    Private mPhi_cong_doan_thang As Double = 0
    Private mTong_khoan_khau_tru_thang As Double = 0
    ''' <summary>
    ''' Tong_luong_thuc_linh_thang is not derived from Tong_luong_thang and the deductions, and a
    ''' negative value is accepted.
    ''' </summary>
    Private mTong_luong_thuc_linh_thang As Double = 0
    ''' <summary>
    ''' Luong_co_so_thang is held per record, so each monthly row carries the base value it was
    ''' built with. Changing it later on one row does not touch other months.
    ''' </summary>
    Private mLuong_co_so_thang As Double = 0
    ''' <summary>
    ''' Ghi_chu_luong_thang and CreateUserName start empty, and no creation date is kept alongside
    ''' CreateUserName in this class.
    ''' </summary>
    Private mGhi_chu_luong_thang As String = ""
    Private mCreateUserName As String = ""
    ''' <summary>
    ''' ID_luong_thang is this row's own key. It reads 0 until assigned, which is also how a row not
    ''' yet given a key shows up.
    ''' </summary>
    Private mID_luong_thang As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property ID_phong_ban_luong_thang() As Integer
        Get
            Return mID_phong_ban_luong_thang
        End Get
        Set(ByVal Value As Integer)
            mID_phong_ban_luong_thang = Value
        End Set
    End Property
    Public Property ID_ngay_cong_thang() As Integer
        Get
            Return mID_ngay_cong_thang
        End Get
        Set(ByVal Value As Integer)
            mID_ngay_cong_thang = Value
        End Set
    End Property
    Public Property Thang_tinh_luong() As Integer
        Get
            Return mThang_tinh_luong
        End Get
        Set(ByVal Value As Integer)
            mThang_tinh_luong = Value
        End Set
    End Property
    Public Property Nam_tinh_luong() As Integer
        Get
            Return mNam_tinh_luong
        End Get
        Set(ByVal Value As Integer)
            mNam_tinh_luong = Value
        End Set
    End Property
    Public Property Hang_vien_chuc_thang() As String
        Get
            Return mHang_vien_chuc_thang
        End Get
        Set(ByVal Value As String)
            mHang_vien_chuc_thang = Value
        End Set
    End Property
    Public Property Ma_ngach_luong_thang() As String
        Get
            Return mMa_ngach_luong_thang
        End Get
        Set(ByVal Value As String)
            mMa_ngach_luong_thang = Value
        End Set
    End Property
    Public Property ID_ngach_luong_thang() As Integer
        Get
            Return mID_ngach_luong_thang
        End Get
        Set(ByVal Value As Integer)
            mID_ngach_luong_thang = Value
        End Set
    End Property
    Public Property Bac_luong_thang() As Integer
        Get
            Return mBac_luong_thang
        End Get
        Set(ByVal Value As Integer)
            mBac_luong_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the Double exactly as stored, with no rounding. Rounding for display or
    ''' money must be done by the caller.
    ''' </summary>
    Public Property He_so_luong_thang() As Double
        Get
            Return mHe_so_luong_thang
        End Get
        Set(ByVal Value As Double)
            mHe_so_luong_thang = Value
        End Set
    End Property
    Public Property Thoi_gian_huong_luong_thang() As Date
        Get
            Return mThoi_gian_huong_luong_thang
        End Get
        Set(ByVal Value As Date)
            mThoi_gian_huong_luong_thang = Value
        End Set
    End Property
    Public Property He_so_chenh_lech_luong_thang() As Double
        Get
            Return mHe_so_chenh_lech_luong_thang
        End Get
        Set(ByVal Value As Double)
            mHe_so_chenh_lech_luong_thang = Value
        End Set
    End Property
    Public Property Phan_tram_huong_luong_thang() As Double
        Get
            Return mPhan_tram_huong_luong_thang
        End Get
        Set(ByVal Value As Double)
            mPhan_tram_huong_luong_thang = Value
        End Set
    End Property
    Public Property Phan_tram_vuot_khung_thang() As Double
        Get
            Return mPhan_tram_vuot_khung_thang
        End Get
        Set(ByVal Value As Double)
            mPhan_tram_vuot_khung_thang = Value
        End Set
    End Property
    Public Property He_so_vuot_khung_thang() As Double
        Get
            Return mHe_so_vuot_khung_thang
        End Get
        Set(ByVal Value As Double)
            mHe_so_vuot_khung_thang = Value
        End Set
    End Property
    Public Property Phu_cap_chuc_vu_thang() As Double
        Get
            Return mPhu_cap_chuc_vu_thang
        End Get
        Set(ByVal Value As Double)
            mPhu_cap_chuc_vu_thang = Value
        End Set
    End Property
    Public Property Thanh_tien_phu_cap_chuc_vu_thang() As Double
        Get
            Return mThanh_tien_phu_cap_chuc_vu_thang
        End Get
        Set(ByVal Value As Double)
            mThanh_tien_phu_cap_chuc_vu_thang = Value
        End Set
    End Property
    Public Property Phu_cap_trach_nhiem_thang() As Double
        Get
            Return mPhu_cap_trach_nhiem_thang
        End Get
        Set(ByVal Value As Double)
            mPhu_cap_trach_nhiem_thang = Value
        End Set
    End Property
    Public Property Thanh_tien_phu_cap_trach_nhiem_thang() As Double
        Get
            Return mThanh_tien_phu_cap_trach_nhiem_thang
        End Get
        Set(ByVal Value As Double)
            mThanh_tien_phu_cap_trach_nhiem_thang = Value
        End Set
    End Property
    Public Property Phan_tram_phu_cap_tham_nien_thang() As Double
        Get
            Return mPhan_tram_phu_cap_tham_nien_thang
        End Get
        Set(ByVal Value As Double)
            mPhan_tram_phu_cap_tham_nien_thang = Value
        End Set
    End Property
    Public Property Thoi_gian_huong_tham_nien_thang() As Date
        Get
            Return mThoi_gian_huong_tham_nien_thang
        End Get
        Set(ByVal Value As Date)
            mThoi_gian_huong_tham_nien_thang = Value
        End Set
    End Property
    Public Property He_so_tham_nien_nha_giao_thang() As Double
        Get
            Return mHe_so_tham_nien_nha_giao_thang
        End Get
        Set(ByVal Value As Double)
            mHe_so_tham_nien_nha_giao_thang = Value
        End Set
    End Property
    Public Property Thanh_tien_phu_cap_tham_nien_thang() As Double
        Get
            Return mThanh_tien_phu_cap_tham_nien_thang
        End Get
        Set(ByVal Value As Double)
            mThanh_tien_phu_cap_tham_nien_thang = Value
        End Set
    End Property
    Public Property Pham_tram_phu_cap_uu_dai_thang() As Double
        Get
            Return mPham_tram_phu_cap_uu_dai_thang
        End Get
        Set(ByVal Value As Double)
            mPham_tram_phu_cap_uu_dai_thang = Value
        End Set
    End Property
    Public Property He_so_phu_cap_uu_dai_thang() As Double
        Get
            Return mHe_so_phu_cap_uu_dai_thang
        End Get
        Set(ByVal Value As Double)
            mHe_so_phu_cap_uu_dai_thang = Value
        End Set
    End Property
    Public Property Thanh_tien_phu_cap_uu_dai_thang() As Double
        Get
            Return mThanh_tien_phu_cap_uu_dai_thang
        End Get
        Set(ByVal Value As Double)
            mThanh_tien_phu_cap_uu_dai_thang = Value
        End Set
    End Property
    Public Property Tong_he_so_phu_cap_khac_thang() As Double
        Get
            Return mTong_he_so_phu_cap_khac_thang
        End Get
        Set(ByVal Value As Double)
            mTong_he_so_phu_cap_khac_thang = Value
        End Set
    End Property
    Public Property Ten_phu_cap_khac_thang() As String
        Get
            Return mTen_phu_cap_khac_thang
        End Get
        Set(ByVal Value As String)
            mTen_phu_cap_khac_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading Tong_he_so_thang never recomputes anything; it returns the last value assigned.
    ''' </summary>
    Public Property Tong_he_so_thang() As Double
        Get
            Return mTong_he_so_thang
        End Get
        Set(ByVal Value As Double)
            mTong_he_so_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' Tong_luong_thang is whatever a caller last set. Adding the stored allowance amounts in
    ''' Double arithmetic may differ from it in the last digits, because of binary rounding.
    ''' </summary>
    Public Property Tong_luong_thang() As Double
        Get
            Return mTong_luong_thang
        End Get
        Set(ByVal Value As Double)
            mTong_luong_thang = Value
        End Set
    End Property
    Public Property Bhxh_thang() As Double
        Get
            Return mBhxh_thang
        End Get
        Set(ByVal Value As Double)
            mBhxh_thang = Value
        End Set
    End Property
    Public Property Bhyt_thang() As Double
        Get
            Return mBhyt_thang
        End Get
        Set(ByVal Value As Double)
            mBhyt_thang = Value
        End Set
    End Property
    Public Property Bhtn_thang() As Double
        Get
            Return mBhtn_thang
        End Get
        Set(ByVal Value As Double)
            mBhtn_thang = Value
        End Set
    End Property
    Public Property Phi_cong_doan_thang() As Double
        Get
            Return mPhi_cong_doan_thang
        End Get
        Set(ByVal Value As Double)
            mPhi_cong_doan_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter does not check the value against the four deduction properties, so an
    ''' inconsistent total is stored silently.
    ''' </summary>
    Public Property Tong_khoan_khau_tru_thang() As Double
        Get
            Return mTong_khoan_khau_tru_thang
        End Get
        Set(ByVal Value As Double)
            mTong_khoan_khau_tru_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' The net amount is returned as stored; the class never subtracts Tong_khoan_khau_tru_thang
    ''' from Tong_luong_thang.
    ''' </summary>
    Public Property Tong_luong_thuc_linh_thang() As Double
        Get
            Return mTong_luong_thuc_linh_thang
        End Get
        Set(ByVal Value As Double)
            mTong_luong_thuc_linh_thang = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing Luong_co_so_thang updates no allowance amount or total on this object; those keep
    ''' their earlier values.
    ''' </summary>
    Public Property Luong_co_so_thang() As Double
        Get
            Return mLuong_co_so_thang
        End Get
        Set(ByVal Value As Double)
            mLuong_co_so_thang = Value
        End Set
    End Property
    Public Property Ghi_chu_luong_thang() As String
        Get
            Return mGhi_chu_luong_thang
        End Get
        Set(ByVal Value As String)
            mGhi_chu_luong_thang = Value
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
    ''' <summary>
    ''' Setting ID_luong_thang does not touch ID_can_bo or the month and year fields, so the key and
    ''' the period are maintained separately.
    ''' </summary>
    Public Property ID_luong_thang() As Integer
        Get
            Return mID_luong_thang
        End Get
        Set(ByVal Value As Integer)
            mID_luong_thang = Value
        End Set
    End Property
#End Region

End Class
