' Holds one record of aggregate results as plain fields behind read/write properties: averages,
' totals, counts, classification IDs with their labels, lists kept as strings, and flags. Nothing
' in the class fills these values, so other code must set each one. Three read-only properties
' compute their results from stored values each time they are read, so their inputs must be set
' before they are read. Several counts are stored as Int32 but exposed as Double, and their
' setters convert with CInt. A new instance holds 0 in numeric fields, empty strings and False,
' except Hoc_ky, which starts at 1.
Namespace Entity
''' <summary>
''' The class has no constructor logic and no validation, and no setter touches any field but its
''' own, so related values (an ID and its label, a total and its average) stay consistent only if
''' the caller keeps them so.
''' </summary>
Public Class DiemTongHopSinhVien

    ''' <summary>
    ''' Both ID fields default to 0, so an instance that was never filled reads as ID 0 rather than
    ''' failing.
    ''' </summary>
    Private mID_sv As Int32 = 0
    Private mID_dt As Int32 = 0
    Private mNganh2 As Boolean = False
    ''' <summary>
    ''' mHoc_ky is the only numeric field that does not start at 0; a new instance reads Hoc_ky as 1
    ''' until it is set.
    ''' </summary>
    Private mHoc_ky As Int32 = 1
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' From here the averages come in pairs ending in 10 and 4. Each member of a pair is a separate
    ''' field, so setting one never changes its partner.
    ''' </summary>
    Private mTBCHT10 As Double = 0
    Private mTBCHT4 As Double = 0
    Private mTBCHT10_tich_luy As Double = 0
    Private mTBCHT4_tich_luy As Double = 0
    Private mTBCHT10_mon_thuong As Double = 0
    Private mTBCHT4_mon_thuong As Double = 0
    Private mTBCHT10_mon_chuyen_nganh As Double = 0
    Private mTBCHT4_mon_chuyen_nganh As Double = 0
    Private mTBCHT10_mon_khoa_luan As Double = 0
    Private mTBCHT4_mon_khoa_luan As Double = 0
    Private mTBCHT10_mon_dieu_kien As Double = 0
    Private mTBCHT4_mon_dieu_kien As Double = 0
    Private mTBCHT10_mon_tot_nghiep As Double = 0
    Private mTBCHT4_mon_tot_nghiep As Double = 0
    Private mTBCHT10_mon_tot_nghiep_LT As Double = 0
    Private mTBCHT4_mon_tot_nghiep_LT As Double = 0
    Private mTBCHT10_mon_tot_nghiep_TH As Double = 0
    Private mTBCHT4_mon_tot_nghiep_TH As Double = 0
    Private mTBCHT10_mon_nam_cuoi As Double = 0
    Private mTBCHT4_mon_nam_cuoi As Double = 0
    ''' <summary>
    ''' mTBCHT_Tot_nghiep and mTBCHT_Tot_nghiep10 are independent doubles with no derivation between
    ''' them in this class.
    ''' </summary>
    Private mTBCHT_Tot_nghiep As Double = 0
    Private mTBCHT_Tot_nghiep10 As Double = 0
    Private mDiem_thuong_hoc_bong As Double = 0

    ''' <summary>
    ''' Totals are Double, so fractional amounts are kept. mTong_so_hoc_trinh is the divisor in both
    ''' percentage properties near the end of the class.
    ''' </summary>
    Private mTong_so_hoc_trinh As Double = 0
    Private mTong_so_hoc_trinh_tich_luy As Double = 0
    Private mTong_so_hoc_trinh_mien_hoc As Double = 0
    Private mTong_so_hoc_trinh_thi_lai As Double = 0
    ''' <summary>
    ''' These two in-term totals are Double, while the matching in-term counts further down are
    ''' Int32.
    ''' </summary>
    Private mTong_so_tin_chi_dang_ky_trong_ky As Double = 0
    Private mTong_so_tin_chi_no_trong_ky As Double = 0
    ''' <summary>
    ''' mTong_so_hoc_trinh_thi_lai_lan1 is the numerator of Phan_tram_thi_lai_xet_tot_nghiep.
    ''' </summary>
    Private mTong_so_hoc_trinh_thi_lai_lan1 As Double = 0

    Private mTong_so_hoc_trinh_hoc_lai As Double = 0
    ''' <summary>
    ''' mTong_so_hoc_trinh_hoc_lai_xet_tot_nghiep is the numerator of
    ''' Phan_tram_hoc_lai_xet_tot_nghiep.
    ''' </summary>
    Private mTong_so_hoc_trinh_hoc_lai_xet_tot_nghiep As Double = 0

    Private mTong_so_hoc_trinh_mon_thuong As Double = 0
    Private mTong_so_hoc_trinh_mon_chuyen_nganh As Double = 0
    Private mTong_so_hoc_trinh_mon_khoa_luan As Double = 0
    Private mTong_so_hoc_trinh_mon_dieu_kien As Double = 0
    Private mTong_so_hoc_trinh_mon_tot_nghiep As Double = 0
    Private mTong_so_hoc_trinh_mon_tot_nghiep_LT As Double = 0
    Private mTong_so_hoc_trinh_mon_tot_nghiep_TH As Double = 0
    Private mTong_so_hoc_trinh_mon_nam_cuoi As Double = 0

    ''' <summary>
    ''' The khong_dat totals here are Double; the counts with the same suffixes further down are
    ''' Int32. Each total and its count are set separately.
    ''' </summary>
    Private mTong_so_hoc_trinh_khong_dat_tbchp As Double = 0
    Private mTong_so_hoc_trinh_khong_dat_thi As Double = 0
    Private mTong_so_hoc_trinh_khong_dat_kiem_tra As Double = 0

    ''' <summary>
    ''' These counts are Int32 and their properties take Int32 directly, unlike the Int32 fields
    ''' further down that are exposed as Double.
    ''' </summary>
    Private mTong_so_mon As Int32 = 0
    Private mTong_so_mon_thi_lai As Int32 = 0
    Private mSo_lan_thi_lai_mon_tot_nghiep_ha_xep_loai As Int32 = 0
    Private mTong_so_mon_thi_lai_ha_xep_loai As Int32 = 0
    Private mTong_so_mon_thi_lai_lan1 As Int32 = 0

    Private mTong_so_mon_hoc_lai As Int32 = 0
    ''' <summary>
    ''' The _LT and _TH totals are Double fields kept apart from the Int32 mTong_so_mon_hoc_lai
    ''' count.
    ''' </summary>
    Private mTong_so_tc_hoc_lai_LT As Double = 0
    Private mTong_so_tin_chi_no As Double = 0
    Private mTong_so_tin_chi_no_chuyen_nganh As Double = 0
    Private mTong_so_tc_hoc_lai_TH As Double = 0

    Private mTong_so_mon_khong_dat_tbchp As Int32 = 0
    Private mTong_so_mon_khong_dat_thi As Int32 = 0
    Private mTong_so_mon_khong_dat_kiem_tra As Int32 = 0

    ''' <summary>
    ''' Each ID pairs with a Vietnamese label and an _en label below. All three are stored
    ''' independently, and nothing here looks a label up from its ID.
    ''' </summary>
    Private mID_xep_loai10 As Int32 = 0
    Private mID_xep_loai4 As Int32 = 0
    Private mID_xep_loai_tich_luy10 As Int32 = 0
    Private mID_xep_loai_tich_luy4 As Int32 = 0
    Private mXep_loai10 As String = ""
    Private mXep_loai4 As String = ""
    Private mXep_loai_tich_luy10 As String = ""
    Private mXep_loai_tich_luy4 As String = ""

    Private mXep_loai10_en As String = ""
    Private mXep_loai4_en As String = ""
    Private mXep_loai_tich_luy10_en As String = ""
    Private mXep_loai_tich_luy4_en As String = ""

    ''' <summary>
    ''' mID_xep_hang and mXep_hang follow the same ID-plus-label pattern without an _en variant.
    ''' </summary>
    Private mID_xep_hang As Int32 = 0
    Private mXep_hang As String = ""
    Private mNam_dao_tao As Int32 = 0
    ''' <summary>
    ''' The Tong_diem fields mirror the average fields in 10/4 pairs. The class never divides one by
    ''' a Tong_so field, so any average must be stored explicitly.
    ''' </summary>
    Private mTong_diem10 As Double = 0
    Private mTong_diem4 As Double = 0
    Private mTong_diem10_tich_luy As Double = 0
    Private mTong_diem4_tich_luy As Double = 0

    Private mTong_diem_mon_thuong10 As Double = 0
    Private mTong_diem_mon_thuong4 As Double = 0
    Private mTong_diem_mon_chuyen_nganh10 As Double = 0
    Private mTong_diem_mon_chuyen_nganh4 As Double = 0
    Private mTong_diem_mon_khoa_luan10 As Double = 0
    Private mTong_diem_mon_khoa_luan4 As Double = 0
    Private mTong_diem_mon_dieu_kien10 As Double = 0
    Private mTong_diem_mon_dieu_kien4 As Double = 0
    Private mTong_diem_mon_tot_nghiep10 As Double = 0
    Private mTong_diem_mon_tot_nghiep4 As Double = 0

    Private mTong_diem_mon_tot_nghiep_LT10 As Double = 0
    Private mTong_diem_mon_tot_nghiep_LT4 As Double = 0
    Private mTong_diem_mon_tot_nghiep_TH10 As Double = 0
    Private mTong_diem_mon_tot_nghiep_TH4 As Double = 0
    Private mTong_diem_mon_nam_cuoi10 As Double = 0
    Private mTong_diem_mon_nam_cuoi4 As Double = 0

    ''' <summary>
    ''' The list fields are single strings with an empty default. Their format is whatever the
    ''' caller writes, since nothing here splits or parses them.
    ''' </summary>
    Private mDanh_sach_hoc_phan_no As String = ""
    ''' <summary>
    ''' mDat_hoc_phan_tot_nghiep and mXet_hoc_phan_tot_nghiep are separate flags, both False by
    ''' default; neither setter affects the other.
    ''' </summary>
    Private mDat_hoc_phan_tot_nghiep As Boolean = False
    Private mXet_hoc_phan_tot_nghiep As Boolean = False

    Private mDanh_sach_hoc_phan_no_xet_luanvan As String = ""
    'Tuy theo quy dinh cua truong ma xet luan van hay khoa luan
    Private mUserName As String = ""


    ''' <summary>
    ''' The three TN slots and three DK slots are fixed-size. Each TBCHP value has a matching
    ''' Ten_mon string, and a slot with no data reads as 0 and an empty string.
    ''' </summary>
    Private mTBCHP_Mon_khoa_luan As Double = 0
    Private mTBCHP_Mon_TN1 As Double = 0
    Private mTBCHP_Mon_TN2 As Double = 0
    Private mTBCHP_Mon_TN3 As Double = 0

    Private mTen_mon_khoa_luan As String = ""
    Private mTen_mon_TN1 As String = ""
    Private mTen_mon_TN2 As String = ""
    Private mTen_mon_TN3 As String = ""

    Private mTBCHP_Mon_DK1 As Double = 0
    Private mTBCHP_Mon_DK2 As Double = 0
    Private mTBCHP_Mon_DK3 As Double = 0

    Private mTen_mon_DK1 As String = ""
    Private mTen_mon_DK2 As String = ""
    Private mTen_mon_DK3 As String = ""
    ''' <summary>
    ''' mDiem_thuong_toan_khoa, mDiem_thuong_xet_hoc_bong and mDiem_thuong_hoc_bong are three
    ''' separate doubles; none is computed from another.
    ''' </summary>
    Private mDiem_thuong_toan_khoa As Double = 0
    Private mDiem_thuong_xet_hoc_bong As Double = 0

    Private mGhi_chu As String = ""
    ''' <summary>
    ''' These two ha_xep_loai09 counts are Int32 fields exposed through Double properties. They are
    ''' the only inputs of SoMon_ThiLai_HocLai_Hatotnghiep.
    ''' </summary>
    Private mTong_so_mon_thi_lai_ha_xep_loai09 As Int32 = 0
    Private mTong_so_mon_hoc_lai_ha_xep_loai09 As Int32 = 0

    ''' <summary>
    ''' These two in-term counts are also Int32 fields exposed as Double properties, converted on
    ''' write.
    ''' </summary>
    Private mTong_so_mon_dang_ky_trong_ky As Int32 = 0
    Private mTong_so_mon_no_trong_ky As Int32 = 0
    Private mTong_so_mon_hoc_diem_D As Int32 = 0
    ''' <summary>
    ''' mMuc_xu_ly_ky_luat is a plain Int32 defaulting to 0; its range is not checked.
    ''' </summary>
    Private mMuc_xu_ly_ky_luat As Int32 = 0

    ''' <summary>
    ''' Assigning to the property name inside Get sets the value the getter returns; this is
    ''' equivalent to the Return form used by other getters in the class.
    ''' </summary>
    Public Property ID_sv() As Int32
        Get
            ID_sv = mID_sv
        End Get
        Set(ByVal Value As Int32)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_dt() As Int32
        Get
            ID_dt = mID_dt
        End Get
        Set(ByVal Value As Int32)
            mID_dt = Value
        End Set
    End Property
    Public Property Nganh2() As Boolean
        Get
            Nganh2 = mNganh2
        End Get
        Set(ByVal Value As Boolean)
            mNganh2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Hoc_ky reads 1 on a new instance, so code cannot tell an unset value from an explicit 1.
    ''' </summary>
    Public Property Hoc_ky() As Int32
        Get
            Hoc_ky = mHoc_ky
        End Get
        Set(ByVal Value As Int32)
            mHoc_ky = Value
        End Set
    End Property

    ''' <summary>
    ''' Nam_hoc is free text with an empty default; no format is enforced.
    ''' </summary>
    Public Property Nam_hoc() As String
        Get
            Nam_hoc = mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter and setter pass the value through unchanged; no rounding or range check is
    ''' applied.
    ''' </summary>
    Public Property TBCHT10() As Double
        Get
            TBCHT10 = mTBCHT10
        End Get
        Set(ByVal Value As Double)
            mTBCHT10 = Value
        End Set
    End Property
    ''' <summary>
    ''' TBCHT4 is stored apart from TBCHT10; setting one does not recompute the other.
    ''' </summary>
    Public Property TBCHT4() As Double
        Get
            TBCHT4 = mTBCHT4
        End Get
        Set(ByVal Value As Double)
            mTBCHT4 = Value
        End Set
    End Property
    ''' <summary>
    ''' The tich_luy averages are separate stored values, not computed from the Tong_diem tich_luy
    ''' totals.
    ''' </summary>
    Public Property TBCHT10_tich_luy() As Double
        Get
            TBCHT10_tich_luy = mTBCHT10_tich_luy
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_tich_luy = Value
        End Set
    End Property
    Public Property TBCHT4_tich_luy() As Double
        Get
            TBCHT4_tich_luy = mTBCHT4_tich_luy
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_tich_luy = Value
        End Set
    End Property
    Public Property TBCHT10_mon_thuong() As Double
        Get
            TBCHT10_mon_thuong = mTBCHT10_mon_thuong
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_thuong = Value
        End Set
    End Property
    Public Property TBCHT4_mon_thuong() As Double
        Get
            TBCHT4_mon_thuong = mTBCHT4_mon_thuong
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_thuong = Value
        End Set
    End Property


    Public Property TBCHT10_mon_chuyen_nganh() As Double
        Get
            TBCHT10_mon_chuyen_nganh = mTBCHT10_mon_chuyen_nganh
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_chuyen_nganh = Value
        End Set
    End Property
    Public Property TBCHT4_mon_chuyen_nganh() As Double
        Get
            TBCHT4_mon_chuyen_nganh = mTBCHT4_mon_chuyen_nganh
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_chuyen_nganh = Value
        End Set
    End Property
    ''' <summary>
    ''' Diem_thuong_hoc_bong sits among the averages but is a separate field from
    ''' Diem_thuong_xet_hoc_bong and Diem_thuong_toan_khoa.
    ''' </summary>
    Public Property Diem_thuong_hoc_bong() As Double
        Get
            Diem_thuong_hoc_bong = mDiem_thuong_hoc_bong
        End Get
        Set(ByVal Value As Double)
            mDiem_thuong_hoc_bong = Value
        End Set
    End Property

    Public Property TBCHT10_mon_khoa_luan() As Double
        Get
            TBCHT10_mon_khoa_luan = mTBCHT10_mon_khoa_luan
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_khoa_luan = Value
        End Set
    End Property
    Public Property TBCHT4_mon_khoa_luan() As Double
        Get
            TBCHT4_mon_khoa_luan = mTBCHT4_mon_khoa_luan
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_khoa_luan = Value
        End Set
    End Property

    Public Property TBCHT10_mon_dieu_kien() As Double
        Get
            TBCHT10_mon_dieu_kien = mTBCHT10_mon_dieu_kien
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_dieu_kien = Value
        End Set
    End Property
    Public Property TBCHT4_mon_dieu_kien() As Double
        Get
            TBCHT4_mon_dieu_kien = mTBCHT4_mon_dieu_kien
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_dieu_kien = Value
        End Set
    End Property
    Public Property TBCHT10_mon_tot_nghiep() As Double
        Get
            TBCHT10_mon_tot_nghiep = mTBCHT10_mon_tot_nghiep
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_tot_nghiep = Value
        End Set
    End Property
    Public Property TBCHT4_mon_tot_nghiep() As Double
        Get
            TBCHT4_mon_tot_nghiep = mTBCHT4_mon_tot_nghiep
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_tot_nghiep = Value
        End Set
    End Property

    ''' <summary>
    ''' This getter uses Return rather than assignment to the property name; the result is the same.
    ''' </summary>
    Public Property TBCHT10_mon_tot_nghiep_LT() As Double
        Get
            Return mTBCHT10_mon_tot_nghiep_LT
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_tot_nghiep_LT = Value
        End Set
    End Property
    Public Property TBCHT4_mon_tot_nghiep_LT() As Double
        Get
            Return mTBCHT4_mon_tot_nghiep_LT
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_tot_nghiep_LT = Value
        End Set
    End Property
    Public Property TBCHT10_mon_tot_nghiep_TH() As Double
        Get
            Return mTBCHT10_mon_tot_nghiep_TH
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_tot_nghiep_TH = Value
        End Set
    End Property
    Public Property TBCHT4_mon_tot_nghiep_TH() As Double
        Get
            Return mTBCHT4_mon_tot_nghiep_TH
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_tot_nghiep_TH = Value
        End Set
    End Property


    Public Property TBCHT10_mon_nam_cuoi() As Double
        Get
            TBCHT10_mon_nam_cuoi = mTBCHT10_mon_nam_cuoi
        End Get
        Set(ByVal Value As Double)
            mTBCHT10_mon_nam_cuoi = Value
        End Set
    End Property
    Public Property TBCHT4_mon_nam_cuoi() As Double
        Get
            TBCHT4_mon_nam_cuoi = mTBCHT4_mon_nam_cuoi
        End Get
        Set(ByVal Value As Double)
            mTBCHT4_mon_nam_cuoi = Value
        End Set
    End Property

    ''' <summary>
    ''' TBCHT_Tot_nghiep has no 4 or 10 suffix, while its partner TBCHT_Tot_nghiep10 does; they are
    ''' two independent fields.
    ''' </summary>
    Public Property TBCHT_Tot_nghiep() As Double
        Get
            TBCHT_Tot_nghiep = mTBCHT_Tot_nghiep
        End Get
        Set(ByVal Value As Double)
            mTBCHT_Tot_nghiep = Value
        End Set
    End Property
    Public Property TBCHT_Tot_nghiep10() As Double
        Get
            TBCHT_Tot_nghiep10 = mTBCHT_Tot_nghiep10
        End Get
        Set(ByVal Value As Double)
            mTBCHT_Tot_nghiep10 = Value
        End Set
    End Property

    ''' <summary>
    ''' Tong_so_hoc_trinh is read by both percentage properties as their divisor, so it should be
    ''' set before either is read.
    ''' </summary>
    Public Property Tong_so_hoc_trinh() As Double
        Get
            Tong_so_hoc_trinh = mTong_so_hoc_trinh
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_tich_luy() As Double
        Get
            Tong_so_hoc_trinh_tich_luy = mTong_so_hoc_trinh_tich_luy
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_tich_luy = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_mien_hoc() As Double
        Get
            Tong_so_hoc_trinh_mien_hoc = mTong_so_hoc_trinh_mien_hoc
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mien_hoc = Value
        End Set
    End Property

    Public Property Tong_so_hoc_trinh_thi_lai() As Double
        Get
            Tong_so_hoc_trinh_thi_lai = mTong_so_hoc_trinh_thi_lai
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_thi_lai = Value
        End Set
    End Property

    Public Property Tong_so_tin_chi_dang_ky_trong_ky() As Double
        Get
            Tong_so_tin_chi_dang_ky_trong_ky = mTong_so_tin_chi_dang_ky_trong_ky
        End Get
        Set(ByVal Value As Double)
            mTong_so_tin_chi_dang_ky_trong_ky = Value
        End Set
    End Property
    Public Property Tong_so_tin_chi_no_trong_ky() As Double
        Get
            Tong_so_tin_chi_no_trong_ky = mTong_so_tin_chi_no_trong_ky
        End Get
        Set(ByVal Value As Double)
            mTong_so_tin_chi_no_trong_ky = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is Double but the field is Int32, so the getter widens the stored whole number
    ''' and fractions given to the setter are lost.
    ''' </summary>
    Public Property Tong_so_mon_dang_ky_trong_ky() As Double
        Get
            Tong_so_mon_dang_ky_trong_ky = mTong_so_mon_dang_ky_trong_ky
        End Get
        Set(ByVal Value As Double)
            ' CInt rounds to the nearest whole number, taking the even neighbour on a tie: 2.6
            ' becomes 3, 2.5 becomes 2 and 3.5 becomes 4. A value outside the Int32 range throws
            ' OverflowException.
            mTong_so_mon_dang_ky_trong_ky = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' This property uses the same Double-over-Int32 arrangement as Tong_so_mon_dang_ky_trong_ky.
    ''' </summary>
    Public Property Tong_so_mon_no_trong_ky() As Double
        Get
            Tong_so_mon_no_trong_ky = mTong_so_mon_no_trong_ky
        End Get
        Set(ByVal Value As Double)
            ' The same CInt rounding applies: 1.5 stores 2, 0.5 stores 0.
            mTong_so_mon_no_trong_ky = CInt(Value)
        End Set
    End Property


    ''' <summary>
    ''' Setting this total also changes what Phan_tram_thi_lai_xet_tot_nghiep returns on its next
    ''' read.
    ''' </summary>
    Public Property Tong_so_hoc_trinh_thi_lai_lan1() As Double
        Get
            Tong_so_hoc_trinh_thi_lai_lan1 = mTong_so_hoc_trinh_thi_lai_lan1
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_thi_lai_lan1 = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_hoc_lai() As Double
        Get
            Tong_so_hoc_trinh_hoc_lai = mTong_so_hoc_trinh_hoc_lai
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_hoc_lai = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this total also changes what Phan_tram_hoc_lai_xet_tot_nghiep returns on its next
    ''' read.
    ''' </summary>
    Public Property Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep() As Double
        Get
            Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep = mTong_so_hoc_trinh_hoc_lai_xet_tot_nghiep
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_hoc_lai_xet_tot_nghiep = Value
        End Set
    End Property

    Public Property Tong_so_hoc_trinh_mon_thuong() As Double
        Get
            Tong_so_hoc_trinh_mon_thuong = mTong_so_hoc_trinh_mon_thuong
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_thuong = Value
        End Set
    End Property

    Public Property Tong_so_hoc_trinh_mon_chuyen_nganh() As Double
        Get
            Tong_so_hoc_trinh_mon_chuyen_nganh = mTong_so_hoc_trinh_mon_chuyen_nganh
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_chuyen_nganh = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_mon_khoa_luan() As Double
        Get
            Tong_so_hoc_trinh_mon_khoa_luan = mTong_so_hoc_trinh_mon_khoa_luan
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_khoa_luan = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_mon_dieu_kien() As Double
        Get
            Tong_so_hoc_trinh_mon_dieu_kien = mTong_so_hoc_trinh_mon_dieu_kien
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_dieu_kien = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_mon_tot_nghiep() As Double
        Get
            Tong_so_hoc_trinh_mon_tot_nghiep = mTong_so_hoc_trinh_mon_tot_nghiep
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_tot_nghiep = Value
        End Set
    End Property

    Public Property Tong_so_hoc_trinh_mon_tot_nghiep_LT() As Double
        Get
            Return mTong_so_hoc_trinh_mon_tot_nghiep_LT
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_tot_nghiep_LT = Value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_mon_tot_nghiep_TH() As Double
        Get
            Return mTong_so_hoc_trinh_mon_tot_nghiep_TH
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_tot_nghiep_TH = Value
        End Set
    End Property

    Public Property Tong_so_hoc_trinh_mon_nam_cuoi() As Double
        Get
            Tong_so_hoc_trinh_mon_nam_cuoi = mTong_so_hoc_trinh_mon_nam_cuoi
        End Get
        Set(ByVal Value As Double)
            mTong_so_hoc_trinh_mon_nam_cuoi = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter parameter here is lowercase value, which makes no difference in VB, where names
    ''' are not case-sensitive.
    ''' </summary>
    Public Property Tong_so_hoc_trinh_khong_dat_tbchp() As Double
        Get
            Tong_so_hoc_trinh_khong_dat_tbchp = mTong_so_hoc_trinh_khong_dat_tbchp
        End Get
        Set(ByVal value As Double)
            mTong_so_hoc_trinh_khong_dat_tbchp = value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_khong_dat_thi() As Double
        Get
            Tong_so_hoc_trinh_khong_dat_thi = mTong_so_hoc_trinh_khong_dat_thi
        End Get
        Set(ByVal value As Double)
            mTong_so_hoc_trinh_khong_dat_thi = value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_khong_dat_kiem_tra() As Double
        Get
            Tong_so_hoc_trinh_khong_dat_kiem_tra = mTong_so_hoc_trinh_khong_dat_kiem_tra
        End Get
        Set(ByVal value As Double)
            mTong_so_hoc_trinh_khong_dat_kiem_tra = value
        End Set
    End Property
    ''' <summary>
    ''' Tong_so_mon is a plain Int32 count with no link to any Tong_so_hoc_trinh total.
    ''' </summary>
    Public Property Tong_so_mon() As Int32
        Get
            Tong_so_mon = mTong_so_mon
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon = value
        End Set
    End Property
    Public Property So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai() As Int32
        Get
            So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = mSo_lan_thi_lai_mon_tot_nghiep_ha_xep_loai
        End Get
        Set(ByVal value As Int32)
            mSo_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = value
        End Set
    End Property
    Public Property Tong_so_mon_thi_lai() As Int32
        Get
            Tong_so_mon_thi_lai = mTong_so_mon_thi_lai
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_thi_lai = value
        End Set
    End Property

    ''' <summary>
    ''' This count is separate from the Double-exposed Tong_so_mon_thi_lai_ha_xep_loai09 below; the
    ''' two are never combined here.
    ''' </summary>
    Public Property Tong_so_mon_thi_lai_ha_xep_loai() As Int32
        Get
            Tong_so_mon_thi_lai_ha_xep_loai = mTong_so_mon_thi_lai_ha_xep_loai
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_thi_lai_ha_xep_loai = value
        End Set
    End Property

    Public Property Tong_so_mon_thi_lai_lan1() As Int32
        Get
            Tong_so_mon_thi_lai_lan1 = mTong_so_mon_thi_lai_lan1
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_thi_lai_lan1 = value
        End Set
    End Property

      Public Property Tong_so_mon_hoc_lai() As Int32
        Get
            Tong_so_mon_hoc_lai = mTong_so_mon_hoc_lai
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_hoc_lai = value
        End Set
    End Property


    ''' <summary>
    ''' The _LT and _TH totals are Double and independent of Tong_so_mon_hoc_lai.
    ''' </summary>
    Public Property Tong_so_tc_hoc_lai_LT() As Double
        Get
            Tong_so_tc_hoc_lai_LT = mTong_so_tc_hoc_lai_LT
        End Get
        Set(ByVal value As Double)
            mTong_so_tc_hoc_lai_LT = value
        End Set
    End Property

    ''' <summary>
    ''' Tong_so_tin_chi_no and Tong_so_tin_chi_no_chuyen_nganh are set independently; the class does
    ''' not check that one is within the other.
    ''' </summary>
    Public Property Tong_so_tin_chi_no() As Double
        Get
            Tong_so_tin_chi_no = mTong_so_tin_chi_no
        End Get
        Set(ByVal value As Double)
            mTong_so_tin_chi_no = value
        End Set
    End Property

    Public Property Tong_so_tin_chi_no_chuyen_nganh() As Double
        Get
            Tong_so_tin_chi_no_chuyen_nganh = mTong_so_tin_chi_no_chuyen_nganh
        End Get
        Set(ByVal value As Double)
            mTong_so_tin_chi_no_chuyen_nganh = value
        End Set
    End Property

    Public Property Tong_so_tc_hoc_lai_TH() As Double
        Get
            Tong_so_tc_hoc_lai_TH = mTong_so_tc_hoc_lai_TH
        End Get
        Set(ByVal value As Double)
            mTong_so_tc_hoc_lai_TH = value
        End Set
    End Property

    ''' <summary>
    ''' This count and the Tong_so_hoc_trinh_khong_dat_tbchp total are set separately, so a caller
    ''' must update both.
    ''' </summary>
    Public Property Tong_so_mon_khong_dat_tbchp() As Int32
        Get
            Tong_so_mon_khong_dat_tbchp = mTong_so_mon_khong_dat_tbchp
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_khong_dat_tbchp = value
        End Set
    End Property
    Public Property Tong_so_mon_khong_dat_thi() As Int32
        Get
            Tong_so_mon_khong_dat_thi = mTong_so_mon_khong_dat_thi
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_khong_dat_thi = value
        End Set
    End Property
    Public Property Tong_so_mon_khong_dat_kiem_tra() As Int32
        Get
            Tong_so_mon_khong_dat_kiem_tra = mTong_so_mon_khong_dat_kiem_tra
        End Get
        Set(ByVal value As Int32)
            mTong_so_mon_khong_dat_kiem_tra = value
        End Set
    End Property

    ''' <summary>
    ''' ID_xep_loai10, Xep_loai10 and Xep_loai10_en are set one by one; a caller changing the ID
    ''' must also update both labels.
    ''' </summary>
    Public Property ID_xep_loai10() As Int32
        Get
            Return mID_xep_loai10
        End Get
        Set(ByVal Value As Int32)
            mID_xep_loai10 = Value
        End Set
    End Property
    Public Property Xep_loai10() As String
        Get
            Xep_loai10 = mXep_loai10
        End Get
        Set(ByVal Value As String)
            mXep_loai10 = Value
        End Set
    End Property

    Public Property Xep_loai10_en() As String
        Get
            Xep_loai10_en = mXep_loai10_en
        End Get
        Set(ByVal Value As String)
            mXep_loai10_en = Value
        End Set
    End Property

    Public Property ID_xep_loai4() As Int32
        Get
            Return mID_xep_loai4
        End Get
        Set(ByVal Value As Int32)
            mID_xep_loai4 = Value
        End Set
    End Property
    Public Property Xep_loai4() As String
        Get
            Xep_loai4 = mXep_loai4
        End Get
        Set(ByVal Value As String)
            mXep_loai4 = Value
        End Set
    End Property

    Public Property Xep_loai4_en() As String
        Get
            Xep_loai4_en = mXep_loai4_en
        End Get
        Set(ByVal Value As String)
            mXep_loai4_en = Value
        End Set
    End Property

    ''' <summary>
    ''' The tich_luy classification triple follows the same pattern and is independent of the
    ''' per-period triple above.
    ''' </summary>
    Public Property ID_xep_loai_tich_luy10() As Int32
        Get
            Return mID_xep_loai_tich_luy10
        End Get
        Set(ByVal Value As Int32)
            mID_xep_loai_tich_luy10 = Value
        End Set
    End Property
    Public Property Xep_loai_tich_luy10() As String
        Get
            Xep_loai_tich_luy10 = mXep_loai_tich_luy10
        End Get
        Set(ByVal Value As String)
            mXep_loai_tich_luy10 = Value
        End Set
    End Property

    Public Property Xep_loai_tich_luy10_en() As String
        Get
            Xep_loai_tich_luy10_en = mXep_loai_tich_luy10_en
        End Get
        Set(ByVal Value As String)
            mXep_loai_tich_luy10_en = Value
        End Set
    End Property

    Public Property ID_xep_loai_tich_luy4() As Int32
        Get
            Return mID_xep_loai_tich_luy4
        End Get
        Set(ByVal Value As Int32)
            mID_xep_loai_tich_luy4 = Value
        End Set
    End Property
    Public Property Xep_loai_tich_luy4() As String
        Get
            Xep_loai_tich_luy4 = mXep_loai_tich_luy4
        End Get
        Set(ByVal Value As String)
            mXep_loai_tich_luy4 = Value
        End Set
    End Property
    Public Property Xep_loai_tich_luy4_en() As String
        Get
            Xep_loai_tich_luy4_en = mXep_loai_tich_luy4_en
        End Get
        Set(ByVal Value As String)
            mXep_loai_tich_luy4_en = Value
        End Set
    End Property


    ''' <summary>
    ''' ID_xep_hang pairs only with Xep_hang; there is no _en label for it in this class.
    ''' </summary>
    Public Property ID_xep_hang() As Int32
        Get
            Return mID_xep_hang
        End Get
        Set(ByVal Value As Int32)
            mID_xep_hang = Value
        End Set
    End Property
    Public Property Xep_hang() As String
        Get
            Xep_hang = mXep_hang
        End Get
        Set(ByVal Value As String)
            mXep_hang = Value
        End Set
    End Property
    ''' <summary>
    ''' Nam_dao_tao is an Int32 with default 0, separate from the string Nam_hoc.
    ''' </summary>
    Public Property Nam_dao_tao() As Int32
        Get
            Nam_dao_tao = mNam_dao_tao
        End Get
        Set(ByVal Value As Int32)
            mNam_dao_tao = Value
        End Set
    End Property

    ''' <summary>
    ''' Tong_diem10 and Tong_diem4 are stored totals. No average property in this class is derived
    ''' from them.
    ''' </summary>
    Public Property Tong_diem10() As Double
        Get
            Tong_diem10 = mTong_diem10
        End Get
        Set(ByVal Value As Double)
            mTong_diem10 = Value
        End Set
    End Property
    Public Property Tong_diem4() As Double
        Get
            Return mTong_diem4
        End Get
        Set(ByVal Value As Double)
            mTong_diem4 = Value
        End Set
    End Property
    Public Property Tong_diem10_tich_luy() As Double
        Get
            Tong_diem10_tich_luy = mTong_diem10_tich_luy
        End Get
        Set(ByVal Value As Double)
            mTong_diem10_tich_luy = Value
        End Set
    End Property
    Public Property Tong_diem4_tich_luy() As Double
        Get
            Tong_diem4_tich_luy = mTong_diem4_tich_luy
        End Get
        Set(ByVal Value As Double)
            mTong_diem4_tich_luy = Value
        End Set
    End Property
    Public Property Tong_diem_mon_thuong10() As Double
        Get
            Tong_diem_mon_thuong10 = mTong_diem_mon_thuong10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_thuong10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_thuong4() As Double
        Get
            Tong_diem_mon_thuong4 = mTong_diem_mon_thuong4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_thuong4 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_chuyen_nganh10() As Double
        Get
            Tong_diem_mon_chuyen_nganh10 = mTong_diem_mon_chuyen_nganh10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_chuyen_nganh10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_chuyen_nganh4() As Double
        Get
            Tong_diem_mon_chuyen_nganh4 = mTong_diem_mon_chuyen_nganh4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_chuyen_nganh4 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_khoa_luan10() As Double
        Get
            Tong_diem_mon_khoa_luan10 = mTong_diem_mon_khoa_luan10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_khoa_luan10 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_khoa_luan4() As Double
        Get
            Tong_diem_mon_khoa_luan4 = mTong_diem_mon_khoa_luan4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_khoa_luan4 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_dieu_kien10() As Double
        Get
            Tong_diem_mon_dieu_kien10 = mTong_diem_mon_dieu_kien10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_dieu_kien10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_dieu_kien4() As Double
        Get
            Tong_diem_mon_dieu_kien4 = mTong_diem_mon_dieu_kien4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_dieu_kien4 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_tot_nghiep10() As Double
        Get
            Tong_diem_mon_tot_nghiep10 = mTong_diem_mon_tot_nghiep10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_tot_nghiep4() As Double
        Get
            Tong_diem_mon_tot_nghiep4 = mTong_diem_mon_tot_nghiep4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep4 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_tot_nghiep_LT10() As Double
        Get
            Return mTong_diem_mon_tot_nghiep_LT10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep_LT10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_tot_nghiep_LT4() As Double
        Get
            Return mTong_diem_mon_tot_nghiep_LT4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep_LT4 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_tot_nghiep_TH10() As Double
        Get
            Return mTong_diem_mon_tot_nghiep_TH10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep_TH10 = Value
        End Set
    End Property
    Public Property Tong_diem_mon_tot_nghiep_TH4() As Double
        Get
            Return mTong_diem_mon_tot_nghiep_TH4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_tot_nghiep_TH4 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_nam_cuoi10() As Double
        Get
            Tong_diem_mon_nam_cuoi10 = mTong_diem_mon_nam_cuoi10
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_nam_cuoi10 = Value
        End Set
    End Property

    Public Property Tong_diem_mon_nam_cuoi4() As Double
        Get
            Tong_diem_mon_nam_cuoi4 = mTong_diem_mon_nam_cuoi4
        End Get
        Set(ByVal Value As Double)
            mTong_diem_mon_nam_cuoi4 = Value
        End Set
    End Property


    ''' <summary>
    ''' The getter returns whatever string was last set, empty by default; callers must agree on its
    ''' format.
    ''' </summary>
    Public Property Danh_sach_hoc_phan_no() As String
        Get
            Danh_sach_hoc_phan_no = mDanh_sach_hoc_phan_no
        End Get
        Set(ByVal Value As String)
            mDanh_sach_hoc_phan_no = Value
        End Set
    End Property


    ''' <summary>
    ''' Dat_hoc_phan_tot_nghiep is independent of Xet_hoc_phan_tot_nghiep, so both can be set in any
    ''' combination.
    ''' </summary>
    Public Property Dat_hoc_phan_tot_nghiep() As Boolean
        Get
            Dat_hoc_phan_tot_nghiep = mDat_hoc_phan_tot_nghiep
        End Get
        Set(ByVal Value As Boolean)
            mDat_hoc_phan_tot_nghiep = Value
        End Set
    End Property

    Public Property Xet_hoc_phan_tot_nghiep() As Boolean
        Get
            Return mXet_hoc_phan_tot_nghiep
        End Get
        Set(ByVal value As Boolean)
            mXet_hoc_phan_tot_nghiep = value
        End Set
    End Property

    ''' <summary>
    ''' This is a second list string, kept apart from Danh_sach_hoc_phan_no and likewise unparsed
    ''' here.
    ''' </summary>
    Public Property Danh_sach_hoc_phan_no_xet_luanvan() As String
        Get
            Return mDanh_sach_hoc_phan_no_xet_luanvan
        End Get
        Set(ByVal Value As String)
            mDanh_sach_hoc_phan_no_xet_luanvan = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property

    ''' <summary>
    ''' The percentage is computed on every read from two stored totals and is never cached, so it
    ''' tracks the latest values of both.
    ''' </summary>
    Public ReadOnly Property Phan_tram_thi_lai_xet_tot_nghiep() As Double
        Get
            ' When the numerator is 0 or negative, the getter returns 0 without dividing.
            If (Me.Tong_so_hoc_trinh_thi_lai_lan1 > 0) Then
                ' The result is the numerator's share of Tong_so_hoc_trinh as a percentage,
                ' rounded to two decimals. For example, 7 and 120 give 700 / 120 = 5.8333…,
                ' returned as 5.83.
                Return Math.Round(Me.Tong_so_hoc_trinh_thi_lai_lan1 * 100 / Me.Tong_so_hoc_trinh, 2)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The level is stored as given, with no mapping or bounds.
    ''' </summary>
    Public Property Muc_xu_ly_ky_luat() As Int32
        Get
            Muc_xu_ly_ky_luat = mMuc_xu_ly_ky_luat
        End Get
        Set(ByVal Value As Int32)
            mMuc_xu_ly_ky_luat = Value
        End Set
    End Property

    ''' <summary>
    ''' This property works the same way as Phan_tram_thi_lai_xet_tot_nghiep but uses
    ''' Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep as its numerator.
    ''' </summary>
    Public ReadOnly Property Phan_tram_hoc_lai_xet_tot_nghiep() As Double
        Get
            ' A numerator of 0 or less short-circuits to 0 without dividing.
            If (Me.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep > 0) Then
                ' For example, 12 over a Tong_so_hoc_trinh of 150 gives 1200 / 150 = 8, returned
                ' as 8.
                Return Math.Round(Me.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep * 100 / Me.Tong_so_hoc_trinh, 2)
            Else
                Return 0
            End If
        End Get

    End Property

    ''' <summary>
    ''' The value is computed on each read from the two ha_xep_loai09 counts.
    ''' </summary>
    Public ReadOnly Property SoMon_ThiLai_HocLai_Hatotnghiep() As Double
        Get
            Dim tong As Double = 0
            ' Both properties return whole numbers widened from Int32, so the sum is a whole
            ' number. For example, 2 and 1 give 3.
            tong = Me.Tong_so_mon_thi_lai_ha_xep_loai09 + Me.Tong_so_mon_hoc_lai_ha_xep_loai09
            ' Because the sum is already whole, rounding to two places returns it unchanged: 3
            ' stays 3.
            Return Math.Round(tong, 2)
        End Get
    End Property

    ''' <summary>
    ''' TBCHP_Mon_khoa_luan pairs with Ten_mon_khoa_luan; score and name are set separately.
    ''' </summary>
    Public Property TBCHP_Mon_khoa_luan() As Double
        Get
            TBCHP_Mon_khoa_luan = mTBCHP_Mon_khoa_luan
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_khoa_luan = Value
        End Set
    End Property
    ''' <summary>
    ''' TN1 to TN3 are three fixed slots, each matched with a Ten_mon_TN property of the same
    ''' number. An unused slot reads 0.
    ''' </summary>
    Public Property TBCHP_Mon_TN1() As Double
        Get
            TBCHP_Mon_TN1 = mTBCHP_Mon_TN1
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_TN1 = Value
        End Set
    End Property
    Public Property TBCHP_Mon_TN2() As Double
        Get
            TBCHP_Mon_TN2 = mTBCHP_Mon_TN2
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_TN2 = Value
        End Set
    End Property
    Public Property TBCHP_Mon_TN3() As Double
        Get
            TBCHP_Mon_TN3 = mTBCHP_Mon_TN3
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_TN3 = Value
        End Set
    End Property

    Public Property Ten_mon_khoa_luan() As String
        Get
            Ten_mon_khoa_luan = mTen_mon_khoa_luan
        End Get
        Set(ByVal Value As String)
            mTen_mon_khoa_luan = Value
        End Set
    End Property
    Public Property Ten_mon_TN1() As String
        Get
            Ten_mon_TN1 = mTen_mon_TN1
        End Get
        Set(ByVal Value As String)
            mTen_mon_TN1 = Value
        End Set
    End Property
    Public Property Ten_mon_TN2() As String
        Get
            Ten_mon_TN2 = mTen_mon_TN2
        End Get
        Set(ByVal Value As String)
            mTen_mon_TN2 = Value
        End Set
    End Property
    Public Property Ten_mon_TN3() As String
        Get
            Ten_mon_TN3 = mTen_mon_TN3
        End Get
        Set(ByVal Value As String)
            mTen_mon_TN3 = Value
        End Set
    End Property


    ''' <summary>
    ''' DK1 to DK3 mirror the TN slots: three fixed scores, each paired with a Ten_mon_DK name.
    ''' </summary>
    Public Property TBCHP_Mon_DK1() As Double
        Get
            TBCHP_Mon_DK1 = mTBCHP_Mon_DK1
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_DK1 = Value
        End Set
    End Property
    Public Property TBCHP_Mon_DK2() As Double
        Get
            TBCHP_Mon_DK2 = mTBCHP_Mon_DK2
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_DK2 = Value
        End Set
    End Property
    Public Property TBCHP_Mon_DK3() As Double
        Get
            TBCHP_Mon_DK3 = mTBCHP_Mon_DK3
        End Get
        Set(ByVal Value As Double)
            mTBCHP_Mon_DK3 = Value
        End Set
    End Property

    Public Property Ten_mon_DK1() As String
        Get
            Ten_mon_DK1 = mTen_mon_DK1
        End Get
        Set(ByVal Value As String)
            mTen_mon_DK1 = Value
        End Set
    End Property
    Public Property Ten_mon_DK2() As String
        Get
            Ten_mon_DK2 = mTen_mon_DK2
        End Get
        Set(ByVal Value As String)
            mTen_mon_DK2 = Value
        End Set
    End Property
    Public Property Ten_mon_DK3() As String
        Get
            Ten_mon_DK3 = mTen_mon_DK3
        End Get
        Set(ByVal Value As String)
            mTen_mon_DK3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Ghi_chu is free text with an empty default.
    ''' </summary>
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property

    ''' <summary>
    ''' This value is independent of both Diem_thuong_hoc_bong and Diem_thuong_xet_hoc_bong.
    ''' </summary>
    Public Property Diem_thuong_toan_khoa() As Double
        Get
            Return mDiem_thuong_toan_khoa
        End Get
        Set(ByVal Value As Double)
            mDiem_thuong_toan_khoa = Value
        End Set
    End Property
    Public Property Diem_thuong_xet_hoc_bong() As Double
        Get
            Return mDiem_thuong_xet_hoc_bong
        End Get
        Set(ByVal Value As Double)
            mDiem_thuong_xet_hoc_bong = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is Double over an Int32 field; the value it returns feeds
    ''' SoMon_ThiLai_HocLai_Hatotnghiep.
    ''' </summary>
    Public Property Tong_so_mon_thi_lai_ha_xep_loai09() As Double
        Get
            Return mTong_so_mon_thi_lai_ha_xep_loai09
        End Get
        Set(ByVal Value As Double)
            ' CInt rounds on write, with ties going to even, so 1.5 stores 2 and 0.5 stores 0.
            ' Values outside the Int32 range throw OverflowException.
            mTong_so_mon_thi_lai_ha_xep_loai09 = CInt(Value)

        End Set
    End Property

    ''' <summary>
    ''' This is the second input of SoMon_ThiLai_HocLai_Hatotnghiep, with the same Double-over-Int32
    ''' arrangement.
    ''' </summary>
    Public Property Tong_so_mon_hoc_lai_ha_xep_loai09() As Double
        Get
            Return mTong_so_mon_hoc_lai_ha_xep_loai09
        End Get
        Set(ByVal Value As Double)
            ' The same CInt rounding applies: 4.4 stores 4 and 4.5 stores 4.
            mTong_so_mon_hoc_lai_ha_xep_loai09 = CInt(Value)

        End Set
    End Property


    ''' <summary>
    ''' Unlike the ha_xep_loai09 counts, this count takes an Int32 directly, so no rounding happens
    ''' on set.
    ''' </summary>
    Public Property Tong_so_mon_hoc_diem_D() As Int32
        Get
            Return mTong_so_mon_hoc_diem_D
        End Get
        Set(ByVal Value As Int32)
            mTong_so_mon_hoc_diem_D = Value
        End Set
    End Property


End Class
End Namespace
