' Holds the numeric rules of one training regulation: pass marks for components, exams and
' modules, rounding digit counts, attendance limits, academic warning and dismissal thresholds,
' scholarship limits and graduation limits. The ID_he constructor first resolves the regulation
' code for a training system. It then fetches that regulation's parameter table once and copies
' each named parameter into a field through Load_ThamSoQuyChe, so the field initialisers survive
' only with the parameterless constructor or for the few fields that constructor does not load.
' The properties mostly pass fields through, but many threshold getters round the stored value on
' every read using the current digit-count fields, so changing TBCHT_lam_tron or TBCTL_lam_tron
' later changes what those thresholds return. The Diem..._lam_tron helpers round through RoundUp,
' which adds 1E-07 before Math.Round, while LamTron_25, LamTron_95 and Check_lamTron_95 work on
' the value's text.
Imports GarviLin.CalcEngine
Imports GarviLin.MarkCore.DBManager
Namespace Business
    Public Class QuyCheDaoTaoCore
        ''' <summary>
        ''' These initial values hold only for an instance made with the parameterless constructor.
        ''' The ID_he constructor replaces each field it loads with the stored parameter, or with 0
        ''' when the parameter is absent, because Load_ThamSoQuyChe returns "0" then.
        ''' mTBCTL_lam_tron is not loaded there and stays 2. mSo_lan_thi_lai is a Double that is
        ''' read back through an Integer property.
        ''' </summary>
        Private mQuy_che As Integer = 25, mSo_lan_thi_lai As Double = 1, mThi_lam_tron As Integer = 0, mTBCHT_lam_tron As Integer = 2, mTBCHT_lam_tron_thang4 As Integer = 2, mTBCTL_lam_tron As Integer = 2, mDiem_chuyen_can As Integer = 5, mDiem_kiem_tra_dat As Double = 5, mDiem_kiem_tra_dat_xethocbong As Double = 5, mDiem_TBCBP_dat As Double = 5
        ''' <summary>
        ''' mKhong_co_diem_khong is Boolean yet its property is Integer, so it reads back as -1 for
        ''' True and 0 for False. mPhan_tram_so_tiet_nghi_thuc_hanh starts at -1, and its getter's
        ''' RoundUp to 0 digits keeps that as -1.
        ''' </summary>
        Private mDu_diem_thanh_phan As Boolean = True, mKhong_co_diem_khong As Boolean = True, mPhan_tram_diem_thanh_phan_dat As Integer = 50, mPhan_tram_so_tiet_nghi As Double = 20, mPhan_tram_so_tiet_nghi_thuc_hanh As Double = -1, mThieu_bai_thuc_hanh As Integer = 0, mKhong_tinh_diem_thanh_phan_rong As Integer = 0
        ''' <summary>
        ''' mDiem_hoc_phan_thi_lai_tu_DHTBD is not read by the ID_he constructor, so it stays 4
        ''' unless a caller sets it; the other pass marks in this group come from the parameter
        ''' table.
        ''' </summary>
        Private mDiem_hoc_phan_dat As Double = 5, mDiem_hoc_phan_thi_lai_tu_DHTBD As Double = 4, mDiem_hoc_phan_dat_chung_chi As Double = 5, mDiem_hoc_phan_dat_chuyen_nganh As Double = 5, mDiem_hoc_phan_dat_xethocbong As Double = 5, mDiem_hoc_phan_dat_xethocbong_mon_chuyen_nganh As Double = 0, mDiem_thi_dat As Double = 5, mDiem_thi_thuc_hanh_dat As Double = 0, mDiem_thi_dat_xet_hoc_bong As Double = 5
        ''' <summary>
        ''' The _lam_tron fields are decimal digit counts handed to RoundUp. Math.Round accepts only
        ''' 0 to 15 digits, so a stored count outside that range makes the matching helper or getter
        ''' throw. The two he_so fields are weights, cut to 2 decimals by the constructor.
        ''' </summary>
        Private mThanhPhan_lam_tron As Integer = 0, mTBCBP_he_so As Double = 1, mThi_he_so As Double = 1, mTBCBP_lam_tron As Integer = 1, mTBCHP_lam_tron As Integer = 0, mLam_tron_TBCHP As Integer = 0, mDiem_thi_liet As Integer = 0, TBCHP_theo_nhom As Integer = 0
        ''' <summary>
        ''' mCong_thuc_tinh_diem_tbchp is a String, so a missing parameter leaves it as the text
        ''' "0", not as "".
        ''' </summary>
        Private mCong_thuc_tinh_diem_tbchp As String = "", mTinh_theo_ty_le_thanh_phan As Integer = 0
        Private mTongSo_DVHT_coDiem_duoi5 As Integer = 25, mPtramHoctrinhThilai_Hatotnghiep As Integer = 0
        Private mTinh_diem_so As Integer = 0, mTinh_diem_chuyen_can As Integer = 0
        Private mTong_so_tin_chi_no As Double = 0 '17/06/2017 add Tongsotinchino

        '1. Trung binh cuoi ky
        Private mNamXet_TBCHT_Active As Boolean = True, mKyDau_TBCTL_Active As Boolean = True, mKyBatKy_TBCTL_Active As Boolean = True, mHaiKyLienTiep_TBCTL_Active As Boolean = True, mNamDau_TBCTL_Active As Boolean = True, mNamThu2_TBCTL_Active As Boolean = True, mNamThu3_TBCTL_Active As Boolean = True, mTuNamThu4_TBCTL_Active As Boolean = True
        ''' <summary>
        ''' Raw thresholds, stored unrounded. The matching getters round on each read: the TBCTL
        ''' ones to TBCTL_lam_tron, and NamXet_TBCHT to TBCHT_lam_tron. For example, a stored 1.125
        ''' with 2 digits reads as 1.13, because RoundUp turns it into 1.1250001 before rounding.
        ''' </summary>
        Private mNamXet_TBCHT As Double = 1.1, mKyDau_TBCTL As Double = 0.8, mKyBatKy_TBCTL As Double = 1, mHaiKyLienTiep_TBCTL As Double = 1.1, mNamDau_TBCTL As Double = 1.2, mNamThu2_TBCTL As Double = 1.4, mNamThu3_TBCTL As Double = 1.6, mTuNamThu4_TBCTL As Double = 1.8
        ''' <summary>
        ''' The -1 defaults come back as -1 through their getters, since RoundUp(-1, 2) rounds
        ''' -0.9999999 back to -1.
        ''' </summary>
        Private mTuKyThu2_TBCTK As Double = -1, mTuKyThu3_TBCTK As Double = -1, mTuKyThu4_TBCTK As Double = -1, mTuKyThu5_TBCTK As Double = -1, mTuKyThu6_TBCTK As Double = -1
        ''' <summary>
        ''' mThoa_man_so_dieu_kien keeps a floor of 1 after loading, because the constructor raises
        ''' a stored or missing 0 to 1.
        ''' </summary>
        Private mThoa_man_so_dieu_kien As Integer = 1, mSo_lan_canh_bao As Double = 0, mCanh_bao_lien_tiep As Integer = 0
        Private mTong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon As Double = 24, mPhan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk As Integer = 0
        ''' <summary>
        ''' Becomes True only when the stored parameter's text is exactly "1"; any other text leaves
        ''' it False.
        ''' </summary>
        Private mKhong_tinh_diem_ky3 As Boolean = False
        ''' <summary>
        ''' mPhanTram_TinChi_Thilai_hatotnghiep is not loaded by the ID_he constructor, so its 5
        ''' remains unless set. mMucXuLy_KyLuat_HaLoaiTotNghiep is loaded, and falls to 0 when its
        ''' parameter is absent.
        ''' </summary>
        Private mMucXuLy_KyLuat_HaLoaiTotNghiep As Integer = 0, mPhanTram_TinChi_Thilai_hatotnghiep As Integer = 5
        ''' <summary>
        ''' Neither _Active flag here is loaded by the constructor, so both stay True.
        ''' mHoc_tiep_TBCHT_nam is returned rounded to TBCHT_lam_tron on every read.
        ''' </summary>
        Private mMucXuLy_KyLuat_HaLoaiTotNghiep_Active As Boolean = True, mPhanTram_TinChi_Thilai_hatotnghiep_Active As Boolean = True, mXet_theo_nam As Integer = 0, mThangDiem_XetHocBong As Integer = 0, mDiem_RL_QD_LamTron As Integer = 0, mTBCMR_XetHocBong As Integer = 0, mDiemRenluyen_QuyDoi As Integer = 0, mTBCMH_Dat_XetHocBong As Double = 0, mHoc_tiep_TBCHT_nam As Double = 0, mHoc_tiep_so_hoc_trinh_no As Double = 0
        ''' <summary>
        ''' Each TBCHT threshold in this group reads back rounded to TBCHT_lam_tron.
        ''' mHet_thoi_gian_hoc, the ren_luyen values and mNgung_hoc_hoc_phan_no are returned as
        ''' stored. mNgung_hoc_ren_luyen_nam is not loaded by the constructor and stays 0.
        ''' </summary>
        Private mThoi_hoc_TBCHT_nam1 As Double = 0, mThoi_hoc_TBCHT_2nam_dau As Double = 0, mThoi_hoc_TBCHT_3nam_dau As Double = 0, mThoi_hoc_TBCHT_4nam_dau As Double = 0, mHet_thoi_gian_hoc As Double = 0, mThoi_hoc_ren_luyen_nam As Double = 0, mThoi_hoc_TBCHT As Double = 0, mThoi_hoc_TBCHT_toan_khoa As Double = 0, mNgung_hoc_TBCHT_Nam_Tu As Double = 0, mNgung_hoc_TBCHT_Nam_de As Double = 0, mNgung_hoc_TBCHT_Nam_Den As Double = 0, mNgung_hoc_TBCHT_Tich_luy_Tu As Double = 0, mNgung_hoc_TBCHT_Tich_luy_Den As Double = 0, mNgung_hoc_hoc_phan_no As Double = 0, mNgung_hoc_ren_luyen_nam As Double = 0, mTBCHT_xet_tot_nghiep As Double = 0
        Private mXet_no_chung_chi As Integer = 0, mXet_no_giay_to As Integer = 0
        ''' <summary>
        ''' mKhong_in_mon_chung_chi_bang_diem_tot_nghiep holds text. Its "0" default matches what a
        ''' missing parameter produces, so an unset value and a missing parameter read the same.
        ''' </summary>
        Private mDiem_hp_tot_nghiep_dat As Double = 4.5, mTinh_diem_max_thi_cai_thien As Integer = 0, mTBCHT_tot_nghiep_lam_tron As Integer = 0, mTBCHP_tot_nghiep_lam_tron As Integer = 0, mTBCHT_mon_tot_nghiep_lam_tron As Integer = 0, mKhong_in_mon_chung_chi_bang_diem_tot_nghiep As String = "0"
        ''' <summary>
        ''' mXep_loai_tot_nghiep_theo_thang_diem only matters for regulation codes 43, 81 and 91;
        ''' for any other code its getter returns 1, whatever is stored.
        ''' </summary>
        Private mPhan_tram_sv_kha As Integer = 25, mCo_ca_nhan_gioi As Integer = 1, mCo_ca_nhan_xuat_sac As Integer = 1, mPhan_tram_sv_gioi As Integer = 10, mKhong_sv_ht_rl_kem_kyluat As Integer = 1, mPhantram_Hoctrinh_HocLai_Hatotnghiep As Integer = 0, mSoMon_ThiLai_HocLai_Hatotnghiep As Integer = 0, mXep_loai_tot_nghiep_theo_thang_diem As Integer = 1
        Private mXet_canh_bao_va_xep_hang_theo_thang_diem As Integer = 0, mNamDau_TBCTK1 As Double = 0, mNamThu2_TBCTK As Double = 0
        ''' <summary>
        ''' mDon_vi_su_dung comes from the global Doc_tham_so lookup rather than from the
        ''' regulation's parameter table. The constructor compares it with one fixed code to choose
        ''' the 4-point TBCHT digit count.
        ''' </summary>
        Private mTinh_TBC_diem_thi_LT_TH As Integer = 0, mDon_vi_su_dung As String = "", mKiem_tra_diem_thi_duoi5 As Integer = 0, mUu_tien_diem_hoc_tap As Integer = 0
        Private mMuc_xu_ly_ky_luat As Integer = 0
        Private mTBCRL_lam_tron As Integer = 0, mTach_mon_tot_nghiep_rieng As Integer = 0
        ''' <summary>
        ''' Filled from the Ten_bac_dao_tao column of the training system's first row; stays "" when
        ''' that lookup finds no row.
        ''' </summary>
        Private mBac_dao_tao As String = ""
        ''' <summary>
        ''' String-typed switches; when their parameter is absent they hold "0", not "".
        ''' </summary>
        Private mTinh_theo_he_so_ky As String = ""
        Private mLam_tron_TBCBP_khi_tinh_diem_TBCHP As String = ""
        Private mTong_so_phan_tram_mon_no_trong_ky As Integer = 0
        ''' <summary>
        ''' The three no0N counts that follow start at 3, 4 and 5. The ID_he constructor overwrites
        ''' them with the stored values, or with 0 when a parameter is missing.
        ''' </summary>
        Private mHa_bac_tot_nghiep_mon_tot_nghiep As Integer = 0 '14/05/2018
        Private mHa_bac_tot_nghiep_no01_mon_tot_nghiep As Integer = 3
        Private mHa_bac_tot_nghiep_no02_mon_tot_nghiep As Integer = 4
        Private mHa_bac_tot_nghiep_no03_mon_tot_nghiep As Integer = 5
        ''' <summary>
        ''' Builds an instance with every field at its initial value and Quy_che at 25, without
        ''' touching the database; callers can then set properties one by one.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Loads the whole regulation for one training system, and the order of steps matters. The
        ''' regulation code must be resolved first, because the parameter table is fetched by it.
        ''' TBCHT_lam_tron must be loaded before it is copied into TBCHT_lam_tron_thang4. Any
        ''' exception from the data layer propagates and no object is built.
        ''' </summary>
        Public Sub New(ByVal ID_he As Integer)
            ' Load_QuyChe returns text, which is converted to Integer here. When the training
            ' system has no regulation row it returns "0", so the parameters of code 0 are
            ' fetched.
            mQuy_che = Load_QuyChe(ID_he)
            Dim Doi_tuong_DAO As New QuyCheDaoTaoCore_DAL
            ' One fetch for the whole constructor; every Load_ThamSoQuyChe call below filters the
            ' DefaultView of this same table in turn.
            Dim dtThamso As DataTable = Doi_tuong_DAO.Load_ThamSoQuyChe(mQuy_che)
            Dim dt As DataTable = Doi_tuong_DAO.Load_He_dao_tao(ID_he)
            ' Only the first row is used; with no row, Bac_dao_tao keeps "".
            If dt.Rows.Count > 0 Then
                Bac_dao_tao = dt.Rows(0)("Ten_bac_dao_tao").ToString
            End If
            ' Read early because the TBCHT_lam_tron_thang4 choice further down depends on it;
            ' ToString turns the returned value into text for that exact comparison.
            mDon_vi_su_dung = Doc_tham_so("Don_vi_su_dung").ToString
            ' From here on, each call returns the stored Gia_tri as an Object, which is converted
            ' implicitly to the field's type. A missing parameter returns "0", so the field
            ' becomes 0 rather than keeping its initial value. For example, without a
            ' Diem_chuyen_can row the default 5 becomes 0.
            mDiem_chuyen_can = Load_ThamSoQuyChe(dtThamso, "Diem_chuyen_can")
            mDiem_kiem_tra_dat = Load_ThamSoQuyChe(dtThamso, "Diem_kiem_tra_dat")
            mDiem_kiem_tra_dat_xethocbong = Load_ThamSoQuyChe(dtThamso, "Diem_kiem_tra_dat_xethocbong")
            ' The stored value is converted to Boolean on assignment; a missing parameter gives
            ' "0", which converts to False.
            mDu_diem_thanh_phan = Load_ThamSoQuyChe(dtThamso, "Du_diem_thanh_phan")
            mDiem_TBCBP_dat = Load_ThamSoQuyChe(dtThamso, "Diem_TBCBP_dat")
            mKhong_co_diem_khong = Load_ThamSoQuyChe(dtThamso, "Khong_co_diem_khong")
            mPhan_tram_diem_thanh_phan_dat = Load_ThamSoQuyChe(dtThamso, "Phan_tram_diem_thanh_phan_dat")
            mPhan_tram_so_tiet_nghi = Load_ThamSoQuyChe(dtThamso, "Phan_tram_so_tiet_nghi")
            mPhan_tram_so_tiet_nghi_thuc_hanh = Load_ThamSoQuyChe(dtThamso, "Phan_tram_so_tiet_nghi_thuc_hanh")
            mThieu_bai_thuc_hanh = Load_ThamSoQuyChe(dtThamso, "Thieu_bai_thuc_hanh")
            mKhong_tinh_diem_thanh_phan_rong = Load_ThamSoQuyChe(dtThamso, "Khong_tinh_diem_thanh_phan_rong")
            ' The module pass mark follows the same rule: with no Diem_hoc_phan_dat row it becomes
            ' 0 instead of 5.
            mDiem_hoc_phan_dat = Load_ThamSoQuyChe(dtThamso, "Diem_hoc_phan_dat")
            mDiem_hoc_phan_dat_chung_chi = Load_ThamSoQuyChe(dtThamso, "Diem_hoc_phan_dat_chung_chi")
            mDiem_hoc_phan_dat_chuyen_nganh = Load_ThamSoQuyChe(dtThamso, "Diem_hoc_phan_dat_chuyen_nganh")
            mTong_so_phan_tram_mon_no_trong_ky = Load_ThamSoQuyChe(dtThamso, "Tong_so_phan_tram_mon_no_trong_ky")
            mDiem_hoc_phan_dat_xethocbong = Load_ThamSoQuyChe(dtThamso, "Diem_hoc_phan_dat_xethocbong")
            mDiem_hoc_phan_dat_xethocbong_mon_chuyen_nganh = Load_ThamSoQuyChe(dtThamso, "Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh")
            mDiem_thi_dat = Load_ThamSoQuyChe(dtThamso, "Diem_thi_dat")
            mDiem_thi_thuc_hanh_dat = Load_ThamSoQuyChe(dtThamso, "Diem_thi_thuc_hanh_dat")
            mDiem_thi_dat_xet_hoc_bong = Load_ThamSoQuyChe(dtThamso, "Diem_thi_dat_xethocbong")
            ' The stored count goes into a Double field but is read through an Integer property,
            ' so a stored 1.5 reads back as 2.
            mSo_lan_thi_lai = Load_ThamSoQuyChe(dtThamso, "So_lan_thi_lai")
            mThanhPhan_lam_tron = Load_ThamSoQuyChe(dtThamso, "ThanhPhan_lam_tron")
            mTinh_theo_ty_le_thanh_phan = Load_ThamSoQuyChe(dtThamso, "Tinh_theo_ty_le_thanh_phan")
            mThi_lam_tron = Load_ThamSoQuyChe(dtThamso, "Thi_lam_tron")
            ' Both weights are rounded to 2 decimals once, at load. A stored 0.666 becomes 0.67,
            ' and 0.125 becomes 0.13 because of the 1E-07 nudge.
            mTBCBP_he_so = RoundUp(Load_ThamSoQuyChe(dtThamso, "TBCBP_he_so"), 2)
            mThi_he_so = RoundUp(Load_ThamSoQuyChe(dtThamso, "Thi_he_so"), 2)
            mTBCBP_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCBP_lam_tron")
            mTBCHP_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCHP_lam_tron")
            ' Lam_tron_TBCHP is the setting exposed as TBCHP_lam_tron25, separate from the
            ' TBCHP_lam_tron digit count loaded just before it.
            mLam_tron_TBCHP = Load_ThamSoQuyChe(dtThamso, "Lam_tron_TBCHP")
            mDiem_thi_liet = Load_ThamSoQuyChe(dtThamso, "Diem_thi_liet")
            TBCHP_theo_nhom = Load_ThamSoQuyChe(dtThamso, "TBCHP_theo_nhom")
            mTBCHT_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCHT_lam_tron")
            ' The 4-point digit count starts as a copy of TBCHT_lam_tron, so it has to come after
            ' that load. It is fixed at 2 only for the one Don_vi_su_dung value tested next.
            mTBCHT_lam_tron_thang4 = mTBCHT_lam_tron
            If mDon_vi_su_dung = "CDCDKT" Then
                mTBCHT_lam_tron_thang4 = 2
            End If
            mTinh_diem_chuyen_can = Load_ThamSoQuyChe(dtThamso, "Tinh_diem_chuyen_can")
            ' Kept as text; a missing formula parameter gives "0".
            mCong_thuc_tinh_diem_tbchp = Load_ThamSoQuyChe(dtThamso, "Cong_thuc_tinh_diem_tbchp")
            mTongSo_DVHT_coDiem_duoi5 = Load_ThamSoQuyChe(dtThamso, "TongSo_DVHT_coDiem_duoi5")
            mPtramHoctrinhThilai_Hatotnghiep = Load_ThamSoQuyChe(dtThamso, "PtramHoctrinhThilai_Hatotnghiep")
            mXet_theo_nam = Load_ThamSoQuyChe(dtThamso, "Xet_theo_nam")
            mThangDiem_XetHocBong = Load_ThamSoQuyChe(dtThamso, "ThangDiem_XetHocBong")
            mTBCMR_XetHocBong = Load_ThamSoQuyChe(dtThamso, "TBCMR_XetHocBong")
            mDiemRenluyen_QuyDoi = Load_ThamSoQuyChe(dtThamso, "DiemRenluyen_QuyDoi")
            mDiem_RL_QD_LamTron = Load_ThamSoQuyChe(dtThamso, "Diem_RL_QD_LamTron")
            mTBCMH_Dat_XetHocBong = Load_ThamSoQuyChe(dtThamso, "TBCMH_Dat_XetHocBong")
            mHoc_tiep_TBCHT_nam = Load_ThamSoQuyChe(dtThamso, "Hoc_tiep_TBCHT_nam")
            mHoc_tiep_so_hoc_trinh_no = Load_ThamSoQuyChe(dtThamso, "Hoc_tiep_so_hoc_trinh_no")
            mNgung_hoc_TBCHT_Nam_Tu = Load_ThamSoQuyChe(dtThamso, "Ngung_hoc_TBCHT_Nam_Tu")
            mNgung_hoc_TBCHT_Nam_Den = Load_ThamSoQuyChe(dtThamso, "Ngung_hoc_TBCHT_Nam_Den")
            mNgung_hoc_TBCHT_Tich_luy_Tu = Load_ThamSoQuyChe(dtThamso, "Ngung_hoc_TBCHT_Tich_luy_Tu")
            mNgung_hoc_TBCHT_Tich_luy_Den = Load_ThamSoQuyChe(dtThamso, "Ngung_hoc_TBCHT_Tich_luy_Den")
            mNgung_hoc_hoc_phan_no = Load_ThamSoQuyChe(dtThamso, "Ngung_hoc_hoc_phan_no")
            mThoi_hoc_TBCHT_nam1 = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT_nam1")
            mThoi_hoc_TBCHT_2nam_dau = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT_2nam_dau")
            mThoi_hoc_TBCHT_3nam_dau = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT_3nam_dau")
            mThoi_hoc_TBCHT_4nam_dau = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT_4nam_dau")
            mThoi_hoc_ren_luyen_nam = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_ren_luyen_nam")
            mThoi_hoc_TBCHT = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT")
            mHet_thoi_gian_hoc = Load_ThamSoQuyChe(dtThamso, "Het_thoi_gian_hoc")
            mThoi_hoc_TBCHT_toan_khoa = Load_ThamSoQuyChe(dtThamso, "Thoi_hoc_TBCHT_toan_khoa")
            mDiem_hp_tot_nghiep_dat = Load_ThamSoQuyChe(dtThamso, "Diem_hp_tot_nghiep_dat")
            mTongSo_DVHT_coDiem_duoi5 = Load_ThamSoQuyChe(dtThamso, "TongSo_DVHT_coDiem_duoi5")
            mTBCHT_xet_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "TBCHT_xet_tot_nghiep")
            mXet_no_chung_chi = Load_ThamSoQuyChe(dtThamso, "Xet_no_chung_chi")
            mXet_no_giay_to = Load_ThamSoQuyChe(dtThamso, "Xet_no_giay_to")
            ' Compared as text, so only a stored value whose text is exactly "1" turns the option
            ' on. Any other text, including the "0" of a missing parameter, gives 0.
            If Load_ThamSoQuyChe(dtThamso, "Tinh_diem_max_thi_cai_thien").ToString = "1" Then
                mTinh_diem_max_thi_cai_thien = 1
            Else
                mTinh_diem_max_thi_cai_thien = 0
            End If
            ' Without exactly "1", the field keeps its False default.
            If Load_ThamSoQuyChe(dtThamso, "Khong_tinh_diem_ky3").ToString = "1" Then
                mKhong_tinh_diem_ky3 = True
            End If
            mPtramHoctrinhThilai_Hatotnghiep = Load_ThamSoQuyChe(dtThamso, "PtramHoctrinhThilai_Hatotnghiep")
            mMucXuLy_KyLuat_HaLoaiTotNghiep = Load_ThamSoQuyChe(dtThamso, "MucXuLy_KyLuat_HaLoaiTotNghiep")
            mTBCHT_tot_nghiep_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCHT_tot_nghiep_lam_tron")
            mTBCHP_tot_nghiep_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCHP_tot_nghiep_lam_tron")
            mTBCHT_mon_tot_nghiep_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCHT_mon_tot_nghiep_lam_tron")
            mKhong_in_mon_chung_chi_bang_diem_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "Khong_in_mon_chung_chi_bang_diem_tot_nghiep")
            mTach_mon_tot_nghiep_rieng = Load_ThamSoQuyChe(dtThamso, "Tach_mon_tot_nghiep_rieng")
            mNamXet_TBCHT = Load_ThamSoQuyChe(dtThamso, "NamXet_TBCHT")
            mKyDau_TBCTL = Load_ThamSoQuyChe(dtThamso, "KyDau_TBCTL")
            mKyBatKy_TBCTL = Load_ThamSoQuyChe(dtThamso, "KyBatKy_TBCTL")
            mHaiKyLienTiep_TBCTL = Load_ThamSoQuyChe(dtThamso, "HaiKyLienTiep_TBCTL")
            mNamDau_TBCTL = Load_ThamSoQuyChe(dtThamso, "NamDau_TBCTL")
            mNamThu2_TBCTL = Load_ThamSoQuyChe(dtThamso, "NamThu2_TBCTL")
            mNamThu3_TBCTL = Load_ThamSoQuyChe(dtThamso, "NamThu3_TBCTL")
            mTuNamThu4_TBCTL = Load_ThamSoQuyChe(dtThamso, "TuNamThu4_TBCTL")
            mTuKyThu2_TBCTK = Load_ThamSoQuyChe(dtThamso, "TuKyThu2_TBCTK")
            mTuKyThu3_TBCTK = Load_ThamSoQuyChe(dtThamso, "TuKyThu3_TBCTK")
            mTuKyThu4_TBCTK = Load_ThamSoQuyChe(dtThamso, "TuKyThu4_TBCTK")
            mTuKyThu5_TBCTK = Load_ThamSoQuyChe(dtThamso, "TuKyThu5_TBCTK")
            mTuKyThu6_TBCTK = Load_ThamSoQuyChe(dtThamso, "TuKyThu6_TBCTK")
            mThoa_man_so_dieu_kien = Load_ThamSoQuyChe(dtThamso, "Thoa_man_so_dieu_kien")
            ' A stored or missing 0 is lifted to 1, so Thoa_man_so_dieu_kien is never 0 once this
            ' constructor finishes.
            If mThoa_man_so_dieu_kien = 0 Then
                mThoa_man_so_dieu_kien = 1
            End If
            mSo_lan_canh_bao = Load_ThamSoQuyChe(dtThamso, "So_lan_canh_bao")
            mCanh_bao_lien_tiep = Load_ThamSoQuyChe(dtThamso, "Canh_bao_lien_tiep")
            mTong_so_tin_chi_no = Load_ThamSoQuyChe(dtThamso, "Tong_so_tin_chi_no")
            mTong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon = Load_ThamSoQuyChe(dtThamso, "Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon")
            mPhan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk = Load_ThamSoQuyChe(dtThamso, "Phan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk")
            mPhan_tram_sv_kha = Load_ThamSoQuyChe(dtThamso, "Phan_tram_sv_kha")
            mCo_ca_nhan_gioi = Load_ThamSoQuyChe(dtThamso, "Co_ca_nhan_gioi")
            mCo_ca_nhan_xuat_sac = Load_ThamSoQuyChe(dtThamso, "Co_ca_nhan_xuat_sac")
            mPhan_tram_sv_gioi = Load_ThamSoQuyChe(dtThamso, "Phan_tram_sv_gioi")
            mKhong_sv_ht_rl_kem_kyluat = Load_ThamSoQuyChe(dtThamso, "Khong_sv_ht_rl_kem_kyluat")
            mXep_loai_tot_nghiep_theo_thang_diem = Load_ThamSoQuyChe(dtThamso, "Xep_loai_tot_nghiep_theo_thang_diem")
            mPhantram_Hoctrinh_HocLai_Hatotnghiep = Load_ThamSoQuyChe(dtThamso, "Phantram_Hoctrinh_HocLai_Hatotnghiep")
            ' Assigned through the property. Its setter only stores the value, so this is the same
            ' as writing mSoMon_ThiLai_HocLai_Hatotnghiep directly.
            SoMon_ThiLai_HocLai_Hatotnghiep = Load_ThamSoQuyChe(dtThamso, "SoMon_ThiLai_HocLai_Hatotnghiep")
            mXet_canh_bao_va_xep_hang_theo_thang_diem = Load_ThamSoQuyChe(dtThamso, "Xet_canh_bao_va_xep_hang_theo_thang_diem")
            mNamThu2_TBCTK = Load_ThamSoQuyChe(dtThamso, "NamThu2_TBCTK")
            mTinh_TBC_diem_thi_LT_TH = Load_ThamSoQuyChe(dtThamso, "Tinh_TBC_diem_thi_LT_TH")
            mKiem_tra_diem_thi_duoi5 = Load_ThamSoQuyChe(dtThamso, "Kiem_tra_diem_thi_duoi5 ")
            mUu_tien_diem_hoc_tap = Load_ThamSoQuyChe(dtThamso, "Uu_tien_diem_hoc_tap")
            ' The remaining values are assigned through properties whose setters store directly.
            ' They get the same Object-to-type conversion, and the same 0 or "0" for a missing
            ' parameter.
            Muc_xu_ly_ky_luat = Load_ThamSoQuyChe(dtThamso, "Muc_xu_ly_ky_luat")
            Diem_RL_QD_LamTron = Load_ThamSoQuyChe(dtThamso, "Diem_RL_QD_LamTron")
            TBCRL_lam_tron = Load_ThamSoQuyChe(dtThamso, "TBCRL_lam_tron")
            ' Tinh_theo_he_so_ky and the TBCBP option after it are Strings, so they keep the
            ' stored text as it is.
            Tinh_theo_he_so_ky = Load_ThamSoQuyChe(dtThamso, "Tinh_theo_he_so_ky")
            Lam_tron_TBCBP_khi_tinh_diem_TBCHP = Load_ThamSoQuyChe(dtThamso, "Lam_tron_TBCBP_khi_tinh_diem_TBCHP")
            Ha_bac_tot_nghiep_mon_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "Ha_bac_tot_nghiep_mon_tot_nghiep")
            Ha_bac_tot_nghiep_no01_mon_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "Ha_bac_tot_nghiep_no01_mon_tot_nghiep")
            Ha_bac_tot_nghiep_no02_mon_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "Ha_bac_tot_nghiep_no02_mon_tot_nghiep")
            Ha_bac_tot_nghiep_no03_mon_tot_nghiep = Load_ThamSoQuyChe(dtThamso, "Ha_bac_tot_nghiep_no03_mon_tot_nghiep")
        End Sub
        ''' <summary>
        ''' Reads one global parameter by key, not tied to the regulation. A new data object is made
        ''' on each call, and any exception is rethrown to the caller.
        ''' </summary>
        Public Function Doc_tham_so(ByVal key As String) As String
            Try
                Dim DB As New QuyCheDaoTaoCore_DAL
                Return DB.Doc_tham_so(key)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Rounds a component mark to ThanhPhan_lam_tron decimals through RoundUp; with 0 digits,
        ''' 6.5 gives 7 and 7.45 gives 7.
        ''' </summary>
        Public Function DiemThanhPhan_lam_tron(ByVal Diem As Double) As Double
            Return RoundUp(Diem, ThanhPhan_lam_tron)
        End Function
        ''' <summary>
        ''' Same rounding, but with a digit count chosen by the caller, for values whose digits are
        ''' not one of the stored settings.
        ''' </summary>
        Public Function DiemLamTronLen(Diem As Double, Lam_tron_den As Integer) As Double
            Return RoundUp(Diem, Lam_tron_den)
        End Function
        ''' <summary>
        ''' Rounds an exam mark to Thi_lam_tron decimals. With 1 digit, 6.25 gives 6.3, where
        ''' Math.Round alone would give 6.2 by rounding to even.
        ''' </summary>
        Public Function DiemThi_lam_tron(ByVal Diem As Double) As Double
            Return RoundUp(Diem, Thi_lam_tron)
        End Function
        ''' <summary>
        ''' Cuts TBCHT down to TBCHT_lam_tron decimals instead of rounding: with 2, 6.789 gives 6.78
        ''' and 6.999 gives 6.99. A 1E-07 nudge is added first, as in RoundUp, so a product that
        ''' lands just below a whole number in binary is not cut to the step below. Math.Truncate
        ''' moves toward zero, so negative values move up.
        ''' </summary>
        Public Function DiemTBCHT_lay_den(ByVal TBCHT As Double) As Double
            Dim tbcht1 As Double = (TBCHT + 1.0E-07) * (10 ^ TBCHT_lam_tron)
            Return Math.Truncate(tbcht1) / (10 ^ TBCHT_lam_tron)
        End Function
        ''' <summary>
        ''' Rounds rather than cuts. With 2 digits, 6.785 is held in binary just under that value;
        ''' the nudge makes it 6.7850001, which rounds to 6.79, while DiemTBCHT_lay_den gives 6.78
        ''' for the same input.
        ''' </summary>
        Public Function DiemTBCHT_lam_tron(ByVal TBCHT As Double) As Double
            Return RoundUp(TBCHT, TBCHT_lam_tron)
        End Function
        ''' <summary>
        ''' TBCTL_lam_tron is not loaded by the ID_he constructor, so this rounds to 2 decimals
        ''' unless a caller changes it.
        ''' </summary>
        Public Function DiemTBCTL_lam_tron(ByVal TBCTL As Double) As Double
            Return RoundUp(TBCTL, TBCTL_lam_tron)
        End Function
        ''' <summary>
        ''' Returns the training system's regulation code as text, taken from the Quy_che column of
        ''' the first row. A training system with no row gives "0", which the constructor then uses
        ''' as the code.
        ''' </summary>
        Public Function Load_QuyChe(ByVal ID_he As Integer) As String
            Try
                Dim Doi_tuong_DAO As New QuyCheDaoTaoCore_DAL
                Dim dt As DataTable = Doi_tuong_DAO.Load_QuyChe(ID_he)
                If dt.Rows.Count > 0 Then
                    ' The column value is an Object, converted here to the String return type.
                    Return dt.Rows(0)("Quy_che")
                End If
                Return 0
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Formats a number with a fixed count of decimals, using the current culture's separator;
        ''' 6.5 with 2 gives "6.50". Left caps the pattern at three zeros, so any count above 3
        ''' still gives 3 decimals. A count of 0 or less returns the value's plain text, such as
        ''' "6.5".
        ''' </summary>
        Public Function FormatSoThapPhan(ByVal Gia_tri As Double, ByVal Chu_so_lam_tron As Integer) As String
            If Chu_so_lam_tron > 0 Then
                Return Format(Gia_tri, "#0." & Left("000", Chu_so_lam_tron))
            Else
                Return Gia_tri
            End If
        End Function
        ''' <summary>
        ''' Snaps the fractional part to a half-point step by reading the value's text. For example,
        ''' 6.8 gives 7, 6.3 and 6.25 give 6.5, 6.2 gives 6, and 6.75 gives 7. Text without a "."
        ''' such as "7" comes back unchanged.
        ''' </summary>
        Public Function LamTron_25(ByVal Diem As Double) As Double
            Dim tach() As String = Nothing
            Dim PhanNguyen As Double = 0
            Dim PhanThapPhan As Double = 0
            ' The split only separates the parts when the value's text uses "." as its decimal
            ' separator; otherwise tach has one item and Diem is returned as it is.
            tach = Diem.ToString.Split(".")
            If tach.Length > 1 Then
                PhanNguyen = tach(0)
                ' Building "0." followed by the digits after the point gives the fraction without
                ' floating-point subtraction, so 6.3 yields 0.3 rather than the result of 6.3 - 6.
                PhanThapPhan = "0." & tach(1)
                ' Thresholds are checked from the top down: 0.75 and above goes up to the next
                ' whole number, 0.25 up to just under 0.75 becomes .5, and below 0.25 drops to the
                ' whole number.
                If PhanThapPhan >= 0.75 Then
                    PhanNguyen = PhanNguyen + 1
                    Return PhanNguyen
                ElseIf PhanThapPhan >= 0.25 Then
                    PhanThapPhan = 0.5
                    Return PhanNguyen + PhanThapPhan
                ElseIf PhanThapPhan < 0.25 Then
                    Return PhanNguyen
                End If
            ElseIf tach.Length = 1 Then
                Return Diem
            End If
            Return Diem
        End Function
        ''' <summary>
        ''' Rounds up to the next whole number only when the fraction is 0.95 or more, so 6.95 and
        ''' 6.97 give 7 while 6.94 comes back unchanged. Text with no "." is returned as it is.
        ''' </summary>
        Public Function LamTron_95(ByVal Diem As Double) As Double
            Dim tach() As String = Nothing
            Dim PhanNguyen As Double = 0
            Dim PhanThapPhan As Double = 0
            ' Uses the same text split as LamTron_25, and so depends on "." being the separator in
            ' the same way.
            tach = Diem.ToString.Split(".")
            If tach.Length > 1 Then
                PhanNguyen = tach(0)
                PhanThapPhan = "0." & tach(1)
                If PhanThapPhan >= 0.95 Then
                    PhanNguyen = PhanNguyen + 1
                    Return PhanNguyen
                Else
                    Return Diem
                End If
            ElseIf tach.Length = 1 Then
                Return Diem
            Else
                Return Diem
            End If
        End Function
        ''' <summary>
        ''' Reports whether the value's fraction reaches the bound, without changing the value; 6.96
        ''' gives True, and 6.9 and 7 give False. Its bound of 0.949999999 sits slightly below 0.95,
        ''' so a fraction such as 0.9499999995 is True here while LamTron_95 leaves that value as it
        ''' is.
        ''' </summary>
        Public Function Check_lamTron_95(ByVal Diem As Double) As Boolean
            Dim tach() As String = Nothing
            Dim PhanNguyen As Double = 0
            Dim PhanThapPhan As Double = 0
            tach = Diem.ToString.Split(".")
            If tach.Length > 1 Then
                PhanNguyen = tach(0)
                PhanThapPhan = "0." & tach(1)
                If PhanThapPhan >= 0.949999999 Then
                    PhanNguyen = PhanNguyen + 1
                    Return True
                Else
                    Return False
                End If
            ElseIf tach.Length = 1 Then
                Return False
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Looks up one parameter by code in the table loaded for the regulation and returns its
        ''' Gia_tri as an Object, leaving the conversion to the caller's assignment. It reuses the
        ''' table's DefaultView, so each call replaces the previous filter, and two lookups on the
        ''' same table cannot run at the same time.
        ''' </summary>
        Public Function Load_ThamSoQuyChe(ByVal dtThamso As DataTable, ByVal Ma_tham_so As String)
            Try
                ' The code is placed between single quotes in a DataView filter expression, which
                ' matches Ma_tham_so exactly.
                dtThamso.DefaultView.RowFilter = "Ma_tham_so='" & Ma_tham_so & "'"
                If dtThamso.DefaultView.Count > 0 Then
                    ' When several rows share one code, the first row in the view's order wins.
                    Return dtThamso.DefaultView.Item(0)("Gia_tri")
                End If
                ' A missing parameter yields the text "0", which becomes 0, False or "0" depending
                ' on the field it is assigned to.
                Return "0"
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds 1E-07 before Math.Round so that a value at or just below a half step goes up. 6.25
        ''' to 1 digit becomes 6.2500001 and gives 6.3 instead of the to-even 6.2. 2.675, stored as
        ''' 2.67499..., gives 2.68. For negatives the nudge moves toward zero, so -6.25 gives -6.2.
        ''' digits must be between 0 and 15.
        ''' </summary>
        Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            Return Math.Round(val + 1.0E-07, digits)
        End Function
        ''' <summary>
        ''' The regulation code, set by the ID_he constructor from Load_QuyChe and tested by
        ''' Quy_che_theo_tin_chi and Xep_loai_tot_nghiep_theo_thang_diem.
        ''' </summary>
        Public Property Quy_che() As Integer
            Get
                Return mQuy_che
            End Get
            Set(value As Integer)
                mQuy_che = value
            End Set
        End Property
        ''' <summary>
        ''' True only for codes 43, 91, 81, 241 and 41. Any other code gives False, including the
        ''' default 25 and the 0 of an unmatched training system.
        ''' </summary>
        Public ReadOnly Property Quy_che_theo_tin_chi As Boolean
            Get
                If Quy_che = 43 Or Quy_che = 91 Or Quy_che = 81 Or Quy_che = 241 Or Quy_che = 41 Then
                    Return True
                End If
                Return False
            End Get
        End Property
        ''' <summary>
        ''' The 4.5 default holds only without the ID_he constructor; otherwise the value comes from
        ''' Diem_hp_tot_nghiep_dat.
        ''' </summary>
        Public Property Diem_hp_tot_nghiep_dat() As Double
            Get
                Return mDiem_hp_tot_nghiep_dat
            End Get
            Set(value As Double)
                mDiem_hp_tot_nghiep_dat = value
            End Set
        End Property
        ''' <summary>
        ''' A Double loaded from So_lan_canh_bao, so a fractional stored value is kept as it is.
        ''' </summary>
        Public Property So_lan_canh_bao() As Double
            Get
                Return mSo_lan_canh_bao
            End Get
            Set(value As Double)
                mSo_lan_canh_bao = value
            End Set
        End Property
        Public Property Canh_bao_lien_tiep() As Integer
            Get
                Return mCanh_bao_lien_tiep
            End Get
            Set(value As Integer)
                mCanh_bao_lien_tiep = value
            End Set
        End Property
        ''' <summary>
        ''' Tinh_diem_cai_thien reads and writes this same field, so setting either property changes
        ''' both.
        ''' </summary>
        Public Property Tinh_diem_max_thi_cai_thien() As Integer
            Get
                Return mTinh_diem_max_thi_cai_thien
            End Get
            Set(value As Integer)
                mTinh_diem_max_thi_cai_thien = value
            End Set
        End Property
        ''' <summary>
        ''' Another name for Tinh_diem_max_thi_cai_thien, over the same mTinh_diem_max_thi_cai_thien
        ''' field.
        ''' </summary>
        Public Property Tinh_diem_cai_thien() As Integer
            Get
                Return mTinh_diem_max_thi_cai_thien
            End Get
            Set(value As Integer)
                mTinh_diem_max_thi_cai_thien = value
            End Set
        End Property
        Public Property Xet_no_chung_chi() As Integer
            Get
                Return mXet_no_chung_chi
            End Get
            Set(value As Integer)
                mXet_no_chung_chi = value
            End Set
        End Property
        Public Property Xet_no_giay_to() As Integer
            Get
                Return mXet_no_giay_to
            End Get
            Set(value As Integer)
                mXet_no_giay_to = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer loaded from Diem_chuyen_can; a missing parameter makes it 0.
        ''' </summary>
        Public Property Diem_chuyen_can() As Integer
            Get
                Return mDiem_chuyen_can
            End Get
            Set(value As Integer)
                mDiem_chuyen_can = value
            End Set
        End Property
        Public Property Diem_kiem_tra_dat() As Double
            Get
                Return mDiem_kiem_tra_dat
            End Get
            Set(value As Double)
                mDiem_kiem_tra_dat = value
            End Set
        End Property
        Public Property Diem_kiem_tra_dat_xethocbong() As Double
            Get
                Return mDiem_kiem_tra_dat_xethocbong
            End Get
            Set(value As Double)
                mDiem_kiem_tra_dat_xethocbong = value
            End Set
        End Property
        ''' <summary>
        ''' The backing field is Boolean, so the getter turns True into -1 and False into 0, and the
        ''' setter stores True for any non-zero value. Test this property against 0 rather than 1.
        ''' </summary>
        Public Property Khong_co_diem_khong() As Integer
            Get
                Return mKhong_co_diem_khong
            End Get
            Set(value As Integer)
                mKhong_co_diem_khong = value
            End Set
        End Property
        ''' <summary>
        ''' Starts True; the ID_he constructor replaces it with the stored value converted to
        ''' Boolean.
        ''' </summary>
        Public Property Du_diem_thanh_phan() As Boolean
            Get
                Return mDu_diem_thanh_phan
            End Get
            Set(value As Boolean)
                mDu_diem_thanh_phan = value
            End Set
        End Property
        ''' <summary>
        ''' The scholarship settings from here on are plain pass-throughs of loaded Integer or
        ''' Double parameters, each 0 when its parameter is absent.
        ''' </summary>
        Public Property ThangDiem_XetHocBong() As Integer
            Get
                Return mThangDiem_XetHocBong
            End Get
            Set(value As Integer)
                mThangDiem_XetHocBong = value
            End Set
        End Property
        Public Property Diem_RL_QD_LamTron() As Integer
            Get
                Return mDiem_RL_QD_LamTron
            End Get
            Set(value As Integer)
                mDiem_RL_QD_LamTron = value
            End Set
        End Property
        Public Property TBCMR_XetHocBong() As Integer
            Get
                Return mTBCMR_XetHocBong
            End Get
            Set(value As Integer)
                mTBCMR_XetHocBong = value
            End Set
        End Property
        Public Property DiemRenluyen_QuyDoi() As Integer
            Get
                Return mDiemRenluyen_QuyDoi
            End Get
            Set(value As Integer)
                mDiemRenluyen_QuyDoi = value
            End Set
        End Property
        Public Property TBCMH_Dat_XetHocBong() As Double
            Get
                Return mTBCMH_Dat_XetHocBong
            End Get
            Set(value As Double)
                mTBCMH_Dat_XetHocBong = value
            End Set
        End Property
        Public Property Phan_tram_diem_thanh_phan_dat() As Integer
            Get
                Return mPhan_tram_diem_thanh_phan_dat
            End Get
            Set(value As Integer)
                mPhan_tram_diem_thanh_phan_dat = value
            End Set
        End Property
        Public Property PtramHoctrinhThilai_Hatotnghiep() As Integer
            Get
                Return mPtramHoctrinhThilai_Hatotnghiep
            End Get
            Set(value As Integer)
                mPtramHoctrinhThilai_Hatotnghiep = value
            End Set
        End Property
        ''' <summary>
        ''' Rounded to a whole percentage on each read through RoundUp, so a stored 20.5 reads 21
        ''' and 20.4 reads 20.
        ''' </summary>
        Public Property Phan_tram_so_tiet_nghi() As Double
            Get
                Return RoundUp(mPhan_tram_so_tiet_nghi, 0)
            End Get
            Set(value As Double)
                mPhan_tram_so_tiet_nghi = value
            End Set
        End Property
        ''' <summary>
        ''' The -1 default reads back as -1; any other value is rounded to a whole number, as in
        ''' Phan_tram_so_tiet_nghi.
        ''' </summary>
        Public Property Phan_tram_so_tiet_nghi_thuc_hanh() As Double
            Get
                Return RoundUp(mPhan_tram_so_tiet_nghi_thuc_hanh, 0)
            End Get
            Set(value As Double)
                mPhan_tram_so_tiet_nghi_thuc_hanh = value
            End Set
        End Property
        Public Property Thieu_bai_thuc_hanh() As Integer
            Get
                Return mThieu_bai_thuc_hanh
            End Get
            Set(value As Integer)
                mThieu_bai_thuc_hanh = value
            End Set
        End Property
        Public Property Diem_hoc_phan_dat() As Double
            Get
                Return mDiem_hoc_phan_dat
            End Get
            Set(value As Double)
                mDiem_hoc_phan_dat = value
            End Set
        End Property
        ''' <summary>
        ''' Not loaded by the ID_he constructor, so it reads 4 unless set.
        ''' </summary>
        Public Property Diem_hoc_phan_thi_lai_tu_DHTBD() As Double
            Get
                Return mDiem_hoc_phan_thi_lai_tu_DHTBD
            End Get
            Set(value As Double)
                mDiem_hoc_phan_thi_lai_tu_DHTBD = value
            End Set
        End Property
        Public Property Diem_hoc_phan_dat_chung_chi() As Double
            Get
                Return mDiem_hoc_phan_dat_chung_chi
            End Get
            Set(value As Double)
                mDiem_hoc_phan_dat_chung_chi = value
            End Set
        End Property
        Public Property Diem_hoc_phan_dat_chuyen_nganh() As Double
            Get
                Return mDiem_hoc_phan_dat_chuyen_nganh
            End Get
            Set(value As Double)
                mDiem_hoc_phan_dat_chuyen_nganh = value
            End Set
        End Property
        Public Property Diem_hoc_phan_dat_xethocbong() As Double
            Get
                Return mDiem_hoc_phan_dat_xethocbong
            End Get
            Set(value As Double)
                mDiem_hoc_phan_dat_xethocbong = value
            End Set
        End Property
        Public Property Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh() As Double
            Get
                Return mDiem_hoc_phan_dat_xethocbong_mon_chuyen_nganh
            End Get
            Set(value As Double)
                mDiem_hoc_phan_dat_xethocbong_mon_chuyen_nganh = value
            End Set
        End Property
        Public Property Diem_thi_dat() As Double
            Get
                Return mDiem_thi_dat
            End Get
            Set(value As Double)
                mDiem_thi_dat = value
            End Set
        End Property
        Public Property Diem_thi_thuc_hanh_dat() As Double
            Get
                Return mDiem_thi_thuc_hanh_dat
            End Get
            Set(value As Double)
                mDiem_thi_thuc_hanh_dat = value
            End Set
        End Property
        ''' <summary>
        ''' Backed by mDiem_thi_dat_xet_hoc_bong, which the constructor fills from the
        ''' Diem_thi_dat_xethocbong parameter.
        ''' </summary>
        Public Property Diem_thi_dat_xethocbong() As Double
            Get
                Return mDiem_thi_dat_xet_hoc_bong
            End Get
            Set(value As Double)
                mDiem_thi_dat_xet_hoc_bong = value
            End Set
        End Property
        Public Property ThanhPhan_lam_tron() As Integer
            Get
                Return mThanhPhan_lam_tron
            End Get
            Set(value As Integer)
                mThanhPhan_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' Rounded to 2 decimals only when loaded; the setter keeps whatever it is given,
        ''' unrounded.
        ''' </summary>
        Public Property TBCBP_he_so() As Double
            Get
                Return mTBCBP_he_so
            End Get
            Set(value As Double)
                mTBCBP_he_so = value
            End Set
        End Property
        ''' <summary>
        ''' Like TBCBP_he_so, rounded to 2 decimals only at load; values set later are kept as
        ''' given.
        ''' </summary>
        Public Property Thi_he_so() As Double
            Get
                Return mThi_he_so
            End Get
            Set(value As Double)
                mThi_he_so = value
            End Set
        End Property
        Public Property Tinh_theo_ty_le_thanh_phan() As Integer
            Get
                Return mTinh_theo_ty_le_thanh_phan
            End Get
            Set(value As Integer)
                mTinh_theo_ty_le_thanh_phan = value
            End Set
        End Property
        Public Property Tinh_diem_chuyen_can() As Integer
            Get
                Return mTinh_diem_chuyen_can
            End Get
            Set(value As Integer)
                mTinh_diem_chuyen_can = value
            End Set
        End Property
        Public Property TBCBP_lam_tron() As Integer
            Get
                Return mTBCBP_lam_tron
            End Get
            Set(value As Integer)
                mTBCBP_lam_tron = value
            End Set
        End Property
        Public Property Diem_TBCBP_Dat() As Double
            Get
                Return mDiem_TBCBP_dat
            End Get
            Set(value As Double)
                mDiem_TBCBP_dat = value
            End Set
        End Property
        Public Property TBCHP_lam_tron() As Integer
            Get
                Return mTBCHP_lam_tron
            End Get
            Set(value As Integer)
                mTBCHP_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' Exposes mLam_tron_TBCHP, loaded from the Lam_tron_TBCHP parameter, not the
        ''' TBCHP_lam_tron digit count.
        ''' </summary>
        Public Property TBCHP_lam_tron25() As Integer
            Get
                Return mLam_tron_TBCHP
            End Get
            Set(value As Integer)
                mLam_tron_TBCHP = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer count loaded from TongSo_DVHT_coDiem_duoi5; the default 25 gives way to the
        ''' stored value, or to 0.
        ''' </summary>
        Public Property TongSo_DVHT_coDiem_duoi5() As Integer
            Get
                Return mTongSo_DVHT_coDiem_duoi5
            End Get
            Set(value As Integer)
                mTongSo_DVHT_coDiem_duoi5 = value
            End Set
        End Property
        Public Property Thi_lam_tron() As Integer
            Get
                Return mThi_lam_tron
            End Get
            Set(value As Integer)
                mThi_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' Backed by a Double, so the getter converts using VB's rounding to even: 1.5 reads 2 and
        ''' 2.5 reads 2. The setter stores whole numbers only.
        ''' </summary>
        Public Property So_lan_thi_lai() As Integer
            Get
                Return mSo_lan_thi_lai
            End Get
            Set(value As Integer)
                mSo_lan_thi_lai = value
            End Set
        End Property
        ''' <summary>
        ''' The digit count used by every TBCTL and TBCTK threshold getter. The ID_he constructor
        ''' does not load it, so it is 2 unless set.
        ''' </summary>
        Public Property TBCTL_lam_tron() As Integer
            Get
                Return mTBCTL_lam_tron
            End Get
            Set(value As Integer)
                mTBCTL_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' Setting this after construction changes DiemTBCHT_lam_tron, DiemTBCHT_lay_den and every
        ''' TBCHT threshold getter, but not TBCHT_lam_tron_thang4, which was copied once at load.
        ''' </summary>
        Public Property TBCHT_lam_tron() As Integer
            Get
                Return mTBCHT_lam_tron
            End Get
            Set(value As Integer)
                mTBCHT_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' An independent copy made in the constructor, so changing TBCHT_lam_tron later leaves it
        ''' untouched.
        ''' </summary>
        Public Property TBCHT_lam_tron_thang4() As Integer
            Get
                Return mTBCHT_lam_tron_thang4
            End Get
            Set(value As Integer)
                mTBCHT_lam_tron_thang4 = value
            End Set
        End Property
        ''' <summary>
        ''' Returned as stored and not rounded, unlike the TBCHT thresholds.
        ''' </summary>
        Public Property TBCHT_xet_tot_nghiep() As Double
            Get
                Return mTBCHT_xet_tot_nghiep
            End Get
            Set(value As Double)
                mTBCHT_xet_tot_nghiep = value
            End Set
        End Property
        ''' <summary>
        ''' The _Active flags are only stored and returned; the threshold getters beside them do not
        ''' read them.
        ''' </summary>
        Public Property NamDau_TBCTL_Active() As Boolean
            Get
                Return mNamDau_TBCTL_Active
            End Get
            Set(value As Boolean)
                mNamDau_TBCTL_Active = value
            End Set
        End Property
        Public Property NamThu2_TBCTL_Active() As Boolean
            Get
                Return mNamThu2_TBCTL_Active
            End Get
            Set(value As Boolean)
                mNamThu2_TBCTL_Active = value
            End Set
        End Property
        Public Property NamThu3_TBCTL_Active() As Boolean
            Get
                Return mNamThu3_TBCTL_Active
            End Get
            Set(value As Boolean)
                mNamThu3_TBCTL_Active = value
            End Set
        End Property
        Public Property TuNamThu4_TBCTL_Active() As Boolean
            Get
                Return mTuNamThu4_TBCTL_Active
            End Get
            Set(value As Boolean)
                mTuNamThu4_TBCTL_Active = value
            End Set
        End Property
        Public Property HaiKyLienTiep_TBCTL_Active() As Boolean
            Get
                Return mHaiKyLienTiep_TBCTL_Active
            End Get
            Set(value As Boolean)
                mHaiKyLienTiep_TBCTL_Active = value
            End Set
        End Property
        Public Property KyBatKy_TBCTL_Active() As Boolean
            Get
                Return mKyBatKy_TBCTL_Active
            End Get
            Set(value As Boolean)
                mKyBatKy_TBCTL_Active = value
            End Set
        End Property
        Public Property KyDau_TBCTL_Active() As Boolean
            Get
                Return mKyDau_TBCTL_Active
            End Get
            Set(value As Boolean)
                mKyDau_TBCTL_Active = value
            End Set
        End Property
        Public Property NamXet_TBCHT_Active() As Boolean
            Get
                Return mNamXet_TBCHT_Active
            End Get
            Set(value As Boolean)
                mNamXet_TBCHT_Active = value
            End Set
        End Property
        ''' <summary>
        ''' Each read returns the stored value rounded with TBCTL_lam_tron, while the setter stores
        ''' the raw value; with 1 digit, a stored 1.25 reads 1.3.
        ''' </summary>
        Public Property NamDau_TBCTL() As Double
            Get
                Return RoundUp(mNamDau_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mNamDau_TBCTL = value
            End Set
        End Property
        Public Property NamThu2_TBCTL() As Double
            Get
                Return RoundUp(mNamThu2_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mNamThu2_TBCTL = value
            End Set
        End Property
        Public Property NamThu3_TBCTL() As Double
            Get
                Return RoundUp(mNamThu3_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mNamThu3_TBCTL = value
            End Set
        End Property
        Public Property TuNamThu4_TBCTL() As Double
            Get
                Return RoundUp(mTuNamThu4_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuNamThu4_TBCTL = value
            End Set
        End Property
        ''' <summary>
        ''' The per-term TBCTK thresholds also round with TBCTL_lam_tron, not with TBCHT_lam_tron;
        ''' the -1 default reads back unchanged.
        ''' </summary>
        Public Property TuKyThu2_TBCTK() As Double
            Get
                Return RoundUp(mTuKyThu2_TBCTK, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuKyThu2_TBCTK = value
            End Set
        End Property
        Public Property TuKyThu3_TBCTK() As Double
            Get
                Return RoundUp(mTuKyThu3_TBCTK, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuKyThu3_TBCTK = value
            End Set
        End Property
        Public Property TuKyThu4_TBCTK() As Double
            Get
                Return RoundUp(mTuKyThu4_TBCTK, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuKyThu4_TBCTK = value
            End Set
        End Property
        Public Property TuKyThu5_TBCTK() As Double
            Get
                Return RoundUp(mTuKyThu5_TBCTK, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuKyThu5_TBCTK = value
            End Set
        End Property
        Public Property TuKyThu6_TBCTK() As Double
            Get
                Return RoundUp(mTuKyThu6_TBCTK, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mTuKyThu6_TBCTK = value
            End Set
        End Property
        Public Property HaiKyLienTiep_TBCTL() As Double
            Get
                Return RoundUp(mHaiKyLienTiep_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mHaiKyLienTiep_TBCTL = value
            End Set
        End Property
        Public Property KyBatKy_TBCTL() As Double
            Get
                Return RoundUp(mKyBatKy_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mKyBatKy_TBCTL = value
            End Set
        End Property
        Public Property KyDau_TBCTL() As Double
            Get
                Return RoundUp(mKyDau_TBCTL, TBCTL_lam_tron)
            End Get
            Set(value As Double)
                mKyDau_TBCTL = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the TBCTL thresholds, this one rounds with TBCHT_lam_tron.
        ''' </summary>
        Public Property NamXet_TBCHT() As Double
            Get
                Return RoundUp(mNamXet_TBCHT, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mNamXet_TBCHT = value
            End Set
        End Property
        ''' <summary>
        ''' Returned as stored; the 24 default gives way to the loaded value, or to 0.
        ''' </summary>
        Public Property Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon() As Double
            Get
                Return mTong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon
            End Get
            Set(value As Double)
                mTong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon = value
            End Set
        End Property
        ''' <summary>
        ''' A Double property over an Integer field, so the setter rounds to even: 12.5 stores 12
        ''' and 13.5 stores 14. The getter always returns a whole number.
        ''' </summary>
        Public Property Phan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk() As Double
            Get
                Return mPhan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk
            End Get
            Set(value As Double)
                mPhan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk = value
            End Set
        End Property
        Public Property MucXuLy_KyLuat_HaLoaiTotNghiep_Active() As Boolean
            Get
                Return mMucXuLy_KyLuat_HaLoaiTotNghiep_Active
            End Get
            Set(value As Boolean)
                mMucXuLy_KyLuat_HaLoaiTotNghiep_Active = value
            End Set
        End Property
        Public Property PhanTram_TinChi_Thilai_hatotnghiep_Active() As Boolean
            Get
                Return mPhanTram_TinChi_Thilai_hatotnghiep_Active
            End Get
            Set(value As Boolean)
                mPhanTram_TinChi_Thilai_hatotnghiep_Active = value
            End Set
        End Property
        ''' <summary>
        ''' Loaded from MucXuLy_KyLuat_HaLoaiTotNghiep; 0 when the parameter is absent.
        ''' </summary>
        Public Property MucXuLy_KyLuat_HaLoaiTotNghiep() As Integer
            Get
                Return mMucXuLy_KyLuat_HaLoaiTotNghiep
            End Get
            Set(value As Integer)
                mMucXuLy_KyLuat_HaLoaiTotNghiep = value
            End Set
        End Property
        ''' <summary>
        ''' Not loaded by the constructor, so it keeps 5 unless set. It is separate from
        ''' PtramHoctrinhThilai_Hatotnghiep, which is loaded.
        ''' </summary>
        Public Property PhanTram_TinChi_Thilai_hatotnghiep() As Integer
            Get
                Return mPhanTram_TinChi_Thilai_hatotnghiep
            End Get
            Set(value As Integer)
                mPhanTram_TinChi_Thilai_hatotnghiep = value
            End Set
        End Property
        Public Property Xet_theo_nam() As Integer
            Get
                Return mXet_theo_nam
            End Get
            Set(value As Integer)
                mXet_theo_nam = value
            End Set
        End Property
        ''' <summary>
        ''' Rounded on read with TBCHT_lam_tron, like the other TBCHT thresholds; the owed-units
        ''' count after it is returned unrounded.
        ''' </summary>
        Public Property Hoc_tiep_TBCHT_nam() As Double
            Get
                Return RoundUp(mHoc_tiep_TBCHT_nam, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mHoc_tiep_TBCHT_nam = value
            End Set
        End Property
        Public Property Hoc_tiep_so_hoc_trinh_no() As Double
            Get
                Return mHoc_tiep_so_hoc_trinh_no
            End Get
            Set(value As Double)
                mHoc_tiep_so_hoc_trinh_no = value
            End Set
        End Property
        ''' <summary>
        ''' The constructor does not load this one, so it reads 0 unless set; its Thoi_hoc
        ''' counterpart is loaded.
        ''' </summary>
        Public Property Ngung_hoc_ren_luyen_nam() As Double
            Get
                Return mNgung_hoc_ren_luyen_nam
            End Get
            Set(value As Double)
                mNgung_hoc_ren_luyen_nam = value
            End Set
        End Property
        ''' <summary>
        ''' Every Thoi_hoc_TBCHT threshold from here rounds on read with TBCHT_lam_tron; with 1
        ''' digit, a stored 1.45 reads 1.5.
        ''' </summary>
        Public Property Thoi_hoc_TBCHT_nam1() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT_nam1, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT_nam1 = value
            End Set
        End Property
        Public Property Thoi_hoc_TBCHT_2nam_dau() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT_2nam_dau, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT_2nam_dau = value
            End Set
        End Property
        Public Property Thoi_hoc_TBCHT_3nam_dau() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT_3nam_dau, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT_3nam_dau = value
            End Set
        End Property
        Public Property Thoi_hoc_TBCHT_4nam_dau() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT_4nam_dau, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT_4nam_dau = value
            End Set
        End Property
        ''' <summary>
        ''' Returned as stored, with no rounding.
        ''' </summary>
        Public Property Het_thoi_gian_hoc() As Double
            Get
                Return mHet_thoi_gian_hoc
            End Get
            Set(value As Double)
                mHet_thoi_gian_hoc = value
            End Set
        End Property
        Public Property Thoi_hoc_ren_luyen_nam() As Double
            Get
                Return mThoi_hoc_ren_luyen_nam
            End Get
            Set(value As Double)
                mThoi_hoc_ren_luyen_nam = value
            End Set
        End Property
        Public Property Thoi_hoc_TBCHT() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT = value
            End Set
        End Property
        Public Property Thoi_hoc_TBCHT_toan_khoa() As Double
            Get
                Return RoundUp(mThoi_hoc_TBCHT_toan_khoa, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mThoi_hoc_TBCHT_toan_khoa = value
            End Set
        End Property
        ''' <summary>
        ''' The Ngung_hoc TBCHT bounds round with TBCHT_lam_tron on read, so both ends of each Tu
        ''' and Den pair carry the same digit count.
        ''' </summary>
        Public Property Ngung_hoc_TBCHT_Nam_Tu() As Double
            Get
                Return RoundUp(mNgung_hoc_TBCHT_Nam_Tu, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mNgung_hoc_TBCHT_Nam_Tu = value
            End Set
        End Property
        Public Property Ngung_hoc_TBCHT_Nam_Den() As Double
            Get
                Return RoundUp(mNgung_hoc_TBCHT_Nam_Den, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mNgung_hoc_TBCHT_Nam_Den = value
            End Set
        End Property
        Public Property Ngung_hoc_TBCHT_Tich_luy_Tu() As Double
            Get
                Return RoundUp(mNgung_hoc_TBCHT_Tich_luy_Tu, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mNgung_hoc_TBCHT_Tich_luy_Tu = value
            End Set
        End Property
        Public Property Ngung_hoc_TBCHT_Tich_luy_Den() As Double
            Get
                Return RoundUp(mNgung_hoc_TBCHT_Tich_luy_Den, TBCHT_lam_tron)
            End Get
            Set(value As Double)
                mNgung_hoc_TBCHT_Tich_luy_Den = value
            End Set
        End Property
        Public Property Ngung_hoc_hoc_phan_no() As Double
            Get
                Return mNgung_hoc_hoc_phan_no
            End Get
            Set(value As Double)
                mNgung_hoc_hoc_phan_no = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer percentage; a missing parameter gives 0.
        ''' </summary>
        Public Property Phan_tram_sv_kha() As Integer
            Get
                Return mPhan_tram_sv_kha
            End Get
            Set(value As Integer)
                mPhan_tram_sv_kha = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer switch loaded from Co_ca_nhan_gioi; its default 1 applies only without the
        ''' ID_he constructor.
        ''' </summary>
        Public Property Co_ca_nhan_gioi() As Integer
            Get
                Return mCo_ca_nhan_gioi
            End Get
            Set(value As Integer)
                mCo_ca_nhan_gioi = value
            End Set
        End Property
        Public Property Co_ca_nhan_xuat_sac() As Integer
            Get
                Return mCo_ca_nhan_xuat_sac
            End Get
            Set(value As Integer)
                mCo_ca_nhan_xuat_sac = value
            End Set
        End Property
        Public Property Phan_tram_sv_gioi() As Integer
            Get
                Return mPhan_tram_sv_gioi
            End Get
            Set(value As Integer)
                mPhan_tram_sv_gioi = value
            End Set
        End Property
        Public Property Khong_sv_ht_rl_kem_kyluat() As Integer
            Get
                Return mKhong_sv_ht_rl_kem_kyluat
            End Get
            Set(value As Integer)
                mKhong_sv_ht_rl_kem_kyluat = value
            End Set
        End Property
        Public Property Phantram_Hoctrinh_HocLai_Hatotnghiep() As Integer
            Get
                Return mPhantram_Hoctrinh_HocLai_Hatotnghiep
            End Get
            Set(value As Integer)
                mPhantram_Hoctrinh_HocLai_Hatotnghiep = value
            End Set
        End Property
        Public Property SoMon_ThiLai_HocLai_Hatotnghiep() As Integer
            Get
                Return mSoMon_ThiLai_HocLai_Hatotnghiep
            End Get
            Set(value As Integer)
                mSoMon_ThiLai_HocLai_Hatotnghiep = value
            End Set
        End Property
        ''' <summary>
        ''' Forces 1 for any regulation code other than 43, 81 and 91, including 41 and 241, which
        ''' Quy_che_theo_tin_chi still counts as credit-based. The stored value matters only for
        ''' those three codes.
        ''' </summary>
        Public Property Xep_loai_tot_nghiep_theo_thang_diem() As Integer
            Get
                ' And evaluates all three comparisons; with Integer operands the result is the
                ' same as with AndAlso.
                If Quy_che <> 43 And Quy_che <> 81 And Quy_che <> 91 Then Return 1
                Return mXep_loai_tot_nghiep_theo_thang_diem
            End Get
            Set(value As Integer)
                mXep_loai_tot_nghiep_theo_thang_diem = value
            End Set
        End Property
        Public Property Xet_canh_bao_va_xep_hang_theo_thang_diem() As Integer
            Get
                Return mXet_canh_bao_va_xep_hang_theo_thang_diem
            End Get
            Set(value As Integer)
                mXet_canh_bao_va_xep_hang_theo_thang_diem = value
            End Set
        End Property
        Public Property Tinh_TBC_diem_thi_LT_TH() As Integer
            Get
                Return mTinh_TBC_diem_thi_LT_TH
            End Get
            Set(value As Integer)
                mTinh_TBC_diem_thi_LT_TH = value
            End Set
        End Property
        Public Property Kiem_tra_diem_thi_duoi5() As Integer
            Get
                Return mKiem_tra_diem_thi_duoi5
            End Get
            Set(value As Integer)
                mKiem_tra_diem_thi_duoi5 = value
            End Set
        End Property
        Public Property Uu_tien_diem_hoc_tap() As Integer
            Get
                Return mUu_tien_diem_hoc_tap
            End Get
            Set(value As Integer)
                mUu_tien_diem_hoc_tap = value
            End Set
        End Property
        Public Property Muc_xu_ly_ky_luat() As Integer
            Get
                Return mMuc_xu_ly_ky_luat
            End Get
            Set(value As Integer)
                mMuc_xu_ly_ky_luat = value
            End Set
        End Property
        Public Property TBCRL_lam_tron() As Integer
            Get
                Return mTBCRL_lam_tron
            End Get
            Set(value As Integer)
                mTBCRL_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' The graduation digit counts, all loaded as Integers and 0 when their parameter is
        ''' absent.
        ''' </summary>
        Public Property TBCHP_tot_nghiep_lam_tron() As Integer
            Get
                Return mTBCHP_tot_nghiep_lam_tron
            End Get
            Set(value As Integer)
                mTBCHP_tot_nghiep_lam_tron = value
            End Set
        End Property
        Public Property TBCHT_tot_nghiep_lam_tron() As Integer
            Get
                Return mTBCHT_tot_nghiep_lam_tron
            End Get
            Set(value As Integer)
                mTBCHT_tot_nghiep_lam_tron = value
            End Set
        End Property
        Public Property TBCHT_mon_tot_nghiep_lam_tron() As Integer
            Get
                Return mTBCHT_mon_tot_nghiep_lam_tron
            End Get
            Set(value As Integer)
                mTBCHT_mon_tot_nghiep_lam_tron = value
            End Set
        End Property
        ''' <summary>
        ''' Never 0 after the ID_he constructor, because of the lift to 1 there; the setter itself
        ''' does accept 0.
        ''' </summary>
        Public Property Thoa_man_so_dieu_kien() As Integer
            Get
                Return mThoa_man_so_dieu_kien
            End Get
            Set(value As Integer)
                mThoa_man_so_dieu_kien = value
            End Set
        End Property
        ''' <summary>
        ''' Holds the parameter's text, which is "0" by default and when the parameter is absent.
        ''' </summary>
        Public Property Khong_in_mon_chung_chi_bang_diem_tot_nghiep() As String
            Get
                Return mKhong_in_mon_chung_chi_bang_diem_tot_nghiep
            End Get
            Set(value As String)
                mKhong_in_mon_chung_chi_bang_diem_tot_nghiep = value
            End Set
        End Property
        Public Property Tach_mon_tot_nghiep_rieng() As Integer
            Get
                Return mTach_mon_tot_nghiep_rieng
            End Get
            Set(value As Integer)
                mTach_mon_tot_nghiep_rieng = value
            End Set
        End Property
        ''' <summary>
        ''' True only when the parameter's text was exactly "1"; a caller may set it directly
        ''' afterwards.
        ''' </summary>
        Public Property Khong_tinh_diem_ky3() As Boolean
            Get
                Return mKhong_tinh_diem_ky3
            End Get
            Set(value As Boolean)
                mKhong_tinh_diem_ky3 = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer loaded from Khong_tinh_diem_thanh_phan_rong; 0 when the parameter is absent.
        ''' </summary>
        Public Property Khong_tinh_diem_thanh_phan_rong() As Integer
            Get
                Return mKhong_tinh_diem_thanh_phan_rong
            End Get
            Set(value As Integer)
                mKhong_tinh_diem_thanh_phan_rong = value
            End Set
        End Property
        ''' <summary>
        ''' Filled from the training system lookup, not from the parameter table; "" when that
        ''' lookup returned no row.
        ''' </summary>
        Public Property Bac_dao_tao As String
            Get
                Return mBac_dao_tao
            End Get
            Set(value As String)
                mBac_dao_tao = value
            End Set
        End Property
        ''' <summary>
        ''' A text switch that holds "0" when its parameter is missing, so compare it as text.
        ''' </summary>
        Public Property Tinh_theo_he_so_ky As String
            Get
                Return mTinh_theo_he_so_ky
            End Get
            Set(value As String)
                mTinh_theo_he_so_ky = value
            End Set
        End Property
        Public Property Lam_tron_TBCBP_khi_tinh_diem_TBCHP() As String
            Get
                Return mLam_tron_TBCBP_khi_tinh_diem_TBCHP
            End Get
            Set(value As String)
                mLam_tron_TBCBP_khi_tinh_diem_TBCHP = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer switch loaded from Diem_thi_liet; 0 when the parameter is absent.
        ''' </summary>
        Public Property Diem_thi_liet() As Integer
            Get
                Return mDiem_thi_liet
            End Get
            Set(value As Integer)
                mDiem_thi_liet = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer percentage loaded from Tong_so_phan_tram_mon_no_trong_ky; 0 when the
        ''' parameter is absent.
        ''' </summary>
        Public Property Tong_so_phan_tram_mon_no_trong_ky() As Integer
            Get
                Return mTong_so_phan_tram_mon_no_trong_ky
            End Get
            Set(value As Integer)
                mTong_so_phan_tram_mon_no_trong_ky = value
            End Set
        End Property
        ''' <summary>
        ''' An Integer switch. The three no0N counts after it start at 3, 4 and 5, but load as 0
        ''' when their parameters are missing.
        ''' </summary>
        Public Property Ha_bac_tot_nghiep_mon_tot_nghiep() As Integer
            Get
                Return mHa_bac_tot_nghiep_mon_tot_nghiep
            End Get
            Set(value As Integer)
                mHa_bac_tot_nghiep_mon_tot_nghiep = value
            End Set
        End Property
        Public Property Ha_bac_tot_nghiep_no01_mon_tot_nghiep() As Integer
            Get
                Return mHa_bac_tot_nghiep_no01_mon_tot_nghiep
            End Get
            Set(value As Integer)
                mHa_bac_tot_nghiep_no01_mon_tot_nghiep = value
            End Set
        End Property
        Public Property Ha_bac_tot_nghiep_no02_mon_tot_nghiep() As Integer
            Get
                Return mHa_bac_tot_nghiep_no02_mon_tot_nghiep
            End Get
            Set(value As Integer)
                mHa_bac_tot_nghiep_no02_mon_tot_nghiep = value
            End Set
        End Property
        Public Property Ha_bac_tot_nghiep_no03_mon_tot_nghiep() As Integer
            Get
                Return mHa_bac_tot_nghiep_no03_mon_tot_nghiep
            End Get
            Set(value As Integer)
                mHa_bac_tot_nghiep_no03_mon_tot_nghiep = value
            End Set
        End Property
    End Class
End Namespace
