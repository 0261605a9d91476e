' Two groups of values nested in DiemHocVu, DoAnKhoaLuan and ThiTotNghiep, are held as plain
' property bags. Each property reads or writes one m-prefixed field of the same name, and neither
' class computes anything. Callers set values and later read them back, so there is no required
' call order beyond construction. Several ThiTotNghiep properties expose a different type from the
' field behind them, so their values pass through Visual Basic implicit conversions on every get
' and set.
Namespace Business
Partial Public Class DiemHocVu
    Partial Public Class DoAnKhoaLuan
        Public Property Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan() As Double
            Get
                Return mTong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan
            End Get
            Set(ByVal value As Double)
                mTong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Phan_tram_hoc_phan_chua_dat_do_an_khoa_luan() As Double
            Get
                Return mPhan_tram_hoc_phan_chua_dat_do_an_khoa_luan
            End Get
            Set(ByVal value As Double)
                mPhan_tram_hoc_phan_chua_dat_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Khong_no_hoc_phan_do_an_khoa_luan() As Boolean
            Get
                Return mKhong_no_hoc_phan_do_an_khoa_luan
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_hoc_phan_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Khong_no_hoc_phi_do_an_khoa_luan() As Boolean
            Get
                Return mKhong_no_hoc_phi_do_an_khoa_luan
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_hoc_phi_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Khong_no_giay_to_do_an_khoa_luan() As Boolean
            Get
                Return mKhong_no_giay_to_do_an_khoa_luan
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_giay_to_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Khong_tinh_NoHP_khong_tinhTBC_do_an_khoa_luan() As Boolean
            Get
                Return mKhong_tinh_NoHP_khong_tinhTBC_do_an_khoa_luan
            End Get
            Set(ByVal value As Boolean)
                mKhong_tinh_NoHP_khong_tinhTBC_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Khong_no_khac_do_an_khoa_luan() As Boolean
            Get
                Return mKhong_no_khac_do_an_khoa_luan
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_khac_do_an_khoa_luan = value
            End Set
        End Property

        Public Property Diem_ren_luyen_toan_khoa() As Double
            Get
                Return mDiem_ren_luyen_toan_khoa
            End Get
            Set(ByVal value As Double)
                mDiem_ren_luyen_toan_khoa = value
            End Set
        End Property

        Public Property Muc_ky_luat_do_an_khoa_luan() As Integer
            Get
                Return mMuc_ky_luat_do_an_khoa_luan
            End Get
            Set(ByVal value As Integer)
                mMuc_ky_luat_do_an_khoa_luan = value
            End Set
        End Property

        ''' <summary>
        ''' This is an Integer, unlike the Double Phan_tram_hoc_phan_chua_dat_do_an_khoa_luan, so a
        ''' fractional value assigned here is rounded by implicit conversion before the setter runs;
        ''' for example, 33.5 becomes 34.
        ''' </summary>
        Public Property Phan_tram_sv_lam_do_an() As Integer
            Get
                Return mPhan_tram_sv_lam_do_an
            End Get
            Set(ByVal value As Integer)
                mPhan_tram_sv_lam_do_an = value
            End Set
        End Property

        Public Property Tinh_theo_sosv_du_dieu_kien() As Integer
            Get
                Return mTinh_theo_sosv_du_dieu_kien
            End Get
            Set(ByVal value As Integer)
                mTinh_theo_sosv_du_dieu_kien = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Unlike DoAnKhoaLuan, each backing field is declared directly above its property. The two
    ''' TBCHT values are separate fields, so nothing keeps them consistent with each other.
    ''' </summary>
    Public Class ThiTotNghiep

        ''' <summary>
        ''' The flag is set explicitly to False, which is also the Boolean default; read through its
        ''' Double property it comes back as 0.
        ''' </summary>
        Public Sub New()
            mKhong_vuot_thoi_gian_hoc_thi_tot_nghiep = False
        End Sub
        Private mTBCHT10_thi_tot_nghiep As Double
        Public Property TBCHT10_thi_tot_nghiep() As Double
            Get
                Return mTBCHT10_thi_tot_nghiep
            End Get
            Set(ByVal value As Double)
                mTBCHT10_thi_tot_nghiep = value
            End Set
        End Property

        Private mTBCHT4_thi_tot_nghiep As Double
        Public Property TBCHT4_thi_tot_nghiep() As Double
            Get
                Return mTBCHT4_thi_tot_nghiep
            End Get
            Set(ByVal value As Double)
                mTBCHT4_thi_tot_nghiep = value
            End Set
        End Property

        Private mKhong_no_hoc_phan_thi_tot_nghiep As Boolean
        Public Property Khong_no_hoc_phan_thi_tot_nghiep() As Boolean
            Get
                Return mKhong_no_hoc_phan_thi_tot_nghiep
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_hoc_phan_thi_tot_nghiep = value
            End Set
        End Property
        Private mKhong_no_hoc_phi_thi_tot_nghiep As Boolean
        Public Property Khong_no_hoc_phi_thi_tot_nghiep() As Boolean
            Get
                Return mKhong_no_hoc_phi_thi_tot_nghiep
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_hoc_phi_thi_tot_nghiep = value
            End Set
        End Property

        Private mKhong_no_giay_to_thi_tot_nghiep As Boolean
        Public Property Khong_no_giay_to_thi_tot_nghiep() As Boolean
            Get
                Return mKhong_no_giay_to_thi_tot_nghiep
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_giay_to_thi_tot_nghiep = value
            End Set
        End Property
        Private mKhong_no_khac_thi_tot_nghiep As Boolean
        Public Property Khong_no_khac_thi_tot_nghiep() As Boolean
            Get
                Return mKhong_no_khac_thi_tot_nghiep
            End Get
            Set(ByVal value As Boolean)
                mKhong_no_khac_thi_tot_nghiep = value
            End Set
        End Property

        Private mKhong_tinh_NoHP_khong_tinhTBC_thi_tot_nghiep As Boolean
        Public Property Khong_tinh_NoHP_khong_tinhTBC_thi_tot_nghiep() As Boolean
            Get
                Return mKhong_tinh_NoHP_khong_tinhTBC_thi_tot_nghiep
            End Get
            Set(ByVal value As Boolean)
                mKhong_tinh_NoHP_khong_tinhTBC_thi_tot_nghiep = value
            End Set
        End Property


        Private mMuc_ky_luat_thi_tot_nghiep As Integer
        Public Property Muc_ky_luat_thi_tot_nghiep() As Integer
            Get
                Return mMuc_ky_luat_thi_tot_nghiep
            End Get
            Set(ByVal value As Integer)
                mMuc_ky_luat_thi_tot_nghiep = value
            End Set
        End Property


        ''' <summary>
        ''' The Double passed in is stored in an Integer field, so Visual Basic rounds it to the
        ''' nearest whole number with ties going to the even one: 12.5 is stored as 12, 13.5 as 14
        ''' and 12.4 as 12. Reading it back therefore always yields a whole number, and a value
        ''' outside the Integer range throws OverflowException.
        ''' </summary>
        Private mTong_so_tin_chi_duoc_no_thi_tot_nghiep As Integer
        Public Property Tong_so_tin_chi_duoc_no_thi_tot_nghiep() As Double
            Get
                Return mTong_so_tin_chi_duoc_no_thi_tot_nghiep
            End Get
            Set(ByVal value As Double)
                mTong_so_tin_chi_duoc_no_thi_tot_nghiep = value
            End Set
        End Property


        ''' <summary>
        ''' The same Double-to-Integer rounding applies here, so for example 7.5 is read back as 8
        ''' and 6.5 as 6.
        ''' </summary>
        Private mTong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep As Integer
        Public Property Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep() As Double
            Get
                Return mTong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep
            End Get
            Set(ByVal value As Double)
                mTong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep = value
            End Set
        End Property

        ''' <summary>
        ''' A Boolean field sits behind a Double property. The getter yields -1 for True and 0 for
        ''' False, and the setter stores True for any nonzero value, so setting 0.5 and reading it
        ''' back gives -1, while only an exact 0 reads back as 0.
        ''' </summary>
        Private mKhong_vuot_thoi_gian_hoc_thi_tot_nghiep As Boolean
        Public Property Khong_vuot_thoi_gian_hoc_thi_tot_nghiep() As Double
            Get
                Return mKhong_vuot_thoi_gian_hoc_thi_tot_nghiep
            End Get
            Set(ByVal value As Double)
                mKhong_vuot_thoi_gian_hoc_thi_tot_nghiep = value
            End Set
        End Property
    End Class
End Class
End Namespace
