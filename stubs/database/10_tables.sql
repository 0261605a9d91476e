-- MariaDB stand-in for the product's SQL Server database (not part of the product): every table,
-- created once, with the names and columns the code spells. Procedures live in 20_*.sql.

-- Faculties (Khoa_DAL; svLop, teacher screens and DanhMuc join to it)
CREATE TABLE svKhoa (
    ID_khoa INT AUTO_INCREMENT PRIMARY KEY,
    Ma_khoa VARCHAR(20) NOT NULL,
    Ten_khoa VARCHAR(200) NOT NULL,
    Ten_khoa_en VARCHAR(200) NULL
);

-- Staff records (HoSoChinh_DAL, entity HoSoChinh; every hr* table joins to it by ID_can_bo)
CREATE TABLE hrHoSoChinh (
    ID_can_bo INT AUTO_INCREMENT PRIMARY KEY,
    ID_phong_ban INT NULL,
    ID_trang_thai_lam_viec INT NULL,
    url_anh VARCHAR(500) NULL,
    Ma_can_bo VARCHAR(50) NOT NULL,
    Ho_ten VARCHAR(200) NOT NULL,
    ID_gioi_tinh INT NULL,
    Ten_goi_khac VARCHAR(200) NULL,
    Bi_danh VARCHAR(200) NULL,
    Ngay_sinh DATETIME NULL,
    Dia_chi_noi_sinh VARCHAR(500) NULL,
    ID_tinh_noi_sinh INT NULL,
    ID_huyen_noi_sinh INT NULL,
    Dia_chi_que_quan VARCHAR(500) NULL,
    ID_tinh_que_quan INT NULL,
    ID_huyen_que_quan INT NULL,
    Dia_chi_thuong_tru VARCHAR(500) NULL,
    ID_tinh_thuong_tru INT NULL,
    ID_huyen_thuong_tru INT NULL,
    Dia_chi_noi_o VARCHAR(500) NULL,
    ID_tinh_noi_o INT NULL,
    ID_huyen_noi_o INT NULL,
    ID_ton_giao INT NULL,
    ID_dan_toc INT NULL,
    ID_quoc_tich INT NULL,
    ID_tinh_trang_hon_nhan INT NULL,
    ID_thanh_phan_gia_dinh INT NULL,
    ID_thanh_phan_ban_than INT NULL,
    So_CMND VARCHAR(50) NULL,
    Ngay_cap_CMND DATETIME NULL,
    Noi_cap_CMND VARCHAR(200) NULL,
    Dien_thoai_di_dong VARCHAR(50) NULL,
    Dien_thoai_nha_rieng VARCHAR(50) NULL,
    Dien_thoai_co_quan VARCHAR(50) NULL,
    Email VARCHAR(200) NULL,
    So_tai_khoan_ngan_hang VARCHAR(50) NULL,
    Ten_ngan_hang VARCHAR(200) NULL,
    Chi_nhanh_ngan_hang VARCHAR(200) NULL,
    So_so_BHXH VARCHAR(50) NULL,
    Noi_cap_so_BHXH VARCHAR(200) NULL,
    Ngay_cap_so_BHXH DATETIME NULL,
    Co_so_BHXH_khong BOOLEAN NULL,
    Ngay_tham_gia_BHXH DATETIME NULL,
    Tham_gia_BHXH BOOLEAN NULL,
    Ghi_chu_BHXH VARCHAR(500) NULL,
    Ma_so_tcn VARCHAR(50) NULL,
    Ngay_cap_tcn DATETIME NULL,
    Don_vi_quan_ly_tcn VARCHAR(200) NULL,
    Ke_khai_tai_san BOOLEAN NULL,
    Ghi_chu_ke_khai_tai_san VARCHAR(500) NULL,
    UserName VARCHAR(100) NULL,
    PassWord VARCHAR(200) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);

-- Training systems, majors, specialisations, classes and students (Lop_DAL, ChuyenNganh_DAL, DanhMuc_DAL,
-- admissions transfer; the mark and statistics procedures join to them)
CREATE TABLE svHe (
    ID_he INT AUTO_INCREMENT PRIMARY KEY,
    Ma_he VARCHAR(20) NOT NULL,
    Ten_he VARCHAR(200) NOT NULL,
    Ten_he_en VARCHAR(200) NULL,
    Quy_che INT NULL,
    Ten_bac_dao_tao VARCHAR(200) NULL
);
CREATE TABLE svNganh (
    ID_nganh INT AUTO_INCREMENT PRIMARY KEY,
    Ma_nganh VARCHAR(20) NOT NULL,
    Ten_nganh VARCHAR(200) NOT NULL,
    Ten_nganh_en VARCHAR(200) NULL,
    ID_khoa INT NULL
);
CREATE TABLE svChuyenNganh (
    ID_chuyen_nganh INT AUTO_INCREMENT PRIMARY KEY,
    Ma_chuyen_nganh VARCHAR(20) NOT NULL,
    Chuyen_nganh VARCHAR(200) NOT NULL,
    ID_nganh INT NOT NULL,
    Chuyen_nganh_en VARCHAR(200) NULL
);
CREATE TABLE svLop (
    ID_lop INT AUTO_INCREMENT PRIMARY KEY,
    Ten_lop VARCHAR(100) NOT NULL,
    ID_he INT NOT NULL,
    ID_khoa INT NOT NULL,
    ID_chuyen_nganh INT NOT NULL,
    Khoa_hoc INT NOT NULL,
    Nien_khoa VARCHAR(50) NULL,
    ID_dt INT NOT NULL DEFAULT 0,
    So_sv INT NOT NULL DEFAULT 0,
    Ra_truong BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE svHoSoSinhVien (
    ID_sv INT AUTO_INCREMENT PRIMARY KEY,
    Ma_sv VARCHAR(20) NOT NULL,
    SBD VARCHAR(20) NULL,
    Ho_ten VARCHAR(100) NOT NULL,
    Ngay_sinh DATETIME NULL,
    ID_gioi_tinh INT NULL,
    ID_tinh_ns INT NULL,
    Noi_sinh VARCHAR(200) NULL,
    Que_quan VARCHAR(200) NULL,
    ID_dan_toc INT NULL,
    Ton_giao VARCHAR(100) NULL,
    ID_quoc_tich INT NULL,
    ID_doi_tuong_TS INT NULL,
    ID_khu_vuc_tuyen_sinh INT NULL,
    Dia_chi_tt VARCHAR(300) NULL,
    Xa_phuong_tt VARCHAR(100) NULL,
    ID_huyen_tt INT NULL,
    ID_tinh_tt INT NULL,
    CMND VARCHAR(20) NULL,
    Ngay_cap_CMND DATETIME NULL,
    ID_noi_cap_CMND INT NULL,
    Dienthoai_canhan VARCHAR(50) NULL,
    Email VARCHAR(100) NULL,
    Dia_chi_bao_tin VARCHAR(300) NULL,
    Ho_ten_cha VARCHAR(100) NULL,
    Nghe_nghiep_cha VARCHAR(100) NULL,
    Ho_ten_me VARCHAR(100) NULL,
    Nghe_nghiep_me VARCHAR(100) NULL,
    Nam_nhap_hoc INT NULL,
    Ngay_nhap_hoc DATETIME NULL,
    ID_ho_so INT NULL,
    Mat_khau VARCHAR(100) NULL,
    ID_thanh_phan_xuat_than INT NULL,
    ID_nhom_doi_tuong INT NULL
);
-- Class lists: which class each student is in
CREATE TABLE svDanhSach (
    ID_sv INT NOT NULL,
    ID_lop INT NOT NULL,
    Active BOOLEAN NOT NULL DEFAULT 1,
    Da_tot_nghiep BOOLEAN NOT NULL DEFAULT 0,
    Ngay_vao_lop DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_lop)
);

-- Marks (DiemMonHoc_DAL, Diem_DAL): one svDiem per student, course and training programme, with
-- its fragments in the child tables below.
CREATE TABLE svDiem (
    ID_diem INT AUTO_INCREMENT PRIMARY KEY,
    ID_dv VARCHAR(10) NULL,
    ID_sv INT NOT NULL,
    ID_mon INT NOT NULL,
    ID_dt INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Diem_thuong_mon DOUBLE NULL,
    Locked INT NOT NULL DEFAULT 0,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemDanh (
    ID_diem_danh INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_hoc_dd INT NOT NULL DEFAULT 1,
    Hoc_ky_dd INT NULL,
    Nam_hoc_dd VARCHAR(10) NULL,
    So_tiet_nghi INT NOT NULL DEFAULT 0,
    So_tiet_nghi_TH INT NOT NULL DEFAULT 0,
    Hash_code VARCHAR(100) NULL,
    Locked_dd INT NOT NULL DEFAULT 0,
    Ghi_chu VARCHAR(500) NULL,
    Thieu_bai_thuc_hanh TINYINT NULL,
    Khong_thi_lan BOOLEAN NULL,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemThanhPhan (
    ID_diem_tp INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    ID_thanh_phan INT NOT NULL,
    Lan_kiem_tra INT NOT NULL DEFAULT 1,
    Lan_hoc_TP INT NOT NULL DEFAULT 1,
    Hoc_ky_TP INT NULL,
    Nam_hoc_TP VARCHAR(10) NULL,
    Diem DOUBLE NULL,
    Ly_do VARCHAR(500) NULL,
    Ty_le DOUBLE NULL,
    Nhom_thanh_phan INT NULL,
    Ty_le_nhom DOUBLE NULL,
    Hash_code VARCHAR(100) NULL,
    Locked_tp INT NOT NULL DEFAULT 0,
    Published BOOLEAN NOT NULL DEFAULT 0,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemThi (
    ID_diem_thi INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_thi INT NOT NULL DEFAULT 1,
    Lan_hoc_thi INT NOT NULL DEFAULT 1,
    Hoc_ky_thi INT NULL,
    Nam_hoc_thi VARCHAR(10) NULL,
    Diem_thi DOUBLE NULL,
    Diem_chu VARCHAR(10) NULL,
    TBCMH DOUBLE NULL,
    Ghi_chu VARCHAR(500) NULL,
    Ghi_chu_khac VARCHAR(500) NULL,
    Hash_code VARCHAR(100) NULL,
    Locked INT NOT NULL DEFAULT 0,
    Published BOOLEAN NOT NULL DEFAULT 0,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemThucHanh (
    ID_diem_thuc_hanh INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_thi_thuc_hanh INT NOT NULL DEFAULT 1,
    Lan_hoc_thuc_hanh INT NOT NULL DEFAULT 1,
    Hoc_ky_thuc_hanh INT NULL,
    Nam_hoc_thuc_hanh VARCHAR(10) NULL,
    Diem_thuc_hanh DOUBLE NULL,
    Ghi_chu VARCHAR(500) NULL,
    Locked INT NOT NULL DEFAULT 0,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemKhongThi (
    ID_diem_kt INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_hoc_kt INT NOT NULL DEFAULT 1,
    Hoc_ky_kt INT NULL,
    Nam_hoc_kt VARCHAR(10) NULL,
    Khong_thi_lan1 BOOLEAN NOT NULL DEFAULT 0,
    Ly_do_kt VARCHAR(500) NULL,
    Ky_hieu_khong_thi VARCHAR(20) NULL,
    Ghi_chu_kt VARCHAR(500) NULL,
    Duyet BOOLEAN NOT NULL DEFAULT 0,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDiemHocPhan (
    ID_diem_hp INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_thi_hp INT NOT NULL DEFAULT 1,
    Lan_hoc_hp INT NOT NULL DEFAULT 1,
    Hoc_ky_hp INT NULL,
    Nam_hoc_hp VARCHAR(10) NULL,
    TBCHP DOUBLE NULL,
    Diem_chu VARCHAR(10) NULL,
    Diem_so DOUBLE NULL,
    ID_diem_goc INT NULL,
    Cong_thuc_tinh_diem VARCHAR(1000) NULL,
    Du_lieu_tinh_diem VARCHAR(2000) NULL,
    Ghi_chu_hp VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
-- Courses (svMonHoc) and training programmes with their course detail
CREATE TABLE svMonHoc (
    ID_mon INT AUTO_INCREMENT PRIMARY KEY,
    Ky_hieu VARCHAR(20) NOT NULL,
    Ten_mon VARCHAR(200) NOT NULL,
    Ten_tieng_anh VARCHAR(200) NULL,
    ID_bm INT NULL,
    ID_he INT NULL,
    Ma_khoa_phu_trach VARCHAR(20) NULL
);
CREATE TABLE svChuongTrinhDaoTao (
    ID_dt INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    ID_khoa INT NULL,
    Khoa_hoc INT NULL,
    ID_nganh INT NULL,
    ID_chuyen_nganh INT NULL,
    Ten_chuong_trinh VARCHAR(200) NULL,
    So_ky_hoc INT NULL,
    So_hoc_trinh DOUBLE NULL
);
CREATE TABLE svChuongTrinhDaoTaoChiTiet (
    ID_dt_mon INT AUTO_INCREMENT PRIMARY KEY,
    ID_dt INT NOT NULL,
    ID_mon INT NOT NULL,
    STT_mon INT NULL,
    Ky_thu INT NULL,
    So_hoc_trinh DOUBLE NULL,
    So_hoc_trinh_thuc_hanh DOUBLE NULL,
    Ly_thuyet INT NULL,
    Thuc_hanh INT NULL,
    Bai_tap INT NULL,
    Tong_so_tiet INT NULL,
    Mon_thuc_hanh BOOLEAN NOT NULL DEFAULT 0,
    Mon_ly_thuyet_thuc_hanh BOOLEAN NOT NULL DEFAULT 0,
    Mon_tot_nghiep BOOLEAN NOT NULL DEFAULT 0,
    Mon_dieu_kien_tot_nghiep BOOLEAN NOT NULL DEFAULT 0,
    Mon_chung_chi BOOLEAN NOT NULL DEFAULT 0,
    Mon_chuyen_nganh BOOLEAN NOT NULL DEFAULT 0,
    Mon_khoa_luan BOOLEAN NOT NULL DEFAULT 0,
    Tu_chon BOOLEAN NOT NULL DEFAULT 0,
    Khong_tinh_TBCHT BOOLEAN NOT NULL DEFAULT 0,
    ID_cong_thuc INT NULL,
    Cong_thuc_tinh_diem_TBCHP VARCHAR(1000) NULL,
    Cong_thuc_tinh_diem_TBCBP VARCHAR(1000) NULL,
    Thang_nhap_diem INT NULL,
    Diem_TBCHP_dat INT NULL,
    Diem_thi_dat INT NULL,
    ID_mon_cha INT NULL,
    ID_kien_thuc INT NULL
);

-- Catalogs of the student office (DanToc_DAL, TruongTHPT_DAL, ChucDanhSinhVien_DAL, CapKhenThuongKyLuat_DAL)
CREATE TABLE svDanToc (
    ID_dan_toc INT AUTO_INCREMENT PRIMARY KEY,
    Ma_dan_toc VARCHAR(20) NOT NULL,
    Dan_toc VARCHAR(100) NOT NULL,
    Dan_toc_en VARCHAR(100) NULL
);
CREATE TABLE svTruongTHPT (
    ID_truong_THPT INT AUTO_INCREMENT PRIMARY KEY,
    Ma_truong_THPT VARCHAR(20) NOT NULL,
    Ten_truong_THPT VARCHAR(200) NOT NULL,
    Dia_chi_truong_THPT VARCHAR(300) NULL,
    Ma_tinh_THPT VARCHAR(20) NOT NULL,
    Ten_tinh_THPT VARCHAR(100) NULL,
    Ma_huyen_THPT VARCHAR(20) NOT NULL,
    Ten_huyen_THPT VARCHAR(100) NULL,
    ID_kv_THPT INT NULL,
    Truong_DTNT BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE svChucDanh (
    ID_chuc_danh INT AUTO_INCREMENT PRIMARY KEY,
    Chuc_danh VARCHAR(100) NOT NULL,
    Diem_thuong DOUBLE NOT NULL DEFAULT 0
);
CREATE TABLE svCapKhenThuongKyLuat (
    ID_cap INT AUTO_INCREMENT PRIMARY KEY,
    Ma_cap VARCHAR(20) NOT NULL,
    Ten_cap VARCHAR(200) NOT NULL
);
-- Student party members (DangVienSinhVien_DAL), one row per student
CREATE TABLE svDanhSachDangVienSinhVien (
    ID_sv INT NOT NULL PRIMARY KEY,
    Doi_tuong_dang VARCHAR(100) NULL,
    Ngay_ket_nap_dang DATETIME NULL
);

-- Staff catalogs (QuocGia_DAL, QuanHe_DAL, ThanhPhanBanThan_DAL, ThanhPhanGiaDinh_DAL, TonGiao_DAL,
-- TinhTrangHonNhan_DAL, TrangThaiLamViec_DAL, TrinhDoDaoTao_DAL, LoaiHopDong_DAL, LoaiBoiDuong_DAL,
-- LoaiVanBang_DAL, LoaiNgachLuong_DAL, NgachLuong_DAL, LoaiPhuCap_DAL); hrHoSoChinh refers to several
CREATE TABLE hrQuocGia (
    ID_quoc_gia INT AUTO_INCREMENT PRIMARY KEY,
    Ma_quoc_gia VARCHAR(20) NULL,
    Ten_quoc_gia VARCHAR(200) NULL
);
CREATE TABLE hrQuanHe (
    ID_quan_he INT AUTO_INCREMENT PRIMARY KEY,
    Quan_he VARCHAR(100) NULL
);
CREATE TABLE hrThanhPhanBanThan (
    ID_thanh_phan_ban_than INT AUTO_INCREMENT PRIMARY KEY,
    Thanh_phan_ban_than VARCHAR(200) NULL
);
CREATE TABLE hrThanhPhanGiaDinh (
    ID_thanh_phan_gia_dinh INT AUTO_INCREMENT PRIMARY KEY,
    Thanh_phan_gia_dinh VARCHAR(200) NULL
);
CREATE TABLE hrTonGiao (
    ID_ton_giao INT AUTO_INCREMENT PRIMARY KEY,
    Ton_giao VARCHAR(100) NULL
);
CREATE TABLE hrTinhTrangHonNhan (
    ID_tinh_trang_hon_nhan INT AUTO_INCREMENT PRIMARY KEY,
    Tinh_trang_hon_nhan VARCHAR(100) NULL
);
CREATE TABLE hrTrangThaiLamViec (
    ID_trang_thai_lam_viec INT AUTO_INCREMENT PRIMARY KEY,
    Trang_thai_lam_viec VARCHAR(100) NULL,
    Thoi_viec BOOLEAN NOT NULL DEFAULT 0,
    Ve_huu BOOLEAN NOT NULL DEFAULT 0,
    Khong_tinh_luong BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE hrTrinhDoDaoTao (
    ID_trinh_do_dao_tao INT AUTO_INCREMENT PRIMARY KEY,
    Trinh_do_dao_tao VARCHAR(200) NULL,
    Thu_tu_trinh_do_dao_tao INT NULL
);
CREATE TABLE hrLoaiHopDong (
    ID_loai_hop_dong INT AUTO_INCREMENT PRIMARY KEY,
    Loai_hop_dong VARCHAR(200) NULL,
    Dai_han BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE hrLoaiBoiDuong (
    ID_loai_boi_duong INT AUTO_INCREMENT PRIMARY KEY,
    Loai_boi_duong VARCHAR(200) NULL
);
CREATE TABLE hrLoaiVanBang (
    ID_loai_van_bang INT AUTO_INCREMENT PRIMARY KEY,
    ID_loai_boi_duong INT NULL,
    Thu_tu_loai_van_bang INT NULL,
    Ten_loai_van_bang VARCHAR(200) NULL
);
CREATE TABLE hrLoaiNgachLuong (
    ID_loai_ngach_luong INT AUTO_INCREMENT PRIMARY KEY,
    Loai_ngach_luong VARCHAR(200) NULL
);
CREATE TABLE hrNgachLuong (
    ID_ngach_luong INT AUTO_INCREMENT PRIMARY KEY,
    Ma_ngach_luong VARCHAR(20) NULL,
    Ten_ngach_luong VARCHAR(200) NULL,
    ID_loai_ngach_luong INT NULL,
    So_bac_luong INT NULL,
    So_nam_nang_bac INT NULL
);
CREATE TABLE hrLoaiPhuCap (
    ID_loai_phu_cap INT AUTO_INCREMENT PRIMARY KEY,
    Ma_phu_cap VARCHAR(20) NULL,
    Ten_phu_cap VARCHAR(200) NULL,
    He_so_phu_cap DOUBLE NULL,
    Chuc_vu BOOLEAN NOT NULL DEFAULT 0,
    Uu_dai BOOLEAN NOT NULL DEFAULT 0,
    Trach_nhiem BOOLEAN NOT NULL DEFAULT 0
);

-- E-invoice connection settings (HoaDonDienTuViettelCauHinh_DAL)
CREATE TABLE htHoaDonDienTuViettelCauHinh (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    LinkAPI VARCHAR(500) NULL,
    UserName VARCHAR(100) NULL,
    PassWord VARCHAR(100) NULL,
    invoiceType INT NULL,
    templateCode VARCHAR(50) NULL,
    invoiceSeries VARCHAR(50) NULL,
    sellerLegalName VARCHAR(300) NULL,
    sellerAddressLine VARCHAR(300) NULL,
    sellerTaxCode VARCHAR(50) NULL,
    sellerPhoneNumber VARCHAR(50) NULL,
    sellerEmail VARCHAR(100) NULL,
    sellerBankName VARCHAR(200) NULL,
    sellerBankAccount VARCHAR(50) NULL,
    Supplier VARCHAR(50) NULL
);
-- Receipt books issued per financial year (BienLaiHoaDon_DAL)
CREATE TABLE svBienLaiHoaDon (
    Nam INT NOT NULL,
    Ky_hieu_bien_lai VARCHAR(50) NOT NULL,
    Ten_loai_bien_lai VARCHAR(200) NULL,
    Ky_hieu_mau_bien_lai VARCHAR(50) NULL,
    So_hoa_don_ton_tu INT NULL,
    So_hoa_don_ton_den INT NULL,
    So_hoa_don_phat_hanh_tu INT NULL,
    So_hoa_don_phat_hanh_den INT NULL,
    So_hoa_don_xoa_bo INT NULL,
    Hoa_don_xoa_bo_so VARCHAR(500) NULL,
    So_hoa_don_mat INT NULL,
    Hoa_don_mat VARCHAR(500) NULL,
    PRIMARY KEY (Nam, Ky_hieu_bien_lai)
);
-- Training contracts and their payments (HopDongDaoTao_DAL, HopDongDaoTaoThanhToan_DAL)
CREATE TABLE svHopDongDaoTao (
    ID_hd INT AUTO_INCREMENT PRIMARY KEY,
    So_HD VARCHAR(50) NULL,
    Ngay_ky_hd DATETIME NULL,
    Ma_lop VARCHAR(50) NULL,
    Ten_lop VARCHAR(200) NULL,
    Khoa VARCHAR(50) NULL,
    Ngay_khai_giang DATETIME NULL,
    Dia_chi VARCHAR(300) NULL,
    Dien_thoai_lien_lac VARCHAR(50) NULL,
    So_hoc_vien INT NULL,
    Muc_hoc_phi INT NULL,
    So_tien_bo_sung1 INT NULL,
    Dien_giai_bo_sung1 VARCHAR(300) NULL,
    So_tien_bo_sung2 INT NULL,
    Dien_giai_bo_sung2 VARCHAR(300) NULL,
    Thanh_toan_dot1 VARCHAR(100) NULL,
    Thanh_toan_dot2 VARCHAR(100) NULL,
    Thanh_toan_dot3 VARCHAR(100) NULL,
    Thanh_toan_dot4 VARCHAR(100) NULL,
    Han_thanh_toan_dot1 DATETIME NULL,
    Han_thanh_toan_dot2 DATETIME NULL,
    Han_thanh_toan_dot3 DATETIME NULL,
    Han_thanh_toan_dot4 DATETIME NULL,
    So_tien_tra_benA INT NULL,
    Dien_giai_tra_benA VARCHAR(300) NULL,
    Ghi_chu VARCHAR(500) NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL,
    Thanh_ly_hop_dong BOOLEAN NOT NULL DEFAULT 0,
    Noi_dung_hop_dong VARCHAR(1000) NULL,
    Ngay_ket_thuc_hop_dong DATETIME NULL,
    So_tin_chi INT NULL,
    Chi_phi_tin_chi INT NULL
);
CREATE TABLE svHopDongDaoTaoThanhToan (
    ID_tt INT AUTO_INCREMENT PRIMARY KEY,
    ID_hd INT NOT NULL,
    So_chung_tu VARCHAR(50) NULL,
    Ngay_chung_tu DATETIME NULL,
    Nguoi_nop VARCHAR(200) NULL,
    Dia_chi VARCHAR(300) NULL,
    Noi_dung VARCHAR(500) NULL,
    So_tien INT NULL,
    Thu BOOLEAN NOT NULL DEFAULT 0,
    Chi BOOLEAN NOT NULL DEFAULT 0,
    Ghi_chu VARCHAR(500) NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Yearly-system tuition debts (DanhSachNoHocPhiNienChe_DAL)
CREATE TABLE svDanhSachNoHocPhiNienChe (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    So_tien_no INT NULL,
    Ngay_cap_nhat DATETIME NULL,
    UserName VARCHAR(50) NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
-- Internship eligibility (DanhSachXetThucTap_DAL)
CREATE TABLE svDanhSachXetThucTap (
    ID_thuc_tap INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    ID_mon INT NULL,
    So_tin_chi_tich_luy INT NULL,
    Du_dieu_kien_thuc_tap BOOLEAN NOT NULL DEFAULT 0,
    Ly_do VARCHAR(500) NULL,
    Ghi_chu VARCHAR(500) NULL
);
-- Allowances per term (DanhSachTroCap_DAL)
CREATE TABLE svDanhSachTroCap (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_dt_hb INT NOT NULL,
    Sotien_trocap DOUBLE NULL,
    Ghi_chu VARCHAR(500) NULL,
    Sotien_trocap_hoctap DOUBLE NULL,
    Phantram_trocap DOUBLE NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc, ID_dt_hb)
);
-- Other debts that hold back graduation (DanhSachNoTotNghiepKhac_DAL)
CREATE TABLE svDanhSachNoTotNghiepKhac (
    ID_sv INT NOT NULL,
    ID_loai_no_khac INT NOT NULL,
    Noi_dung VARCHAR(500) NULL,
    Ly_do VARCHAR(500) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_loai_no_khac)
);
-- Boarding allowances per term (DanhSachHuongTroCapNoiTru_DAL)
CREATE TABLE svDanhSachHuongTroCapNoiTru (
    ID_huong_tro_cap INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_doi_tuong_tro_cap INT NULL,
    Muc_huong_tro_cap_thang DOUBLE NULL,
    Tong_so_thang_huong INT NULL,
    Tong_muc_huong_theo_khoa_hoc DOUBLE NULL,
    So_tin_chi_huong_trong_ky INT NULL,
    So_tin_chi_khoa_hoc INT NULL,
    So_tien_huong_theo_ky DOUBLE NULL,
    Ho_tro_do_dung_ca_nhan DOUBLE NULL,
    Ho_tro_tien_di_lai DOUBLE NULL,
    Tong_tien_huong_trong_ky DOUBLE NULL
);
-- Credit fee per course (MucHocPhiTinChiHocPhan_DAL)
CREATE TABLE svMucHocPhiTinChiHocPhan (
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_he INT NOT NULL,
    Dot INT NOT NULL,
    ID_doi_tuong_hoc_phi INT NOT NULL,
    ID_mon INT NOT NULL,
    So_tien_hoc_di INT NULL,
    So_tien_hoc_lai INT NULL,
    PRIMARY KEY (Hoc_ky, Nam_hoc, ID_he, Dot, ID_doi_tuong_hoc_phi, ID_mon)
);
-- Living-cost support per month (DanhSachHoTroSinhHoatPhi_DAL)
CREATE TABLE svDanhSachHoTroSinhHoatPhi (
    ID_ho_tro_SHP INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Thang INT NOT NULL,
    So_tien_sinh_hoat_phi DOUBLE NULL,
    Nhan_tien BOOLEAN NOT NULL DEFAULT 0,
    Nguoi_duyet VARCHAR(50) NULL,
    Ngay_duyet DATETIME NULL
);
-- Tuition group of each student per term (DanhSachDoiTuongHocPhi_DAL)
CREATE TABLE svDanhSachDoiTuongHocPhi (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_lop INT NULL,
    ID_doi_tuong_hoc_phi INT NULL,
    ID_doi_tuong_hoc_phi_nganh2 INT NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
-- Tuition support requests and their approval (DanhSachHoTroHocPhi_DAL)
CREATE TABLE svDanhSachHoTroHocPhi (
    ID_ho_tro INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    ID_loai_chi_tieu INT NULL,
    ID_tinh_dau_thau INT NULL,
    Nguoi_dang_ky VARCHAR(50) NULL,
    Ngay_dang_ky DATETIME NULL,
    Thu_tu_uu_tien INT NOT NULL DEFAULT 1,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Trang_thai INT NOT NULL DEFAULT 0,
    So_quyet_dinh VARCHAR(50) NULL,
    Ngay_quyet_dinh DATETIME NULL,
    Noi_dung VARCHAR(500) NULL,
    Nguoi_duyet VARCHAR(50) NULL
);
-- Provinces that a support quota type covers (DanhSachHoTroHocPhi_DAL)
CREATE TABLE svLoaiChiTieuTinh (
    ID_loai_chi_tieu INT NOT NULL,
    ID_tinh VARCHAR(10) NOT NULL,
    PRIMARY KEY (ID_loai_chi_tieu, ID_tinh)
);
-- Withdrawal / continue / class-change decisions and their students (DanhSachXetLenLop_DAL, XetLenLop_DAL)
CREATE TABLE svQuyetDinhThoiHoc (
    ID_qd INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    So_qd VARCHAR(50) NULL,
    Ngay_qd DATETIME NULL,
    Loai_qd INT NULL,
    Ly_do VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL
);
CREATE TABLE svQuyetDinhThoiHocChiTiet (
    ID_qd INT NOT NULL,
    ID_sv INT NOT NULL,
    ID_lop_cu INT NOT NULL,
    ID_lop_moi INT NULL,
    Loai_qd INT NULL,
    Thoi_hoc_ngung_hoc BOOLEAN NOT NULL DEFAULT 0,
    Xet_hoc_tiep BOOLEAN NOT NULL DEFAULT 0,
    Chuyen_lop BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_qd, ID_sv, ID_lop_cu)
);
-- Master's thesis defence committees (QuanLyDeTaiTotNghiepCaoHoc_DAL)
CREATE TABLE svHoiDongBaoVeLuanVanTotNghiep (
    ID_hoi_dong INT AUTO_INCREMENT PRIMARY KEY,
    Nam_hoc VARCHAR(10) NULL,
    Ten_hoi_dong VARCHAR(200) NULL,
    Ngay_bao_ve DATETIME NULL,
    Dia_diem_bao_ve VARCHAR(300) NULL,
    Ho_ten_thanh_vien1 VARCHAR(100) NULL,
    Vai_tro_thanh_vien1 VARCHAR(100) NULL,
    Ho_ten_thanh_vien2 VARCHAR(100) NULL,
    Vai_tro_thanh_vien2 VARCHAR(100) NULL,
    Ho_ten_thanh_vien3 VARCHAR(100) NULL,
    Vai_tro_thanh_vien3 VARCHAR(100) NULL,
    Ho_ten_thanh_vien4 VARCHAR(100) NULL,
    Vai_tro_thanh_vien4 VARCHAR(100) NULL,
    Ho_ten_thanh_vien5 VARCHAR(100) NULL,
    Vai_tro_thanh_vien5 VARCHAR(100) NULL,
    Don_vi_cong_tac1 VARCHAR(200) NULL,
    Don_vi_cong_tac2 VARCHAR(200) NULL,
    Don_vi_cong_tac3 VARCHAR(200) NULL,
    Don_vi_cong_tac4 VARCHAR(200) NULL,
    Don_vi_cong_tac5 VARCHAR(200) NULL,
    SoQD_hoi_dong VARCHAR(50) NULL,
    NgayQD_hoi_dong DATETIME NULL
);

-- Staff records, part 1 (BacLuong_DAL … HoSoChinhTri_DAL): tables keyed by ID_can_bo (hrHoSoChinh)
CREATE TABLE hrDonVi (
    ID_don_vi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_don_vi VARCHAR(50) NOT NULL,
    Ten_don_vi VARCHAR(200) NOT NULL,
    Ten_don_vi_viet_tat VARCHAR(100) NULL,
    Ten_don_vi_cap_tren VARCHAR(200) NULL,
    Dia_chi_don_vi VARCHAR(500) NULL,
    So_dien_thoai_don_vi VARCHAR(50) NULL,
    Fax_don_vi VARCHAR(50) NULL,
    Email_don_vi VARCHAR(200) NULL,
    Ma_so_thue_don_vi VARCHAR(50) NULL,
    Ghi_chu_don_vi VARCHAR(500) NULL
);
CREATE TABLE hrPhongBan (
    ID_phong_ban INT AUTO_INCREMENT PRIMARY KEY,
    ID_phong_ban_cha INT NULL,
    ID_don_vi INT NULL,
    Ma_phong_ban VARCHAR(50) NOT NULL,
    Ten_phong_ban VARCHAR(200) NOT NULL,
    Ten_phong_ban_viet_tat VARCHAR(100) NULL,
    So_dien_thoai_phong_ban VARCHAR(50) NULL,
    Fax_phong_ban VARCHAR(50) NULL,
    Email_phong_ban VARCHAR(200) NULL,
    Ghi_chu_phong_ban VARCHAR(500) NULL,
    Hien_thi BOOLEAN NULL
);
CREATE TABLE hrBacLuong (
    ID_ngach_luong INT NOT NULL,
    Bac_luong INT NOT NULL,
    He_so_luong DOUBLE NULL,
    Phan_tram_vuot_khung INT NULL,
    PRIMARY KEY (ID_ngach_luong, Bac_luong)
);
CREATE TABLE hrBaoHiemQuanTrinh (
    ID_bao_hiem INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_loai_phat_sinh INT NULL,
    Tu_ngay_bao_hiem DATETIME NULL,
    Den_ngay_bao_hiem DATETIME NULL,
    Dien_giai_bao_hiem VARCHAR(500) NULL,
    So_tien_dong_bao_hiem INT NULL,
    Dong_tai_don_vi BOOLEAN NULL,
    Ty_le_dong_BHXH DOUBLE NULL,
    Ty_le_dong_BHYT DOUBLE NULL,
    He_so_luong_dong_bhxh DOUBLE NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrBienCheHopDong (
    ID_bien_che_hop_dong INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_loai_hop_dong INT NULL,
    Ngay_bat_dau_hop_dong DATETIME NULL,
    Ngay_ket_thuc_hop_dong DATETIME NULL,
    Thoi_han_hop_dong INT NULL,
    So_quyet_dinh_hop_dong VARCHAR(100) NULL,
    Ngay_quyet_dinh_hop_dong DATETIME NULL,
    Co_quan_quyet_dinh_hop_dong VARCHAR(200) NULL,
    Hieu_luc_hop_dong BOOLEAN NULL,
    Ghi_chu_hop_dong VARCHAR(500) NULL
);
-- Positions (chức vụ) that appointments name; no DAL class manages them
CREATE TABLE hrChucVu (
    ID_chuc_vu INT AUTO_INCREMENT PRIMARY KEY,
    Ma_chuc_vu VARCHAR(50) NULL,
    Ten_chuc_vu VARCHAR(200) NOT NULL
);
CREATE TABLE hrBoNhiemChucVu (
    ID_bo_nhiem_chuc_vu INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_bo_nhiem DATETIME NULL,
    Den_ngay_bo_nhiem DATETIME NULL,
    ID_chuc_vu INT NULL,
    He_so_phu_cap_chuc_vu DOUBLE NULL,
    ID_hinh_thuc_bo_nhiem INT NULL,
    Kiem_nhiem BOOLEAN NULL,
    So_quyet_dinh_bo_nhiem VARCHAR(100) NULL,
    Ngay_quyet_dinh_bo_nhiem DATETIME NULL,
    Nguoi_quyet_dinh_bo_nhiem VARCHAR(200) NULL,
    Co_quan_quyet_dinh_bo_nhiem VARCHAR(200) NULL,
    Ghi_chu_chuc_vu VARCHAR(500) NULL,
    Trang_thai_hieu_luc BOOLEAN NULL,
    ID_phong_ban_chuc_vu INT NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrChucDanh (
    ID_chuc_danh INT AUTO_INCREMENT PRIMARY KEY,
    Ma_chuc_danh VARCHAR(50) NOT NULL,
    Ten_chuc_danh VARCHAR(200) NOT NULL,
    Huong_phu_cap_tham_nien BOOLEAN NULL,
    Phu_cap_uu_dai_chuc_danh INT NULL
);
CREATE TABLE hrChucVuDang (
    ID_chuc_vu_dang INT AUTO_INCREMENT PRIMARY KEY,
    Ten_chuc_vu_dang VARCHAR(200) NOT NULL
);
CREATE TABLE hrChucVuDangDoan (
    ID_chuc_vu_dang_doan INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_dang_doan DATETIME NULL,
    Den_ngay_dang_doan DATETIME NULL,
    Loai_dam_nhiem_dang_doan BOOLEAN NULL,
    Co_quan_don_vi_dang_doan VARCHAR(200) NULL,
    ID_chuc_vu_dang INT NULL,
    Ghi_chu_dang_doan VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrCongTacNuocNgoai (
    ID_cong_tac_NN INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_cong_tac_NN DATETIME NULL,
    Den_ngay_cong_tac_NN DATETIME NULL,
    ID_quoc_gia_cong_tac_NN INT NULL,
    Ly_do_cong_tac_NN VARCHAR(500) NULL,
    Co_quan_quyet_dinh_cong_tac_NN VARCHAR(200) NULL,
    Nguon_kinh_phi_cong_tac_NN VARCHAR(200) NULL,
    Ghi_chu_cong_tac_NN VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrCongTacSauDaiHoc (
    ID_cong_tac_SDH INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_cong_tac_SDH DATETIME NULL,
    Den_ngay_cong_tac_SDH DATETIME NULL,
    Ten_hoc_vien VARCHAR(200) NULL,
    Bac_dao_tao_hoc_vien VARCHAR(100) NULL,
    Ten_de_tai_hoc_vien VARCHAR(500) NULL,
    Chuyen_nganh_hoc_vien VARCHAR(200) NULL,
    Chuc_danh_huong_dan VARCHAR(200) NULL,
    Co_so_dao_tao_SDH VARCHAR(200) NULL,
    Ngay_bao_ve_hoc_vien DATETIME NULL,
    Ghi_chu_cong_tac_SDH VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrCongTacTrongNuoc (
    ID_cong_tac INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_cong_tac DATETIME NULL,
    Den_ngay_cong_tac DATETIME NULL,
    Don_vi_cong_tac VARCHAR(200) NULL,
    Chuc_danh_cong_tac VARCHAR(200) NULL,
    Chuc_vu_cong_tac VARCHAR(200) NULL,
    Noi_dung_cong_tac VARCHAR(500) NULL,
    Ghi_chu_cong_tac VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrCongTrinhKhoaHoc (
    ID_cong_trinh_khoa_hoc INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Ten_cong_trinh_khoa_hoc VARCHAR(500) NULL,
    Noi_cong_bo VARCHAR(200) NULL,
    Ngay_cong_bo DATETIME NULL,
    Nam_thuc_hien VARCHAR(20) NULL,
    Can_bo_tham_gia VARCHAR(500) NULL,
    Ghi_chu_ct_khoa_hoc VARCHAR(500) NULL
);
CREATE TABLE hrDaiBieuQHHDND (
    ID_dai_bieu_QH INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_dai_bieu_QH DATETIME NULL,
    Den_ngay_dai_bieu_QH DATETIME NULL,
    Loai_hinh_dai_bieu BOOLEAN NULL,
    Nhiem_ky VARCHAR(100) NULL,
    Thong_tin_chi_tiet_dai_bieu_QH VARCHAR(500) NULL,
    Ghi_chu_dai_bieu_QH VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrDanhGiaCanBo (
    ID_can_bo INT NOT NULL,
    Nam_danh_gia INT NOT NULL,
    ID_ket_qua_danh_gia INT NULL,
    Tong_diem_danh_gia DOUBLE NULL,
    Ghi_chu_danh_gia VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL,
    PRIMARY KEY (ID_can_bo, Nam_danh_gia)
);
CREATE TABLE hrDaoTaoBoiDuong (
    ID_boi_duong INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_thang_nam_boi_duong VARCHAR(20) NULL,
    Den_thang_nam_boi_duong VARCHAR(20) NULL,
    Ten_don_vi_boi_duong VARCHAR(200) NULL,
    ID_loai_boi_duong INT NULL,
    ID_loai_van_bang_boi_duong INT NULL,
    Ten_loai_van_bang VARCHAR(200) NULL,
    Nguon_kinh_phi_boi_duong VARCHAR(200) NULL,
    Xep_loai_boi_duong VARCHAR(100) NULL,
    Ghi_chu_boi_duong VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrDaoTaoChuyenMon (
    ID_dao_tao_chuyen_mon INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_thang_nam_dao_tao VARCHAR(20) NULL,
    Den_thang_nam_dao_tao VARCHAR(20) NULL,
    Ten_truong_dao_tao VARCHAR(200) NULL,
    ID_quoc_gia_dao_tao INT NULL,
    Chuyen_nganh_dao_tao VARCHAR(200) NULL,
    Hinh_thuc_dao_tao VARCHAR(100) NULL,
    ID_trinh_do_dao_tao INT NULL,
    Xep_loai_dao_tao VARCHAR(100) NULL,
    Ghi_chu_dao_tao VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrDeTaiNghienCuuKhoaHoc (
    ID_de_tai INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Ten_de_tai VARCHAR(500) NULL,
    Cap_thuc_hien_de_tai VARCHAR(100) NULL,
    Chu_nhiem_de_tai VARCHAR(200) NULL,
    Can_bo_tham_gia VARCHAR(500) NULL,
    Tu_ngay_thuc_hien DATETIME NULL,
    Den_ngay_thuc_hien DATETIME NULL,
    Ung_dung_de_tai VARCHAR(500) NULL,
    Ghi_chu_de_tai VARCHAR(500) NULL
);
CREATE TABLE hrHinhThucBoNhiem (
    ID_hinh_thuc_bo_nhiem INT AUTO_INCREMENT PRIMARY KEY,
    Hinh_thuc_bo_nhiem VARCHAR(200) NOT NULL
);
CREATE TABLE hrHinhThucKhenThuong (
    ID_hinh_thuc_khen_thuong INT AUTO_INCREMENT PRIMARY KEY,
    Hinh_thuc_khen_thuong VARCHAR(200) NOT NULL
);
CREATE TABLE hrHinhThucKyLuat (
    ID_hinh_thuc_ky_luat INT AUTO_INCREMENT PRIMARY KEY,
    Hinh_thuc_ky_luat VARCHAR(200) NOT NULL
);
CREATE TABLE hrHinhThucTuyenDung (
    ID_hinh_thuc_tuyen_dung INT AUTO_INCREMENT PRIMARY KEY,
    Hinh_thuc_tuyen_dung VARCHAR(200) NOT NULL
);
-- Political/personal record, one row per staff member (HoSoChinhTri_DAL, entity HoSoChinhTri)
CREATE TABLE hrHoSoChinhTri (
    ID_can_bo INT NOT NULL PRIMARY KEY,
    Dang_vien BOOLEAN NULL,
    So_the_dang_vien VARCHAR(50) NULL,
    Ngay_vao_dang DATETIME NULL,
    Ngay_vao_dang_chinh_thuc DATETIME NULL,
    Noi_ket_nap_dang VARCHAR(200) NULL,
    Doan_vien BOOLEAN NULL,
    Ngay_vao_doan DATETIME NULL,
    Noi_vao_doan VARCHAR(200) NULL,
    Tinh_trang_suc_khoe VARCHAR(100) NULL,
    Chieu_cao VARCHAR(20) NULL,
    Can_nang VARCHAR(20) NULL,
    Nhom_mau VARCHAR(20) NULL,
    Tham_gia_quan_doi BOOLEAN NULL,
    Ngay_nhap_ngu DATETIME NULL,
    Ngay_tham_gia_CM DATETIME NULL,
    Cap_bac VARCHAR(100) NULL,
    Chuc_vu_quan_doi VARCHAR(100) NULL,
    Ngay_xuat_ngu DATETIME NULL,
    Ly_do_xuat_ngu VARCHAR(200) NULL,
    Thuong_tat BOOLEAN NULL,
    Muc_do_thuong_tat VARCHAR(100) NULL,
    Phan_tram_thuong_tat VARCHAR(20) NULL,
    Trinh_do_giao_duc_pho_thong VARCHAR(50) NULL,
    Kien_thuc_an_ninh_quoc_phong VARCHAR(200) NULL,
    ID_hoc_ham INT NULL,
    Nam_phong_tang_hoc_ham INT NULL,
    ID_hoc_vi INT NULL,
    ID_chuc_danh INT NULL,
    Ngay_bo_nhiem_chuc_danh DATETIME NULL,
    Hang_vien_chuc VARCHAR(100) NULL,
    So_truong_cong_tac VARCHAR(200) NULL,
    Tham_gia_to_chuc_chinh_tri_xa_hoi VARCHAR(500) NULL,
    Danh_hieu_phong_tang VARCHAR(500) NULL,
    Huan_huy_chuong VARCHAR(500) NULL,
    Gia_dinh_liet_si BOOLEAN NULL,
    Trinh_do_ly_luan_chinh_tri VARCHAR(100) NULL,
    Trinh_do_quan_ly_nha_nuoc VARCHAR(100) NULL,
    Trinh_do_ngoai_ngu VARCHAR(100) NULL,
    Trinh_do_tin_hoc VARCHAR(100) NULL,
    Linh_vuc_cong_tac VARCHAR(200) NULL,
    Tieng_dan_toc VARCHAR(100) NULL,
    Lich_su_ban_than1 TEXT NULL,
    Lich_su_ban_than2 TEXT NULL,
    Lich_su_ban_than3 TEXT NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);

-- Student bonus points, policy status, union activities, class meetings (004 GarviLin/DAL classes)
CREATE TABLE svDiemThuongHocTap (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    Diem DOUBLE NOT NULL DEFAULT 0,
    Ly_do VARCHAR(500) NULL,
    Locked BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svDiemThuongRenLuyen (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    Diem DOUBLE NOT NULL DEFAULT 0,
    Ly_do VARCHAR(500) NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svDiemThuongToanKhoa (
    ID_sv INT NOT NULL PRIMARY KEY,
    Diem DOUBLE NOT NULL DEFAULT 0,
    Ly_do VARCHAR(500) NULL
);
CREATE TABLE svDoiTuongChinhSach (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    ID_doi_tuong INT NULL,
    So_QD VARCHAR(50) NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svHoatDongDoanThe (
    ID_hoat_dong_doan_the INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    Noi_dung_hoat_dong VARCHAR(2000) NULL
);
CREATE TABLE svHopLopSinhVien (
    ID_hop_lop INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop INT NOT NULL,
    ID_gv INT NULL,
    Ngay_hop_lop DATETIME NULL,
    Thu VARCHAR(20) NULL,
    Ca_hoc VARCHAR(20) NULL,
    Phong_hoc VARCHAR(50) NULL,
    So_sv_lop INT NULL,
    So_sv_tham_gia INT NULL,
    Noi_dung VARCHAR(4000) NULL,
    Ghi_chu VARCHAR(1000) NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    CreateDate DATETIME NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyDate DATETIME NULL,
    ModifyUserName VARCHAR(50) NULL
);

-- Training rules (QuyCheDaoTaoCore): the parameters of each rule set, and the system parameters
CREATE TABLE svThamSoQuyChe (
    ID_tham_so INT AUTO_INCREMENT PRIMARY KEY,
    Quy_che INT NOT NULL,
    Ma_tham_so VARCHAR(100) NOT NULL,
    Ten_tham_so VARCHAR(500) NULL,
    Gia_tri VARCHAR(500) NULL,
    Nhom_tham_so VARCHAR(200) NULL
);
CREATE TABLE htThamSoHeThong (
    ID_ph INT NOT NULL,
    ID_tham_so VARCHAR(100) NOT NULL,
    Gia_tri VARCHAR(500) NULL,
    Nhom_tham_so VARCHAR(200) NULL,
    Mo_ta VARCHAR(500) NULL,
    Active BOOLEAN NOT NULL DEFAULT 1,
    UserName VARCHAR(50) NULL,
    PRIMARY KEY (ID_ph, ID_tham_so)
);
-- Grade formulas (DiemCongThuc_DAL), mark components and the mark symbols
CREATE TABLE svDiemCongThuc (
    ID_cong_thuc INT AUTO_INCREMENT PRIMARY KEY,
    Ten_cong_thuc VARCHAR(200) NOT NULL,
    Cong_thuc_tinh_diem_TBCHP VARCHAR(1000) NULL,
    Cong_thuc_tinh_diem_TBCBP VARCHAR(1000) NULL
);
CREATE TABLE svThanhPhanMon (
    ID_thanh_phan INT AUTO_INCREMENT PRIMARY KEY,
    STT INT NOT NULL DEFAULT 0,
    Ky_hieu VARCHAR(20) NOT NULL,
    Ten_thanh_phan VARCHAR(200) NOT NULL,
    Ty_le DOUBLE NOT NULL DEFAULT 0,
    Thuc_hanh BOOLEAN NOT NULL DEFAULT 0,
    Chon_mac_dinh BOOLEAN NOT NULL DEFAULT 0,
    Chuyen_can BOOLEAN NOT NULL DEFAULT 0,
    Nhom_thanh_phan INT NOT NULL DEFAULT 0,
    Ky_hieu_nhom VARCHAR(20) NULL,
    Ty_le_nhom DOUBLE NOT NULL DEFAULT 0,
    ID_he INT NULL
);
CREATE TABLE svDiemKyHieu (
    ID_ky_hieu INT AUTO_INCREMENT PRIMARY KEY,
    Ky_hieu VARCHAR(20) NOT NULL,
    Ten_ky_hieu VARCHAR(200) NULL
);
-- Grade conversion (score -> letter and 4-point grade) and the ranking bands
CREATE TABLE svDiemQuyDoi (
    ID_xep_loai INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NOT NULL,
    Xep_loai VARCHAR(100) NULL,
    Diem_chu VARCHAR(10) NOT NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL,
    Diem_so DOUBLE NOT NULL,
    Tich_luy BOOLEAN NOT NULL DEFAULT 1,
    Tu_hoc_ky INT NOT NULL DEFAULT 1,
    Den_hoc_ky INT NOT NULL DEFAULT 3,
    Tu_nam_hoc VARCHAR(10) NOT NULL DEFAULT '2000-2001',
    Den_nam_hoc VARCHAR(10) NOT NULL DEFAULT '2099-2100'
);
CREATE TABLE svXepLoaiHocTap (
    ID_xep_loai INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    Ma_xep_loai VARCHAR(20) NULL,
    Xep_loai VARCHAR(100) NOT NULL,
    Xep_loai_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
CREATE TABLE svXepLoaiHocTapThangdiem10 (
    ID_xep_loai INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    Ma_xep_loai VARCHAR(20) NULL,
    Xep_loai VARCHAR(100) NOT NULL,
    Xep_loai_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
CREATE TABLE svXepHangHocLuc (
    ID_xep_hang INT AUTO_INCREMENT PRIMARY KEY,
    Xep_hang VARCHAR(100) NOT NULL,
    Xep_hang_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
CREATE TABLE svXepHangNamDaoTao (
    ID_xep_hang INT AUTO_INCREMENT PRIMARY KEY,
    Nam_thu INT NOT NULL,
    Tu_tin_chi DOUBLE NOT NULL,
    Den_tin_chi DOUBLE NOT NULL
);
CREATE TABLE svXepHangTotNghiep (
    ID_xep_hang INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    Ma_xep_hang VARCHAR(20) NULL,
    Xep_hang VARCHAR(100) NOT NULL,
    Xep_hang_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL,
    Tu_diem_thang10 DOUBLE NULL,
    Den_diem_thang10 DOUBLE NULL
);
CREATE TABLE svXepHangTotNghiepThangDiem10 (
    ID_xep_hang INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    Ma_xep_hang VARCHAR(20) NULL,
    Xep_hang VARCHAR(100) NOT NULL,
    Xep_hang_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
CREATE TABLE svXepLoaiChungChi (
    ID_xep_hang INT AUTO_INCREMENT PRIMARY KEY,
    Xep_hang VARCHAR(100) NOT NULL,
    Xep_hang_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
-- Credit classes (tkbMonTinChi: a course offered in a term; tkbLopTinChi: its classes;
-- svDanhSachLopTinChi: who registered), their timetable events, and the plan of an administrative
-- class (tkbKeHoachMon)
CREATE TABLE tkbMonTinChi (
    ID_mon_tc INT AUTO_INCREMENT PRIMARY KEY,
    ID_mon INT NOT NULL,
    ID_he INT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Ky_dang_ky INT NULL
);
CREATE TABLE tkbLopTinChi (
    ID_lop_tc INT AUTO_INCREMENT PRIMARY KEY,
    ID_mon_tc INT NOT NULL,
    Ten_lop_tc VARCHAR(100) NOT NULL,
    ID_cb INT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    So_sv_max INT NULL,
    Ky_hieu_lop_tc VARCHAR(50) NULL,
    STT_lop INT NULL
);
CREATE TABLE tkbSukiensTinChi (
    ID_su_kien INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop_tc INT NOT NULL,
    Thu INT NULL,
    Tu_tiet INT NULL,
    Den_tiet INT NULL,
    ID_phong INT NULL,
    Tu_ngay_sk DATETIME NULL,
    Den_ngay_sk DATETIME NULL,
    Ca_hoc INT NULL,
    ID_hinh_thuc_hoc INT NULL,
    Tiet INT AS (Tu_tiet - 1) VIRTUAL,
    So_tiet INT AS (Den_tiet - Tu_tiet + 1) VIRTUAL
);
CREATE TABLE svDanhSachLopTinChi (
    ID_lop_tc INT NOT NULL,
    ID_sv INT NOT NULL,
    Ngay_dang_ky DATETIME NULL,
    Rut_bot BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_lop_tc, ID_sv)
);
CREATE TABLE tkbKeHoachMon (
    ID_ke_hoach INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop INT NOT NULL,
    ID_mon INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL
);

-- Staff records, second half: biography, family, decisions, salary, allowances, reviews, retirement
-- (LichSuBanThan_DAL ... XetPhuCapThamNienNghe_DAL); each row belongs to hrHoSoChinh by ID_can_bo
CREATE TABLE hrLichSuBanThan (
    ID_lich_su_ban_than INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Thoi_gian1 VARCHAR(200) NULL,
    Thoi_gian2 VARCHAR(200) NULL,
    Thoi_gian3 VARCHAR(200) NULL,
    Lich_su_ban_than1 VARCHAR(4000) NULL,
    Lich_su_ban_than2 VARCHAR(4000) NULL,
    Lich_su_ban_than3 VARCHAR(4000) NULL
);
CREATE TABLE hrQuanHeGiaDinh (
    ID_quan_he_gia_dinh INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Ho_ten_gia_dinh VARCHAR(200) NULL,
    Nam_sinh_gia_dinh VARCHAR(20) NULL,
    ID_gioi_tinh_gia_dinh INT NULL,
    ID_quan_he INT NULL,
    Nghe_nghiep_gia_dinh VARCHAR(500) NULL,
    Noi_lam_viec_gia_dinh VARCHAR(500) NULL,
    Noi_o_hien_nay_gia_dinh VARCHAR(500) NULL,
    La_nguoi_phu_thuoc BOOLEAN NOT NULL DEFAULT 0,
    Ghi_chu_gia_dinh VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrQuyetDinh (
    ID_quyet_dinh INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Loai_quyet_dinh INT NULL,
    So_quyet_dinh VARCHAR(50) NULL,
    Ngay_quyet_dinh DATETIME NULL,
    Nguoi_ky_quyet_dinh VARCHAR(200) NULL,
    Don_vi_quyet_dinh VARCHAR(200) NULL,
    Noi_dung_quyet_dinh VARCHAR(2000) NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    ID_phong_ban_cu INT NULL,
    ID_phong_ban_moi INT NULL,
    ID_trang_thai_lam_viec_cu INT NULL,
    ID_trang_thai_lam_viec_moi INT NULL,
    Ghi_chu VARCHAR(500) NULL,
    Ly_do VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrMienNhiemChucVu (
    ID_mien_nhiem_chuc_vu INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_bo_nhiem_chuc_vu INT NULL,
    Hinh_thuc_mien_nhiem VARCHAR(200) NULL,
    So_quyet_dinh_mien_nhiem VARCHAR(50) NULL,
    Ngay_quyet_dinh_mien_nhiem DATETIME NULL,
    Nguoi_quyet_dinh_mien_nhiem VARCHAR(200) NULL,
    Co_quan_quyet_dinh_mien_nhiem VARCHAR(200) NULL,
    Ly_do_mien_nhiem VARCHAR(500) NULL,
    Ghi_chu_mien_nhiem VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrSachXuatBan (
    ID_sach_xuat_ban INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Ten_sach VARCHAR(500) NULL,
    Nha_xuat_ban VARCHAR(200) NULL,
    Nam_xuat_ban VARCHAR(10) NULL,
    So_trang INT NULL,
    Ghi_chu_sach_xuat_ban VARCHAR(500) NULL
);
CREATE TABLE hrThoiGianGianDoan (
    ID_thoi_gian INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    Noi_dung_gian_doan VARCHAR(1000) NULL,
    Ghi_chu VARCHAR(500) NULL,
    Khong_xet_len_luong BOOLEAN NOT NULL DEFAULT 0,
    Khong_xet_phu_cap BOOLEAN NOT NULL DEFAULT 0,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrThongTinKhac (
    ID_can_bo INT NOT NULL PRIMARY KEY,
    cap_uy_hien_tai VARCHAR(200) NULL,
    cap_uy_kiem VARCHAR(200) NULL,
    cong_viec_da_lam_lau_nhat VARCHAR(500) NULL,
    Cac_nguon_thu_khac VARCHAR(500) NULL,
    Nha_duoc_cap VARCHAR(200) NULL,
    Dien_tich_nha_duoc_cap VARCHAR(50) NULL,
    Dien_tich_dat_duoc_cap VARCHAR(50) NULL,
    Nha_mua VARCHAR(200) NULL,
    Dien_tich_nha_mua VARCHAR(50) NULL,
    Dien_tich_dat_mua VARCHAR(50) NULL,
    Dat_san_xuat_kinh_doanh VARCHAR(200) NULL,
    Luong_gia_dinh VARCHAR(200) NULL
);
CREATE TABLE hrThongTinLuuTru (
    ID_thong_tin_luu_tru INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Ten_kho VARCHAR(200) NULL,
    Dia_chi_kho VARCHAR(500) NULL,
    Thong_tin_luu_tru VARCHAR(1000) NULL
);
CREATE TABLE hrThuNhapKhac (
    id_thu_nhap_khac INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    cac_nguon_khac VARCHAR(500) NULL,
    nha_duoc_cap VARCHAR(200) NULL,
    nha_duoc_cap_dien_tich VARCHAR(50) NULL,
    nha_mua VARCHAR(200) NULL,
    nha_mua_dien_tich VARCHAR(50) NULL,
    dat_duoc_cap_dien_tich VARCHAR(50) NULL,
    dat_mua_dien_tich VARCHAR(50) NULL,
    dat_san_xuat_kinh_doanh VARCHAR(200) NULL,
    luong_gia_dinh VARCHAR(200) NULL
);
CREATE TABLE hrDoiTuongCanBo (
    ID_doi_tuong_can_bo INT AUTO_INCREMENT PRIMARY KEY,
    Doi_tuong_can_bo VARCHAR(200) NULL
);
CREATE TABLE hrTuyenDung (
    ID_tuyen_dung INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_hinh_thuc_tuyen_dung INT NULL,
    Ngay_tuyen_dung DATETIME NULL,
    Ngay_vao_nganh DATETIME NULL,
    Ngay_bat_dau_lam_viec DATETIME NULL,
    Don_vi_tuyen_dung VARCHAR(200) NULL,
    Nghe_nghiep_tuyen_dung VARCHAR(200) NULL,
    Cong_viec_duoc_giao VARCHAR(500) NULL,
    Linh_vuc_theo_doi VARCHAR(500) NULL,
    ID_chuc_vu_tuyen_dung INT NULL,
    ID_phong_ban_tuyen_dung VARCHAR(50) NULL,
    ID_doi_tuong_can_bo INT NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Current salary (one row per staff member) and its history
CREATE TABLE hrLuong (
    ID_can_bo INT NOT NULL PRIMARY KEY,
    ID_ngach_luong INT NULL,
    Bac_luong INT NULL,
    Ngay_huong_luong DATETIME NULL,
    Ngay_xet_luong_lan_sau DATETIME NULL,
    Phan_tram_huong_luong DOUBLE NULL,
    He_so_luong DOUBLE NULL,
    So_tien_luong INT NULL,
    Ghi_chu_luong_hien_tai VARCHAR(500) NULL,
    Phan_tram_vuot_khung INT NULL,
    Phu_cap_uu_dai BOOLEAN NOT NULL DEFAULT 0,
    He_so_chenh_lech_luong DOUBLE NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrLuongQuaTrinh (
    ID_luong_qua_trinh INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_luong_qua_trinh DATETIME NULL,
    Den_ngay_luong_qua_trinh DATETIME NULL,
    ID_ngach_luong_qua_trinh INT NULL,
    Bac_luong_qua_trinh INT NULL,
    He_so_luong_qua_trinh DOUBLE NULL,
    Phan_tram_huong_luong_qua_trinh DOUBLE NULL,
    So_tien_luong_qua_trinh DOUBLE NULL,
    Ghi_chu_luong_qua_trinh VARCHAR(500) NULL,
    Phan_tram_vuot_khung_qua_trinh DOUBLE NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Salary raises: under review (hrXetLenLuong) and granted (hrLuongDaXet)
CREATE TABLE hrXetLenLuong (
    ID_xet_len_luong INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_ngach_luong INT NULL,
    Bac_luong_cu INT NULL,
    He_so_luong_cu DOUBLE NULL,
    Phan_tram_huong_luong_cu INT NULL,
    So_tien_luong_cu INT NULL,
    Ngay_huong_luong_cu DATETIME NULL,
    Bac_luong_moi INT NULL,
    He_so_luong_moi DOUBLE NULL,
    Phan_tram_huong_luong_moi INT NULL,
    So_tien_luong_moi INT NULL,
    Ngay_huong_luong_moi DATETIME NULL,
    Nam_xet INT NULL,
    Thang_xet INT NULL,
    Dot_xet INT NULL,
    Ngay_xet_len_luong_moi DATETIME NULL,
    Phan_tram_vuot_khung_moi INT NULL
);
CREATE TABLE hrLuongDaXet (
    ID_luong_da_xet INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_ngach_luong INT NULL,
    Bac_luong_cu INT NULL,
    He_so_luong_cu DOUBLE NULL,
    Phan_tram_huong_luong_cu INT NULL,
    So_tien_luong_cu INT NULL,
    Ngay_huong_luong_cu DATETIME NULL,
    Bac_luong_moi INT NULL,
    He_so_luong_moi DOUBLE NULL,
    Phan_tram_huong_luong_moi INT NULL,
    So_tien_luong_moi INT NULL,
    Ngay_huong_luong_moi DATETIME NULL,
    Ly_do_len_luong VARCHAR(500) NULL,
    Nam_xet INT NULL,
    Thang_xet INT NULL,
    Dot_xet INT NULL,
    Ghi_chu_len_luong VARCHAR(500) NULL,
    Ngay_xet_len_luong_moi DATETIME NULL,
    ID_quyet_dinh INT NULL,
    Phan_tram_vuot_khung_moi INT NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Monthly pay: working days per month and the month's computed salary
CREATE TABLE hrNgayCongThang (
    ID_ngay_cong_thang INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Thang INT NOT NULL,
    Nam INT NOT NULL,
    So_ngay_cong_thuc_te DOUBLE NULL,
    So_ngay_cong_thang DOUBLE NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrLuongThang (
    ID_luong_thang INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_phong_ban_luong_thang INT NULL,
    ID_ngay_cong_thang INT NULL,
    Thang_tinh_luong INT NOT NULL,
    Nam_tinh_luong INT NOT NULL,
    Hang_vien_chuc_thang VARCHAR(100) NULL,
    Ma_ngach_luong_thang VARCHAR(20) NULL,
    ID_ngach_luong_thang INT NULL,
    Bac_luong_thang INT NULL,
    He_so_luong_thang DOUBLE NULL,
    Thoi_gian_huong_luong_thang DATETIME NULL,
    He_so_chenh_lech_luong_thang DOUBLE NULL,
    Phan_tram_huong_luong_thang DOUBLE NULL,
    Phan_tram_vuot_khung_thang DOUBLE NULL,
    He_so_vuot_khung_thang DOUBLE NULL,
    Phu_cap_chuc_vu_thang DOUBLE NULL,
    Thanh_tien_phu_cap_chuc_vu_thang DOUBLE NULL,
    Phu_cap_trach_nhiem_thang DOUBLE NULL,
    Thanh_tien_phu_cap_trach_nhiem_thang DOUBLE NULL,
    Phan_tram_phu_cap_tham_nien_thang DOUBLE NULL,
    Thoi_gian_huong_tham_nien_thang DATETIME NULL,
    He_so_tham_nien_nha_giao_thang DOUBLE NULL,
    Thanh_tien_phu_cap_tham_nien_thang DOUBLE NULL,
    Pham_tram_phu_cap_uu_dai_thang DOUBLE NULL,
    He_so_phu_cap_uu_dai_thang DOUBLE NULL,
    Thanh_tien_phu_cap_uu_dai_thang DOUBLE NULL,
    Tong_he_so_phu_cap_khac_thang DOUBLE NULL,
    Ten_phu_cap_khac_thang VARCHAR(500) NULL,
    Tong_he_so_thang DOUBLE NULL,
    Tong_luong_thang DOUBLE NULL,
    Bhxh_thang DOUBLE NULL,
    Bhyt_thang DOUBLE NULL,
    Bhtn_thang DOUBLE NULL,
    Phi_cong_doan_thang DOUBLE NULL,
    Tong_khoan_khau_tru_thang DOUBLE NULL,
    Tong_luong_thuc_linh_thang DOUBLE NULL,
    Luong_co_so_thang DOUBLE NULL,
    Ghi_chu_luong_thang VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Allowances: current (hrPhuCap, hrPhuCapThamNien), history, and seniority-allowance reviews
CREATE TABLE hrPhuCap (
    ID_phu_cap INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_loai_phu_cap INT NOT NULL,
    He_so_phu_cap DOUBLE NULL,
    Phan_tram_huong_phu_cap INT NULL,
    So_tien_phu_cap INT NULL,
    Ngay_huong_phu_cap DATETIME NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrPhuCapQuaTrinh (
    ID_phu_cap_qua_trinh INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Tu_ngay_phu_cap_qua_trinh DATETIME NULL,
    Den_ngay_phu_cap_qua_trinh DATETIME NULL,
    ID_loai_phu_cap INT NULL,
    He_so_phu_cap_qua_trinh DOUBLE NULL,
    Phan_tram_huong_phu_cap_qua_trinh INT NULL,
    Thanh_tien_phu_cap_qua_trinh DOUBLE NULL,
    Ghi_chu_phu_cap_qua_trinh VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrPhuCapThamNien (
    ID_phu_cap_tham_nien INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_chuc_danh INT NULL,
    He_so_phu_cap_tham_nien DOUBLE NULL,
    Ngay_huong_phu_cap_tham_nien DATETIME NULL,
    So_tien_phu_cap_tham_nien INT NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrPhuCapThamNienQuaTrinh (
    ID_phu_cap_tham_nien_qua_trinh INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_chuc_danh INT NULL,
    Tu_ngay_phu_cap_tham_nien_qua_trinh DATETIME NULL,
    Den_ngay_phu_cap_tham_nien_qua_trinh DATETIME NULL,
    He_so_phu_cap_tham_nien_qua_trinh DOUBLE NULL,
    So_tien_phu_cap_tham_nien_qua_trinh DOUBLE NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrXetPhuCapThamNienNghe (
    ID_xet_phu_cap_tham_nien_nghe INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_chuc_danh INT NULL,
    Dot_xet_phu_cap_tham_nien_nghe INT NULL,
    Thang_xet_phu_cap_tham_nien_nghe INT NULL,
    Nam_xet_phu_cap_tham_nien_nghe INT NULL,
    He_so_phu_cap_tham_nien_cu DOUBLE NULL,
    Ngay_huong_phu_cap_tham_nien_cu DATETIME NULL,
    So_tien_phu_cap_tham_nien_cu INT NULL,
    He_so_phu_cap_tham_nien_moi DOUBLE NULL,
    Ngay_huong_phu_cap_tham_nien_moi DATETIME NULL,
    So_tien_phu_cap_tham_nien_moi INT NULL,
    Ngay_xet_phu_cap_tham_nien_nghe DATETIME NULL,
    Ly_do_xet_phu_cap_tham_nien_nghe VARCHAR(500) NULL,
    Ghi_chu_xet_phu_cap_tham_nien_nghe VARCHAR(500) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
-- Retirement: reviews (hrXetNghiHuu) and retirements (hrNghiHuu, one per staff member)
CREATE TABLE hrXetNghiHuu (
    ID_xet_nghi_huu INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    Nam_xet_nghi_huu INT NULL,
    Thang_xet_nghi_huu INT NULL,
    Dot_xet_nghi_huu INT NULL,
    Ly_do_xet_nghi_huu VARCHAR(500) NULL,
    Tuoi_xet_nghi_huu INT NULL,
    Ngay_du_kien_nghi_huu DATETIME NULL,
    ID_phong_ban_xet_nghi_huu INT NULL,
    Ngay_xet_nghi_huu DATETIME NULL,
    ID_chuc_vu_truoc_khi_xet_nghi_huu INT NULL,
    So_nam_dong_BHXH VARCHAR(50) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);
CREATE TABLE hrNghiHuu (
    ID_can_bo INT NOT NULL PRIMARY KEY,
    ID_quyet_dinh_nghi_huu INT NULL,
    Nam_nghi_huu VARCHAR(10) NULL,
    Thang_nghi_huu INT NULL,
    Dot_nghi_huu INT NULL,
    Ngay_nghi_huu DATETIME NULL,
    ID_phong_ban_nghi_huu INT NULL,
    ID_chuc_vu_truoc_khi_huu INT NULL,
    Ly_do_nghi_huu VARCHAR(500) NULL,
    So_nam_dong_BHXH VARCHAR(50) NULL,
    CreateUserName VARCHAR(100) NULL,
    ModifyUserName VARCHAR(100) NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL
);

-- Second majors and their online sign-up (DanhSachNganh2_DAL)
CREATE TABLE svDanhSachNganh2 (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(20) NULL,
    So_QD VARCHAR(50) NULL,
    Ngay_QD DATETIME NULL,
    Noi_dung VARCHAR(1000) NULL,
    Ngung_hoc BOOLEAN NOT NULL DEFAULT 0,
    Thoi_hoc BOOLEAN NOT NULL DEFAULT 0,
    Khoa_hoc2 INT NULL,
    PRIMARY KEY (ID_sv, ID_dt)
);
CREATE TABLE svDanhSachNganh2DangKy (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Ngay_dang_ky DATETIME NULL,
    Ghi_chu VARCHAR(1000) NULL,
    PRIMARY KEY (ID_sv, ID_dt)
);
CREATE TABLE svDanhSachNganh2QuyDinhDangKy (
    ID_quy_dinh INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    Cho_dang_ky BOOLEAN NOT NULL DEFAULT 0,
    Tu_khoa_hoc INT NULL,
    Den_khoa_hoc INT NULL,
    Loai_dang_ky INT NOT NULL DEFAULT 0
);
-- Dormitory rooms (PhongHocKyTucXa_DAL)
CREATE TABLE svPhongKyTucXa (
    ID_phong_ktx INT AUTO_INCREMENT PRIMARY KEY,
    ID_co_so INT NOT NULL,
    ID_nha_ktx INT NOT NULL,
    ID_tang INT NOT NULL,
    So_phong_ktx VARCHAR(50) NOT NULL,
    Suc_chua INT NOT NULL DEFAULT 0,
    Thiet_bi VARCHAR(1000) NULL
);
-- Online service requests of students (DangKyDichVuOnline_DAL)
CREATE TABLE svDangKyDichVuOnline (
    ID_dang_ky_dich_vu INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    ID_loai_dich_vu INT NOT NULL,
    Ngay_dang_ky DATETIME NULL,
    Trang_thai_xu_ly INT NOT NULL DEFAULT 0,
    Nguoi_xu_ly VARCHAR(50) NULL,
    Ngay_xu_ly DATETIME NULL,
    Nhan_ket_qua BOOLEAN NOT NULL DEFAULT 0,
    Ghi_chu_dich_vu VARCHAR(1000) NULL
);
-- Messages between users (Message_DAL, DanhMuc_DAL.Insert_Msg)
CREATE TABLE appTinNhan (
    ID_tin_nhan INT AUTO_INCREMENT PRIMARY KEY,
    UserName VARCHAR(50) NULL,
    Title VARCHAR(500) NULL,
    Content TEXT NULL,
    FromUser VARCHAR(50) NULL,
    Attachment VARCHAR(500) NULL,
    SendDate DATETIME NULL
);
CREATE TABLE appTinNhan_ToUser (
    ID_tin_nhan INT NOT NULL,
    ToUser VARCHAR(50) NOT NULL,
    Viewed BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_tin_nhan, ToUser)
);
CREATE TABLE FORUM_Message (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    Title VARCHAR(500) NULL,
    Content TEXT NULL,
    FromUser VARCHAR(50) NULL,
    ToUser VARCHAR(50) NULL,
    SendDate DATETIME NULL,
    Viewed BOOLEAN NOT NULL DEFAULT 0
);
-- Backup history (ThamSoHeThong_DAL) and report notes (ReportView_DAL)
CREATE TABLE htLichSuSaoLuu (
    ID_sao_luu INT AUTO_INCREMENT PRIMARY KEY,
    Server_name VARCHAR(100) NULL,
    Database_name VARCHAR(100) NOT NULL,
    Backup_name VARCHAR(200) NULL,
    File_name VARCHAR(500) NULL,
    Ngay_sao_luu DATETIME NOT NULL,
    UserName VARCHAR(50) NULL
);
CREATE TABLE htBaoCao (
    ReportName VARCHAR(200) NOT NULL PRIMARY KEY,
    ReportNote TEXT NULL,
    ReportNoteGoc TEXT NULL,
    ModifyDate DATETIME NULL
);
-- Homeroom teachers of classes (GiaoVienChuNhiemLop_DAL)
CREATE TABLE svGiaoVienChuNhiemLop (
    ID_chu_nhiem_lop INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop INT NOT NULL,
    Giao_vien_chu_nhiem VARCHAR(100) NULL,
    So_dien_thoai VARCHAR(50) NULL,
    Ghi_chu_chu_nhiem VARCHAR(1000) NULL,
    ID_cb INT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    Con_hieu_luc BOOLEAN NOT NULL DEFAULT 1
);

-- Exam organisation (svToChucThi: one exam of a course in a term; svToChucThiChiTiet: who sits in
-- which room and bag)
CREATE TABLE svToChucThi (
    ID_thi INT AUTO_INCREMENT PRIMARY KEY,
    ID_mon INT NOT NULL,
    ID_he INT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Lan_thi INT NOT NULL DEFAULT 1,
    Ngay_thi DATETIME NULL,
    ID_khoa INT NULL,
    Dot_thi INT NOT NULL DEFAULT 1,
    Ca_thi INT NULL,
    Tu_tiet INT NULL,
    Den_tiet INT NULL,
    Gio_thi VARCHAR(50) NULL,
    Khoa_hoc INT NULL,
    ID_chuyen_nganh INT NULL,
    ID_hinh_thuc_thi INT NULL,
    Thoi_gian_lam_bai INT NULL,
    Trang_thai BOOLEAN NOT NULL DEFAULT 0,
    Hoc_ky_chuyen_gio INT NULL,
    Nam_hoc_chuyen_gio VARCHAR(10) NULL
);
CREATE TABLE svToChucThiChiTiet (
    ID_thi INT NOT NULL,
    ID_phong_thi INT NOT NULL,
    ID_sv INT NOT NULL,
    Tui_so INT NOT NULL DEFAULT 0,
    SBD VARCHAR(20) NULL,
    ID_ds_thi INT NOT NULL AUTO_INCREMENT UNIQUE,
    So_bao_danh VARCHAR(20) NULL,
    So_phach VARCHAR(20) NULL,
    Ghi_chu_thi VARCHAR(500) NULL,
    OrderBy INT NULL,
    Ky_hieu_thi VARCHAR(20) NULL,
    Hoc_ky_thi INT NULL,
    Nam_hoc_thi VARCHAR(10) NULL,
    STT_ds_thi INT NULL,
    Ghi_chu_danh_phach VARCHAR(500) NULL,
    ID_lop_tc INT NULL,
    PRIMARY KEY (ID_thi, ID_sv)
);

-- Awards and disciplinary measures of staff (read by QuanLyQuaTrinhKhenThuong_DAL / QuanLyQuaTrinhKyLuat_DAL;
-- no class of the code writes them)
CREATE TABLE hrKhenThuong (
    ID_khen_thuong INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_hinh_thuc_khen_thuong INT NULL,
    Ngay_khen_thuong DATETIME NULL,
    So_quyet_dinh_khen_thuong VARCHAR(50) NULL,
    Co_quan_quyet_dinh_khen_thuong VARCHAR(200) NULL,
    Noi_dung_khen_thuong VARCHAR(1000) NULL,
    Ghi_chu_khen_thuong VARCHAR(500) NULL
);
CREATE TABLE hrKyLuat (
    ID_ky_luat INT AUTO_INCREMENT PRIMARY KEY,
    ID_can_bo INT NOT NULL,
    ID_hinh_thuc_ky_luat INT NULL,
    Ngay_ky_luat DATETIME NULL,
    So_quyet_dinh_ky_luat VARCHAR(50) NULL,
    Co_quan_quyet_dinh_ky_luat VARCHAR(200) NULL,
    Ly_do_ky_luat VARCHAR(1000) NULL,
    Ghi_chu_ky_luat VARCHAR(500) NULL
);

-- Report headings, search/display field lists, the version row, exam sign-up periods (DanhMuc_DAL)
CREATE TABLE htBaoCaoTieuDe (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    ID_dv VARCHAR(20) NOT NULL,
    UserID INT NULL,
    Tieu_de_ten_bo VARCHAR(300) NULL,
    Tieu_de_Ten_truong VARCHAR(300) NULL,
    Tieu_de_chuc_danh1 VARCHAR(200) NULL,
    Tieu_de_chuc_danh2 VARCHAR(200) NULL,
    Tieu_de_chuc_danh3 VARCHAR(200) NULL,
    Tieu_de_chuc_danh4 VARCHAR(200) NULL,
    Tieu_de_nguoi_ky1 VARCHAR(200) NULL,
    Tieu_de_nguoi_ky2 VARCHAR(200) NULL,
    Tieu_de_nguoi_ky3 VARCHAR(200) NULL,
    Tieu_de_nguoi_ky4 VARCHAR(200) NULL,
    Tieu_de_noi_ky VARCHAR(200) NULL
);
CREATE TABLE htTimKiemTruong (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    FieldName VARCHAR(200) NULL,
    FieldID VARCHAR(100) NULL,
    FieldGroup INT NULL,
    FieldType VARCHAR(50) NULL,
    DTable VARCHAR(100) NULL,
    DFieldID VARCHAR(100) NULL,
    DFieldName VARCHAR(100) NULL,
    WTable VARCHAR(100) NULL,
    LTable VARCHAR(100) NULL,
    MTable VARCHAR(100) NULL,
    RTable VARCHAR(100) NULL,
    LField VARCHAR(100) NULL,
    MField VARCHAR(100) NULL,
    M1Field VARCHAR(100) NULL,
    RField VARCHAR(100) NULL,
    FieldSelect BOOLEAN NOT NULL DEFAULT 0,
    STT INT NULL
);
CREATE TABLE htHienThiTruong (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    FieldName VARCHAR(200) NULL,
    FieldID VARCHAR(100) NULL,
    FieldGroup INT NULL,
    STT INT NULL
);
CREATE TABLE svDanhsachsv (
    ID_sv INT NOT NULL
);
CREATE TABLE svXepLoaiHocBong (
    ID_xep_loai_hb INT AUTO_INCREMENT PRIMARY KEY,
    ID_he INT NULL,
    Ten_xep_loai VARCHAR(100) NOT NULL,
    Ma_xep_loai VARCHAR(20) NULL,
    Tu_diem_ht DOUBLE NULL,
    Tu_diem_ht4 DOUBLE NULL,
    Tu_diem_rl DOUBLE NULL,
    So_tien DECIMAL(18,2) NULL
);
CREATE TABLE svToChucThiQuyDinhDangKy (
    ID_quy_dinh INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL,
    Cho_dang_ky BOOLEAN NOT NULL DEFAULT 1
);

-- Teaching and exam workload declarations, pay rates and coefficients (KeKhaiCongViecGiangDay_DAL,
-- KeKhaiCongViecDaoTao_DAL)
CREATE TABLE gdKeKhaiCongViecDaoTao (
    ID_cv_dt INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    ID_cong_viec INT NOT NULL,
    ID_mon INT NOT NULL,
    ID_khoa INT NOT NULL,
    ID_he INT NULL,
    Khoa_hoc INT NULL,
    Ten_mon VARCHAR(200) NULL,
    So_lop_tc INT NOT NULL DEFAULT 0,
    So_phong_thi INT NOT NULL DEFAULT 0,
    So_sv_hoc INT NOT NULL DEFAULT 0,
    So_sv_khoa INT NOT NULL DEFAULT 0,
    Tien_ra_de INT NOT NULL DEFAULT 0,
    Tien_coi_thi INT NOT NULL DEFAULT 0,
    Tien_cham_thi INT NOT NULL DEFAULT 0,
    Tien_chi_dao_phuc_vu INT NOT NULL DEFAULT 0,
    Nguon_nhap_lieu BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE gdKeKhaiCongViecGiangDay (
    ID_cv_gd INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    ID_he INT NULL,
    ID_khoa INT NULL,
    Khoa_hoc INT NULL,
    ID_cong_viec INT NULL,
    ID_gv INT NULL,
    ID_lop INT NULL,
    Ten_lop VARCHAR(100) NULL,
    ID_loai_lop INT NULL,
    He_so_lop DOUBLE NOT NULL DEFAULT 1,
    He_so_ca DOUBLE NOT NULL DEFAULT 1,
    ID_mon INT NULL,
    Ten_mon VARCHAR(200) NULL,
    So_tiet_LT INT NOT NULL DEFAULT 0,
    So_tiet_TH INT NOT NULL DEFAULT 0,
    So_sv INT NOT NULL DEFAULT 0,
    So_nhom INT NOT NULL DEFAULT 0,
    So_sv_nhom INT NOT NULL DEFAULT 0,
    So_gio_LT DOUBLE NOT NULL DEFAULT 0,
    So_gio_TH DOUBLE NOT NULL DEFAULT 0,
    So_gio_phuc_vu_TH DOUBLE NOT NULL DEFAULT 0,
    ID_ngoai_gio INT NULL,
    ID_ngoai_truong INT NULL,
    Don_gia INT NOT NULL DEFAULT 0,
    Don_gia_thuc_hanh INT NOT NULL DEFAULT 0,
    Don_gia_phuc_vu_thuc_hanh INT NOT NULL DEFAULT 0,
    Thanh_tien INT NOT NULL DEFAULT 0,
    Nguon_nhap_lieu BOOLEAN NOT NULL DEFAULT 0,
    Create_date DATETIME NULL,
    Modify_date DATETIME NULL,
    User_create VARCHAR(50) NULL,
    Duyet_gv BOOLEAN NOT NULL DEFAULT 0,
    Duyet_khoa BOOLEAN NOT NULL DEFAULT 0,
    User_duyet_khoa VARCHAR(50) NULL,
    Duyet_phong BOOLEAN NOT NULL DEFAULT 0,
    User_duyet_phong VARCHAR(50) NULL,
    BT BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE gdDonGia (
    ID_don_gia INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    ID_hoc_ham INT NOT NULL,
    ID_loai_lop INT NOT NULL,
    Don_gia INT NOT NULL DEFAULT 0,
    Don_gia_thuc_hanh INT NOT NULL DEFAULT 0,
    Don_gia_phuc_vu_thuc_hanh INT NOT NULL DEFAULT 0,
    Don_gia_ra_de INT NOT NULL DEFAULT 0,
    Don_gia_coi_thi INT NOT NULL DEFAULT 0,
    Don_gia_cham_bai INT NOT NULL DEFAULT 0,
    Don_gia_chi_dao_thi INT NOT NULL DEFAULT 0
);
CREATE TABLE gdHeSoLop (
    ID_loai_lop INT AUTO_INCREMENT PRIMARY KEY,
    Ten_loai_lop VARCHAR(100) NOT NULL,
    Tu_so_sv INT NULL,
    Den_so_sv INT NULL,
    He_so_lop DOUBLE NOT NULL DEFAULT 1
);
CREATE TABLE gdHeSoNgoaiGio (
    ID_ngoai_gio INT AUTO_INCREMENT PRIMARY KEY,
    Ten_ngoai_gio VARCHAR(100) NOT NULL,
    He_so_ngoai_gio DOUBLE NOT NULL DEFAULT 1
);
CREATE TABLE gdCaHoc (
    ID_ca INT AUTO_INCREMENT PRIMARY KEY,
    Ten_ca VARCHAR(50) NOT NULL,
    Tu_tiet INT NOT NULL,
    Den_tiet INT NOT NULL,
    He_so_ca DOUBLE NOT NULL DEFAULT 1
);

-- Policy groups (the inline SQL of DanhSachDoiTuongHocPhi_DAL and HoSoSinhVienThongKeDAL read them)
CREATE TABLE svDoiTuong (
    ID_dt INT AUTO_INCREMENT PRIMARY KEY,
    Ma_dt VARCHAR(20) NULL,
    Ten_dt VARCHAR(200) NOT NULL
);
-- Tuition groups (DanhSachDoiTuongHocPhi_DAL, MucHocPhiTinChiHocPhan_DAL)
CREATE TABLE svDoiTuongHocPhi (
    ID_doi_tuong_hoc_phi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_doi_tuong_hoc_phi VARCHAR(20) NULL,
    Doi_tuong_hoc_phi VARCHAR(200) NOT NULL,
    Phan_tram_mien_giam DOUBLE NULL
);
-- Tuition-support quota types and provinces (DanhSachHoTroHocPhi_DAL)
CREATE TABLE svLoaiChiTieu (
    ID_loai_chi_tieu INT AUTO_INCREMENT PRIMARY KEY,
    Ten_loai_chi_tieu VARCHAR(200) NOT NULL
);
CREATE TABLE svTinh (
    ID_tinh VARCHAR(10) NOT NULL PRIMARY KEY,
    Ten_tinh VARCHAR(100) NOT NULL
);
-- Scholarships: grading bands per system, funds per term, and the students granted (DanhSachHocBong_DAL)
CREATE TABLE svPhanBoHocBong (
    ID_phan_bo INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Ten_phan_bo VARCHAR(200) NULL,
    ID_khoa INT NULL,
    Tong_tien DECIMAL(18,2) NULL
);
CREATE TABLE svDanhSachHocBong (
    ID_phan_bo INT NOT NULL,
    ID_sv INT NOT NULL,
    Phuong_an_xet INT NOT NULL,
    ID_xep_loai_hb INT NULL,
    Diem_TBC DOUBLE NULL,
    Diem_ren_luyen DOUBLE NULL,
    So_tien DECIMAL(18,2) NULL,
    Ghi_chu VARCHAR(500) NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    HB_HT DECIMAL(18,2) NULL,
    HB_CS DECIMAL(18,2) NULL,
    PRIMARY KEY (ID_phan_bo, ID_sv, Phuong_an_xet)
);

-- Lecturers and their departments, subjects and classes (002 UniCore: GiangVien_DAL, the teacher screens)
CREATE TABLE tkbGiaoVien (
    ID_cb INT AUTO_INCREMENT PRIMARY KEY,
    Ma_cb VARCHAR(20) NOT NULL,
    Ten VARCHAR(50) NULL,
    Ho_ten VARCHAR(200) NOT NULL,
    ID_gioi_tinh INT NULL,
    Ngay_sinh DATETIME NULL,
    ID_khoa INT NULL,
    ID_bm INT NULL,
    ID_hoc_ham INT NULL,
    ID_hoc_vi INT NULL,
    ID_chuc_danh INT NULL,
    ID_chuc_vu INT NULL,
    Not_active BOOLEAN NOT NULL DEFAULT 0,
    So_dien_thoai VARCHAR(50) NULL,
    Email VARCHAR(100) NULL,
    Dia_chi_lien_he VARCHAR(200) NULL,
    Co_huu BOOLEAN NOT NULL DEFAULT 0,
    Kiem_giang BOOLEAN NOT NULL DEFAULT 0,
    Thinh_giang BOOLEAN NOT NULL DEFAULT 0,
    He_so_luong DOUBLE NULL,
    So_tai_khoan VARCHAR(50) NULL,
    Chu_tai_khoan VARCHAR(200) NULL,
    So_CMND VARCHAR(20) NULL,
    Ma_so_thue VARCHAR(20) NULL,
    Ten_dang_nhap VARCHAR(50) NULL,
    Mat_khau VARCHAR(100) NULL
);
CREATE TABLE tkbBoMon (
    ID_bm INT AUTO_INCREMENT PRIMARY KEY,
    Ma_bo_mon VARCHAR(20) NOT NULL,
    Bo_mon VARCHAR(200) NOT NULL,
    ID_khoa INT NULL
);
CREATE TABLE tkbBoMonGiangVien (
    ID_bm INT NOT NULL,
    ID_cb INT NOT NULL,
    PRIMARY KEY (ID_bm, ID_cb)
);
CREATE TABLE tkbGiaoVienMonDay (
    ID_cb INT NOT NULL,
    ID_mon INT NOT NULL,
    PRIMARY KEY (ID_cb, ID_mon)
);
CREATE TABLE tkbGiaoVienMonLop (
    ID_cb INT NOT NULL,
    ID_mon INT NOT NULL,
    ID_lop INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(20) NOT NULL,
    PRIMARY KEY (ID_cb, ID_mon, ID_lop, Hoc_ky, Nam_hoc)
);
CREATE TABLE tkbHocHam (
    ID_hoc_ham INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ham VARCHAR(100) NOT NULL
);
CREATE TABLE tkbHocVi (
    ID_hoc_vi INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_vi VARCHAR(100) NOT NULL
);
CREATE TABLE tkbChucDanh (
    ID_chuc_danh INT AUTO_INCREMENT PRIMARY KEY,
    Chuc_danh VARCHAR(100) NOT NULL
);
CREATE TABLE tkbChucVu (
    ID_chuc_vu INT AUTO_INCREMENT PRIMARY KEY,
    Chuc_vu VARCHAR(100) NOT NULL
);
-- Genders (0 Nam, 1 Nữ)
CREATE TABLE svGioiTinh (
    ID_gioi_tinh INT NOT NULL PRIMARY KEY,
    Gioi_tinh VARCHAR(20) NOT NULL
);
-- Program users: the faculty and department they are bound to, their rights per module and their classes
CREATE TABLE htUsers (
    UserID INT AUTO_INCREMENT PRIMARY KEY,
    UserName VARCHAR(50) NOT NULL,
    Password VARCHAR(100) NULL,
    Full_name VARCHAR(200) NULL,
    ID_khoa INT NULL,
    ID_Bomon INT NULL,
    Ten_dang_nhap_hoa_don VARCHAR(100) NULL,
    Mat_khau_hoa_don VARCHAR(100) NULL,
    Ten_dang_nhap_service_hoa_don VARCHAR(100) NULL,
    Mat_khau_service_hoa_don VARCHAR(100) NULL,
    LinkPublishService VARCHAR(500) NULL,
    LinkPortalService VARCHAR(500) NULL,
    PatternVNPT VARCHAR(50) NULL,
    SerialVNPT VARCHAR(50) NULL,
    LinkBusinessService VARCHAR(500) NULL
);
CREATE TABLE htUsersQuyen (
    UserID INT NOT NULL,
    ID_phan_he INT NOT NULL,
    ID_chuc_nang INT NOT NULL,
    Quyen_them BOOLEAN NOT NULL DEFAULT 0,
    Quyen_sua BOOLEAN NOT NULL DEFAULT 0,
    Quyen_xoa BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (UserID, ID_phan_he, ID_chuc_nang)
);
CREATE TABLE htUsersLop (
    UserID INT NOT NULL,
    ID_lop INT NOT NULL,
    PRIMARY KEY (UserID, ID_lop)
);

-- Admissions: applicant files, registrations per choice, quotas, subject combinations, sign-up rounds,
-- admission methods, enrolment places (HoSoTuyenSinh_DAL, HoSoTuyenSinhKDCN_DAL, ChiTieuTuyenSinh_DAL,
-- DotTuyenSinh_DangKy_DAL)
CREATE TABLE svHoSoTuyenSinh (
    ID_ho_so INT AUTO_INCREMENT PRIMARY KEY,
    Ma_ho_so VARCHAR(50) NULL,
    So_ho_so VARCHAR(50) NULL,
    Ma_vach VARCHAR(50) NULL,
    SBD VARCHAR(50) NULL,
    Ho_ten VARCHAR(100) NOT NULL,
    Ngay_sinh DATETIME NULL,
    ID_gioi_tinh INT NULL,
    ID_tinh_ns INT NULL,
    ID_dan_toc INT NULL,
    Ton_giao VARCHAR(100) NULL,
    Que_quan VARCHAR(200) NULL,
    ID_doi_tuong_TS INT NULL,
    Doi_tuong VARCHAR(50) NULL,
    Dia_chi_tt VARCHAR(300) NULL,
    Xa_phuong_tt VARCHAR(100) NULL,
    ID_huyen_tt INT NULL,
    ID_tinh_tt INT NULL,
    Dienthoai_canhan VARCHAR(50) NULL,
    Email VARCHAR(100) NULL,
    CMND VARCHAR(20) NULL,
    ID_noi_cap_CMND INT NULL,
    Ngay_cap_CMND DATETIME NULL,
    Dia_chi_bao_tin VARCHAR(300) NULL,
    Dien_thoai_NR VARCHAR(50) NULL,
    Dien_thoai_CQ VARCHAR(50) NULL,
    Ho_ten_cha VARCHAR(100) NULL,
    Nghe_nghiep_cha VARCHAR(100) NULL,
    Ho_ten_me VARCHAR(100) NULL,
    Nghe_nghiep_me VARCHAR(100) NULL,
    So_dien_thoai_bo VARCHAR(50) NULL,
    So_dien_thoai_me VARCHAR(50) NULL,
    Diem1 DOUBLE NULL,
    Diem2 DOUBLE NULL,
    Diem3 DOUBLE NULL,
    Diem4 DOUBLE NULL,
    Tong_diem DOUBLE NULL,
    Diem_UT_DT DOUBLE NULL,
    Diem_UT_DT1 DOUBLE NULL,
    Diem_UT_KV DOUBLE NULL,
    DiemTBHK DOUBLE NULL,
    DiemTBCHocBa DOUBLE NULL,
    Tong_diem_xet_tuyen DOUBLE NULL,
    Xet_diem_hoc_ba BOOLEAN NOT NULL DEFAULT 0,
    Xep_hang_hoc_luc VARCHAR(50) NULL,
    Xep_hang_hanh_kiem VARCHAR(50) NULL,
    ID_truong_THPT INT NULL,
    Ma_truong_THPT VARCHAR(20) NULL,
    Ma_tinh_THPT VARCHAR(20) NULL,
    Ma_huyen_THPT VARCHAR(20) NULL,
    Ten_truongTHPT VARCHAR(200) NULL,
    Dia_chi_truong_PTTH VARCHAR(300) NULL,
    Nam_tot_nghiep INT NULL,
    ID_doi_tuong_tuyen_sinh INT NULL,
    ID_khu_vuc_tuyen_sinh INT NULL,
    ID_hanh_kiem_lop12 INT NULL,
    id_he_nhap_hoc INT NULL,
    ID_khoa_nhap_hoc INT NULL,
    ID_nganh_nhap_hoc INT NULL,
    ID_nganh_nhap_hoc2 INT NULL,
    ID_to_hop_xet_tuyen INT NULL,
    Khoa_nhap_hoc INT NULL,
    Nam_tuyen_sinh INT NOT NULL,
    Dot_thi_tuyen_sinh INT NULL,
    Dot_xet INT NULL,
    Thu_tu_xet INT NULL,
    ID_nguon_tuyen_sinh INT NULL,
    Ngay_tiep_nhan DATETIME NULL,
    Nguoi_tiep_nhan VARCHAR(100) NULL,
    Tu_van_tuyen_sinh BOOLEAN NOT NULL DEFAULT 0,
    ID_giao_vien_tu_van INT NULL,
    Ghi_chu_tuyen_sinh VARCHAR(1000) NULL,
    Co_quan_cu_di_hoc VARCHAR(200) NULL,
    Da_co_bang_so_cap BOOLEAN NOT NULL DEFAULT 0,
    Trinh_do_van_hoa VARCHAR(50) NULL,
    Hoc_van_hoa_THPT VARCHAR(50) NULL,
    Size_Quan VARCHAR(20) NULL,
    Size_Ao VARCHAR(20) NULL,
    Noi_dang_ky_bao_hiem VARCHAR(200) NULL,
    Nam_vao_dang VARCHAR(20) NULL,
    Trinh_do_chuyen_mon VARCHAR(100) NULL,
    He_so_luong DOUBLE NULL,
    Phu_cap_chuc_vu DOUBLE NULL,
    Chuc_vu_don_vi_cong_tac VARCHAR(200) NULL,
    Van_bang_xet_tuyen VARCHAR(200) NULL,
    Dien_uu_tien VARCHAR(100) NULL,
    Chuc_danh_quy_hoach VARCHAR(200) NULL,
    Don_vi VARCHAR(200) NULL,
    Co_quan_cong_tac VARCHAR(200) NULL,
    HVCTQGHCM BOOLEAN NOT NULL DEFAULT 0,
    So_ban_nhap_hoc INT NULL,
    Dang_xet_tuyen BOOLEAN NOT NULL DEFAULT 0,
    TTTT VARCHAR(50) NULL,
    Ma_sinh_vien VARCHAR(20) NULL,
    Nhan_giay_bao_truc_tiep BOOLEAN NOT NULL DEFAULT 0,
    Thoi_gian_nhap_hoc VARCHAR(100) NULL,
    Dia_diem_nhap_hoc VARCHAR(200) NULL,
    Dia_chi_nhap_hoc VARCHAR(300) NULL,
    Nop_le_phi BOOLEAN NOT NULL DEFAULT 0,
    Trung_tuyen BOOLEAN NOT NULL DEFAULT 0,
    Ho_so_xoa BOOLEAN NOT NULL DEFAULT 0,
    Rut_ho_so BOOLEAN NOT NULL DEFAULT 0,
    ID_sv INT NULL,
    CreateDate DATETIME NULL,
    ModifyDate DATETIME NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyUserName VARCHAR(50) NULL
);
CREATE TABLE svTuyenSinhDangKyXetTuyen (
    ID_tuyen_sinh_dang_ky_xet_tuyen INT AUTO_INCREMENT PRIMARY KEY,
    ID_ho_so INT NOT NULL,
    Nguyen_vong INT NOT NULL DEFAULT 1,
    ID_he INT NULL,
    ID_nganh_tuyen_sinh INT NOT NULL,
    ID_to_hop_xet_tuyen INT NULL,
    ID_phuong_thuc_xet_tuyen INT NULL,
    Dot_xet INT NULL,
    Diem1 DOUBLE NULL,
    Diem2 DOUBLE NULL,
    Diem3 DOUBLE NULL,
    Diem4 DOUBLE NULL,
    Tong_diem DOUBLE NULL,
    Tong_diem_xet_tuyen DOUBLE NULL,
    Diem_UT_DT DOUBLE NULL,
    Diem_UT_DT1 DOUBLE NULL,
    Diem_UT_KV DOUBLE NULL,
    DiemTBCHocBa DOUBLE NULL,
    ID_khu_vuc_tuyen_sinh INT NULL,
    Ten_truongTHPT VARCHAR(200) NULL,
    Trung_tuyen BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE svChiTieuTuyenSinh (
    ID_chi_tieu_tuyen_sinh INT AUTO_INCREMENT PRIMARY KEY,
    Nam_tuyen_sinh INT NOT NULL,
    ID_he INT NOT NULL,
    ID_nganh INT NOT NULL,
    Chi_tieu_tuyen_sinh INT NOT NULL DEFAULT 0,
    Chi_tieu_tuyen_sinh1 INT NOT NULL DEFAULT 0,
    Diem_san_xet_tuyen DOUBLE NOT NULL DEFAULT 0
);
CREATE TABLE svTuyenSinhToHopXetTuyen (
    ID_to_hop_xet_tuyen INT AUTO_INCREMENT PRIMARY KEY,
    Nam_tuyen_sinh INT NOT NULL,
    ID_nganh_tuyen_sinh INT NOT NULL,
    Ma_to_hop VARCHAR(20) NOT NULL,
    Ten_to_hop_xet_tuyen VARCHAR(200) NULL,
    M1 VARCHAR(50) NULL,
    HS1 DOUBLE NOT NULL DEFAULT 1,
    M2 VARCHAR(50) NULL,
    HS2 DOUBLE NOT NULL DEFAULT 1,
    M3 VARCHAR(50) NULL,
    HS3 DOUBLE NOT NULL DEFAULT 1,
    Diem_xet_tuyen_THPT DOUBLE NOT NULL DEFAULT 0,
    Diem_xet_tuyen_HB DOUBLE NOT NULL DEFAULT 0,
    Diem_chenh_to_hop DOUBLE NOT NULL DEFAULT 0
);
CREATE TABLE svTuyenSinhDotDangky (
    ID_dot_dang_ky INT AUTO_INCREMENT PRIMARY KEY,
    Nam_tuyen_sinh INT NOT NULL,
    Dot_tuyen_sinh INT NOT NULL,
    ID_phuong_thuc_xet_tuyen INT NOT NULL,
    Tu_ngay DATETIME NULL,
    Den_ngay DATETIME NULL
);
CREATE TABLE svXetTuyenSinh (
    ID_xet_tuyen_sinh INT AUTO_INCREMENT PRIMARY KEY,
    Nam_tuyen_sinh INT NOT NULL,
    ID_he INT NOT NULL,
    ID_chuyen_nganh INT NOT NULL,
    Hinh_thuc_xet_tuyen VARCHAR(200) NULL,
    Tong_diem DOUBLE NOT NULL DEFAULT 0
);
CREATE TABLE svDiaDiemNhapHoc (
    ID_dia_diem_nhap_hoc INT AUTO_INCREMENT PRIMARY KEY,
    Dia_diem_nhap_hoc VARCHAR(200) NOT NULL,
    Dia_chi_nhap_hoc VARCHAR(300) NULL,
    Thoi_gian_nhap_hoc VARCHAR(100) NULL
);
-- Kinds of papers students hand in, and the papers handed in by students and applicants
-- (HoSoNop_DAL, HoSoNopTuyenSinh_DAL; the papers statistics of 001 read them)
CREATE TABLE svLoaiGiayTo (
    ID_giay_to INT AUTO_INCREMENT PRIMARY KEY,
    Ma_giay_to VARCHAR(20) NULL,
    Ten_giay_to VARCHAR(200) NOT NULL,
    ID_he INT NULL,
    Bat_buoc BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE svHoSoNop (
    ID_sv INT NOT NULL,
    ID_giay_to INT NOT NULL,
    Nguoi_nhan VARCHAR(100) NULL,
    Ngay_nop DATETIME NULL,
    Ghi_chu_nop VARCHAR(500) NULL,
    Nop_truc_tiep BOOLEAN NOT NULL DEFAULT 1,
    Da_tra BOOLEAN NOT NULL DEFAULT 0,
    Nguoi_tra VARCHAR(100) NULL,
    Ngay_tra DATETIME NULL,
    Ghi_chu_tra VARCHAR(500) NULL,
    PRIMARY KEY (ID_sv, ID_giay_to)
);
CREATE TABLE svHoSoNopTuyenSinh (
    ID_ho_so INT NOT NULL,
    ID_giay_to INT NOT NULL,
    Ngay_nop DATETIME NULL,
    Ghi_chu_nop VARCHAR(500) NULL,
    Da_tra BOOLEAN NOT NULL DEFAULT 0,
    Ngay_tra DATETIME NULL,
    Ghi_chu_tra VARCHAR(500) NULL,
    PRIMARY KEY (ID_ho_so, ID_giay_to)
);

-- Per-session absences (summed into svDiemDanh by DiemMonHoc.TongHop_DuLieu_DiemDanhChiTiet) and the
-- user event log (sp_htSuKienNguoiDung_Insert)
CREATE TABLE svDiemDanhChiTiet (
    ID_diem_danh_ct INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    ID_mon INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Ngay_nghi DATETIME NULL,
    So_tiet_nghi DOUBLE NOT NULL DEFAULT 0,
    Thuc_hanh BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE htSuKienNguoiDung (
    ID_su_kien INT AUTO_INCREMENT PRIMARY KEY,
    ID_phan_he INT NULL,
    Su_kien VARCHAR(200) NULL,
    Chuc_nang VARCHAR(200) NULL,
    Noi_dung TEXT NULL,
    Thoi_diem DATETIME NULL,
    May_tram VARCHAR(100) NULL,
    UserName VARCHAR(50) NULL
);

-- Fees: fee types, each student's charges per term, the enrolment fees per system and major, and the
-- receipts with their lines and e-invoice state (BienLaiThu_DAL, BienLaiThuHoaDonDienTu_DALL,
-- BienLaiHoaDon_DAL; 001 TongHopHocPhi_DAL reads svLoaiThuChi inline)
CREATE TABLE svLoaiThuChi (
    ID_thu_chi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_thu_chi VARCHAR(20) NULL,
    Ten_thu_chi VARCHAR(200) NOT NULL,
    Thu_chi BOOLEAN NOT NULL DEFAULT 1,
    Hoc_phi BOOLEAN NOT NULL DEFAULT 0,
    Kinh_phi_DT BOOLEAN NOT NULL DEFAULT 0,
    So_tien DECIMAL(18,2) NULL
);
CREATE TABLE svDanhSachKhoanThu (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Dot INT NOT NULL DEFAULT 1,
    ID_thu_chi INT NOT NULL,
    So_tien DECIMAL(18,2) NOT NULL DEFAULT 0,
    Ghi_chu VARCHAR(500) NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc, Dot, ID_thu_chi)
);
CREATE TABLE svKhoanThuNhapHoc (
    ID_he INT NOT NULL,
    ID_nganh INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_thu_chi INT NOT NULL,
    So_tien DECIMAL(18,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_he, ID_nganh, Nam_hoc, ID_thu_chi)
);
CREATE TABLE svBienLaiThu (
    ID_bien_lai INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Nam INT NULL,
    Ky_hieu_bien_lai VARCHAR(50) NULL,
    So_bien_lai INT NULL,
    Ngay_thu DATETIME NOT NULL,
    Nguoi_nop VARCHAR(200) NULL,
    Noi_dung VARCHAR(500) NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Dot INT NULL,
    Thu_chi BOOLEAN NOT NULL DEFAULT 1,
    Huy_phieu BOOLEAN NOT NULL DEFAULT 0,
    Ngay_huy DATETIME NULL,
    Ly_do_huy VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL,
    idTransaction VARCHAR(100) NULL,
    invoiceNo VARCHAR(50) NULL,
    InvoiceStatus VARCHAR(50) NULL,
    signStatus VARCHAR(50) NULL,
    ID_hoa_don_dien_tu VARCHAR(100) NULL,
    Huy_hoa_don_dien_tu BOOLEAN NOT NULL DEFAULT 0,
    invoice_code VARCHAR(100) NULL,
    number_form VARCHAR(50) NULL,
    symbol VARCHAR(50) NULL,
    invoice_date DATETIME NULL,
    TenHeThongVNPT VARCHAR(100) NULL
);
CREATE TABLE svBienLaiThuChiTiet (
    ID_chi_tiet INT AUTO_INCREMENT PRIMARY KEY,
    ID_bien_lai INT NOT NULL,
    ID_thu_chi INT NOT NULL,
    ID_mon INT NULL,
    So_tien DECIMAL(18,2) NOT NULL DEFAULT 0,
    Ghi_chu VARCHAR(500) NULL
);

-- Graduation: the review results per student and major (001 DiemHocVu_DAL writes them; DanhSachTotNghiep_DAL
-- reads and completes them with diploma numbers and papers handed back), graduation sign-up, and the
-- thesis / graduation-exam / not-admitted lists of the review (001 DiemHocVu_DAL,
-- XetDoAnKhoaLuanVaThiTotNghiep_DAL, QuanLyDeTaiTotNghiepCaoHoc_DAL)
CREATE TABLE svDanhSachTotNghiep (
    ID_sv INT NOT NULL,
    Nganh INT NOT NULL DEFAULT 1,
    Lan_thu INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    TBCHT_Toan_khoa DOUBLE NULL,
    TBCHT_Mon_thuong DOUBLE NULL,
    TBCHT4_Mon_thuong DOUBLE NULL,
    TBCHT_Mon_TN DOUBLE NULL,
    TBCHT_Mon_TN_LT DOUBLE NULL,
    TBCHT_Mon_TN_TH DOUBLE NULL,
    TBCHT_Tot_nghiep DOUBLE NULL,
    TBCHT_Tot_nghiep10 DOUBLE NULL,
    TBCHT_Nam_cuoi DOUBLE NULL,
    ID_xep_loai INT NULL,
    Xep_loai_tot_nghiep VARCHAR(100) NULL,
    Xep_loai_tot_nghiep_en VARCHAR(100) NULL,
    Trang_thai INT NOT NULL DEFAULT 0,
    Ly_do VARCHAR(2000) NULL,
    TBCHT_Ky1 DOUBLE NULL, TBCHT_Ky2 DOUBLE NULL, TBCHT_Ky3 DOUBLE NULL, TBCHT_Ky4 DOUBLE NULL,
    TBCHT_Ky5 DOUBLE NULL, TBCHT_Ky6 DOUBLE NULL, TBCHT_Ky7 DOUBLE NULL, TBCHT_Ky8 DOUBLE NULL,
    TBCHT_Ky9 DOUBLE NULL, TBCHT_Ky10 DOUBLE NULL, TBCHT_Ky11 DOUBLE NULL, TBCHT_Ky12 DOUBLE NULL,
    TBCHP_Mon_TN1 DOUBLE NULL, TBCHP_Mon_TN2 DOUBLE NULL, TBCHP_Mon_TN3 DOUBLE NULL,
    Ten_mon_TN1 VARCHAR(200) NULL, Ten_mon_TN2 VARCHAR(200) NULL, Ten_mon_TN3 VARCHAR(200) NULL,
    TBCHP_Mon_DK1 DOUBLE NULL, TBCHP_Mon_DK2 DOUBLE NULL, TBCHP_Mon_DK3 DOUBLE NULL,
    Ten_mon_DK1 VARCHAR(200) NULL, Ten_mon_DK2 VARCHAR(200) NULL, Ten_mon_DK3 VARCHAR(200) NULL,
    Xep_loai_RL VARCHAR(50) NULL,
    Ten_mon_khoa_luan VARCHAR(200) NULL,
    TBCHP_Mon_khoa_luan DOUBLE NULL,
    Tong_so_tin_chi_tich_luy DOUBLE NULL,
    Phan_tram_thi_lai DOUBLE NULL,
    Dieu_kien_xet VARCHAR(2000) NULL,
    Du_lieu_xet TEXT NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    Locked BOOLEAN NOT NULL DEFAULT 0,
    So_hieu_bang VARCHAR(50) NULL,
    So_vao_so VARCHAR(50) NULL,
    So_quyet_dinh VARCHAR(50) NULL,
    Ngay_quyet_dinh VARCHAR(30) NULL,
    Ngay_cap_bang VARCHAR(30) NULL,
    So_hieu_bang_ban_sao VARCHAR(50) NULL,
    So_vao_so_ban_sao VARCHAR(50) NULL,
    Bang_diem_TN BOOLEAN NOT NULL DEFAULT 0,
    Bang_TN BOOLEAN NOT NULL DEFAULT 0,
    Ban_sao_BTN BOOLEAN NOT NULL DEFAULT 0,
    Bang_diem_TN_ngay_tra DATETIME NULL,
    Bang_TN_ngay_tra DATETIME NULL,
    Ban_sao_BTN_ngay_tra DATETIME NULL,
    PRIMARY KEY (ID_sv, Nganh)
);
CREATE TABLE svDanhSachTotNghiepDangKy (
    ID_sv INT NOT NULL,
    Dot_xet INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Ngay_dang_ky DATETIME NULL,
    PRIMARY KEY (ID_sv, Dot_xet, Nam_hoc)
);
CREATE TABLE svDanhSachLuanVan (
    ID_sv INT NOT NULL,
    Lan_xet INT NOT NULL DEFAULT 1,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL,
    ID_xep_loai10 INT NULL,
    TBCHT4 DOUBLE NULL,
    ID_xep_loai4 INT NULL,
    Locked BOOLEAN NOT NULL DEFAULT 0,
    Ghi_chu VARCHAR(1000) NULL,
    Dieu_kien_xet VARCHAR(2000) NULL,
    Du_lieu_xet TEXT NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    Ten_de_tai VARCHAR(1000) NULL,
    Duyet_huong_dan BOOLEAN NOT NULL DEFAULT 0,
    Duyet_phan_bien BOOLEAN NOT NULL DEFAULT 0,
    Ho_ten_huong_dan1 VARCHAR(100) NULL,
    Hoc_ham_huong_dan1 VARCHAR(100) NULL,
    ID_cb_huong_dan1 INT NULL,
    Don_vi_cong_tac VARCHAR(200) NULL,
    Ngay_giao_de_tai DATETIME NULL,
    Ngay_bao_ve DATETIME NULL,
    ID_hoi_dong INT NULL,
    Hoan_thanh_sua_chua INT NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_sv, Lan_xet, Nam_hoc)
);
CREATE TABLE svDanhSachThiTotNghiep (
    ID_sv INT NOT NULL,
    Lan_xet INT NOT NULL DEFAULT 1,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL,
    ID_xep_loai10 INT NULL,
    TBCHT4 DOUBLE NULL,
    ID_xep_loai4 INT NULL,
    Ghi_chu VARCHAR(1000) NULL,
    Locked BOOLEAN NOT NULL DEFAULT 0,
    Dieu_kien_xet VARCHAR(2000) NULL,
    Du_lieu_xet TEXT NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Lan_xet, Nam_hoc)
);
CREATE TABLE svDanhSachNoTotNghiep (
    ID_sv INT NOT NULL,
    Lan_xet INT NOT NULL DEFAULT 1,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL,
    ID_xep_loai10 INT NULL,
    TBCHT4 DOUBLE NULL,
    ID_xep_loai4 INT NULL,
    Ly_do VARCHAR(2000) NULL,
    Locked BOOLEAN NOT NULL DEFAULT 0,
    Dieu_kien_xet VARCHAR(2000) NULL,
    Du_lieu_xet TEXT NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    So_mon_no INT NULL,
    So_hoc_trinh_no DOUBLE NULL,
    PRIMARY KEY (ID_sv, Lan_xet, Nam_hoc)
);

-- Exam rooms of the exam-organisation system whose marks DiemMonHoc takes over
-- (Update_exExamRooms_transferMark marks a room as transferred)
CREATE TABLE exExamRooms (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    ID_thi INT NULL,
    ID_phong_thi INT NULL,
    Ten_phong VARCHAR(100) NULL,
    transferMark BOOLEAN NOT NULL DEFAULT 0
);

-- Rooms, their equipment and the courses a room is kept for (ThietBi_DAL, ThietBiPhongHoc_DAL,
-- PhongHocGanMon_DAL; the timetable and exam procedures join tkbPhongHoc for Ten_phong)
CREATE TABLE tkbPhongHoc (
    ID_phong INT AUTO_INCREMENT PRIMARY KEY,
    Ten_phong VARCHAR(50) NOT NULL,
    Suc_chua INT NULL,
    Suc_chua_thi INT NULL
);
CREATE TABLE tkbThietBi (
    ID_thiet_bi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_thiet_bi VARCHAR(20) NOT NULL,
    Ten_thiet_bi VARCHAR(200) NOT NULL,
    Don_vi_tinh VARCHAR(50) NULL,
    Hang_san_xuat VARCHAR(200) NULL,
    Xuat_xu VARCHAR(200) NULL,
    Chung_loai VARCHAR(200) NULL,
    CreateDate DATETIME NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyDate DATETIME NULL,
    ModifyUserName VARCHAR(50) NULL
);
CREATE TABLE tkbThietBiPhongHoc (
    ID_thiet_bi_phong INT AUTO_INCREMENT PRIMARY KEY,
    ID_phong INT NOT NULL,
    ID_thiet_bi INT NOT NULL,
    So_luong INT NOT NULL DEFAULT 0,
    So_luong_hong INT NOT NULL DEFAULT 0,
    So_luong_thay_the INT NOT NULL DEFAULT 0,
    Ghi_chu_thiet_bi VARCHAR(500) NULL,
    CreateDate DATETIME NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyDate DATETIME NULL,
    ModifyUserName VARCHAR(50) NULL
);
CREATE TABLE tkbPhongHocGanMon (
    ID_phong INT NOT NULL,
    ID_mon INT NOT NULL,
    PRIMARY KEY (ID_phong, ID_mon)
);
-- Lecturers' requests to cancel / make up / move a credit-class session (DoiBuGio_DAL) and the
-- changed sessions themselves (SukiensTinChiDoiBuGio_DAL: a cancelled session, a make-up session
-- (Day_bu) or a room change (Doi_phong); ID_nghi_bu pairs a cancellation with its make-up)
CREATE TABLE tkbDoiBuGio (
    ID_doi_gio INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop_tc INT NOT NULL,
    ID_cb INT NULL,
    Ngay_nghi DATETIME NULL,
    Tu_tiet INT NULL,
    Den_tiet INT NULL,
    Ngay_bu DATETIME NULL,
    Tu_tiet_bu INT NULL,
    Den_tiet_bu INT NULL,
    ID_phong_bu INT NULL,
    Ly_do VARCHAR(500) NULL,
    Ngay_de_nghi DATETIME NULL,
    Duyet INT NOT NULL DEFAULT 0,
    Ly_do_huy_duyet VARCHAR(500) NULL,
    User_duyet VARCHAR(50) NULL,
    Ngay_duyet DATETIME NULL,
    Da_chuyen_TKB BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE tkbSukiensTinChiDoiBuGio (
    ID_doi_bu_gio INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop_tc INT NOT NULL,
    ID_phong INT NULL,
    ID_cb INT NULL,
    Ngay_doi_bu_gio DATETIME NOT NULL,
    Ca_hoc INT NULL,
    Tu_tiet INT NULL,
    Den_tiet INT NULL,
    Ghi_chu VARCHAR(500) NULL,
    ID_nghi_bu INT NULL,
    DateModify DATETIME NULL,
    UserName VARCHAR(50) NULL,
    Day_bu BOOLEAN NOT NULL DEFAULT 0,
    Doi_phong BOOLEAN NOT NULL DEFAULT 0,
    ID_hinh_thuc_hoc INT NULL
);

-- Links of a credit class to the administrative (fixed-cohort) classes that attend it, notes per
-- class and registration term (LopTinChiNienChe_DAL), and the forecast of credit classes per
-- term (DuBaoLopTinChi_DAL: how many students of a class will take a course first time, again,
-- late or as their second major)
CREATE TABLE tkbLopTinChiNienChe (
    ID_lop_tc INT NOT NULL,
    ID_lop_nc INT NOT NULL,
    PRIMARY KEY (ID_lop_tc, ID_lop_nc)
);
CREATE TABLE tkbLopNienCheGhiChu (
    ID_lop_nc_ghi_chu INT AUTO_INCREMENT PRIMARY KEY,
    Ky_dang_ky INT NOT NULL,
    ID_lop INT NOT NULL,
    Noi_dung_ghi_chu VARCHAR(2000) NULL
);
CREATE TABLE tkbDuBaoLopTinChi (
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_mon INT NOT NULL,
    So_tin_chi DOUBLE NOT NULL,
    ID_lop INT NOT NULL,
    So_sv_hoc_lan1 INT NOT NULL DEFAULT 0,
    So_sv_hoc_lai INT NOT NULL DEFAULT 0,
    So_sv_hoc_nganh2 INT NOT NULL DEFAULT 0,
    So_sv_chua_hoc INT NOT NULL DEFAULT 0,
    Ly_thuyet INT NULL,
    Thuc_hanh INT NULL,
    Bai_tap INT NULL,
    Bai_tap_lon INT NULL,
    He_so DOUBLE NULL,
    PRIMARY KEY (Hoc_ky, Nam_hoc, ID_mon, So_tin_chi, ID_lop)
);
-- Term / year / whole-course summaries of a student's marks (DiemTongHopDAL)
CREATE TABLE svDiemHocKy (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL, TBCHT4 DOUBLE NULL, TBCHT10_tich_luy DOUBLE NULL, TBCHT4_tich_luy DOUBLE NULL,
    Tong_so_hoc_trinh DOUBLE NULL, Tong_so_hoc_trinh_tich_luy DOUBLE NULL, Tong_so_hoc_trinh_thi_lai DOUBLE NULL,
    Tong_so_hoc_trinh_hoc_lai DOUBLE NULL, Tong_so_mon INT NULL, Tong_so_mon_thi_lai INT NULL, Tong_so_mon_hoc_lai INT NULL,
    ID_xep_loai10 INT NULL, ID_xep_loai4 INT NULL, ID_xep_loai_tich_luy10 INT NULL, ID_xep_loai_tich_luy4 INT NULL,
    CreateUserName VARCHAR(50) NULL, CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_dt, Hoc_ky, Nam_hoc)
);
CREATE TABLE svDiemHocKyLan1 (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL, TBCHT4 DOUBLE NULL, TBCHT10_tich_luy DOUBLE NULL, TBCHT4_tich_luy DOUBLE NULL,
    Tong_so_hoc_trinh DOUBLE NULL, Tong_so_hoc_trinh_tich_luy DOUBLE NULL, Tong_so_hoc_trinh_thi_lai DOUBLE NULL,
    Tong_so_hoc_trinh_hoc_lai DOUBLE NULL, Tong_so_mon INT NULL, Tong_so_mon_thi_lai INT NULL, Tong_so_mon_hoc_lai INT NULL,
    ID_xep_loai10 INT NULL, ID_xep_loai4 INT NULL, ID_xep_loai_tich_luy10 INT NULL, ID_xep_loai_tich_luy4 INT NULL,
    Tong_so_hoc_trinh_khong_dat_tbchp DOUBLE NULL, Tong_so_hoc_trinh_khong_dat_thi DOUBLE NULL,
    Tong_so_hoc_trinh_khong_dat_kiem_tra DOUBLE NULL, Tong_so_mon_khong_dat_tbchp INT NULL, Tong_so_mon_khong_dat_thi INT NULL,
    Tong_so_mon_khong_dat_kiem_tra INT NULL, TBCHT10_mon_chuyen_nganh DOUBLE NULL, TBCHT4_mon_chuyen_nganh DOUBLE NULL,
    Diem_thuong_hoc_bong DOUBLE NULL,
    CreateUserName VARCHAR(50) NULL, CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_dt, Hoc_ky, Nam_hoc)
);
CREATE TABLE svDiemNamHoc (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL, TBCHT4 DOUBLE NULL, TBCHT10_tich_luy DOUBLE NULL, TBCHT4_tich_luy DOUBLE NULL,
    Tong_so_hoc_trinh DOUBLE NULL, Tong_so_hoc_trinh_tich_luy DOUBLE NULL, Tong_so_hoc_trinh_thi_lai DOUBLE NULL,
    Tong_so_hoc_trinh_hoc_lai DOUBLE NULL, Tong_so_mon INT NULL, Tong_so_mon_thi_lai INT NULL, Tong_so_mon_hoc_lai INT NULL,
    ID_xep_loai10 INT NULL, ID_xep_loai4 INT NULL, ID_xep_loai_tich_luy10 INT NULL, ID_xep_loai_tich_luy4 INT NULL,
    CreateUserName VARCHAR(50) NULL, CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_dt, Nam_hoc)
);
CREATE TABLE svDiemNamHocLan1 (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    TBCHT10 DOUBLE NULL, TBCHT4 DOUBLE NULL, TBCHT10_tich_luy DOUBLE NULL, TBCHT4_tich_luy DOUBLE NULL,
    Tong_so_hoc_trinh DOUBLE NULL, Tong_so_hoc_trinh_tich_luy DOUBLE NULL, Tong_so_hoc_trinh_thi_lai DOUBLE NULL,
    Tong_so_hoc_trinh_hoc_lai DOUBLE NULL, Tong_so_mon INT NULL, Tong_so_mon_thi_lai INT NULL, Tong_so_mon_hoc_lai INT NULL,
    ID_xep_loai10 INT NULL, ID_xep_loai4 INT NULL, ID_xep_loai_tich_luy10 INT NULL, ID_xep_loai_tich_luy4 INT NULL,
    Tong_so_hoc_trinh_khong_dat_tbchp DOUBLE NULL, Tong_so_hoc_trinh_khong_dat_thi DOUBLE NULL,
    Tong_so_hoc_trinh_khong_dat_kiem_tra DOUBLE NULL, Tong_so_mon_khong_dat_tbchp INT NULL, Tong_so_mon_khong_dat_thi INT NULL,
    Tong_so_mon_khong_dat_kiem_tra INT NULL, TBCHT10_mon_chuyen_nganh DOUBLE NULL, TBCHT4_mon_chuyen_nganh DOUBLE NULL,
    CreateUserName VARCHAR(50) NULL, CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_dt, Nam_hoc)
);
CREATE TABLE svDiemToanKhoa (
    ID_sv INT NOT NULL,
    ID_dt INT NOT NULL,
    TBCHT10 DOUBLE NULL, TBCHT4 DOUBLE NULL, TBCHT10_tich_luy DOUBLE NULL, TBCHT4_tich_luy DOUBLE NULL,
    TBCHT10_mon_thuong DOUBLE NULL, TBCHT4_mon_thuong DOUBLE NULL, TBCHT10_mon_khoa_luan DOUBLE NULL, TBCHT4_mon_khoa_luan DOUBLE NULL,
    TBCHT10_mon_dieu_kien DOUBLE NULL, TBCHT4_mon_dieu_kien DOUBLE NULL, TBCHT10_mon_tot_nghiep DOUBLE NULL, TBCHT4_mon_tot_nghiep DOUBLE NULL,
    TBCHT10_mon_tot_nghiep_LT DOUBLE NULL, TBCHT4_mon_tot_nghiep_LT DOUBLE NULL, TBCHT10_mon_tot_nghiep_TH DOUBLE NULL,
    TBCHT4_mon_tot_nghiep_TH DOUBLE NULL, TBCHT10_mon_nam_cuoi DOUBLE NULL, TBCHT4_mon_nam_cuoi DOUBLE NULL,
    TBCHT10_mon_chuyen_nganh DOUBLE NULL, TBCHT4_mon_chuyen_nganh DOUBLE NULL,
    Tong_so_hoc_trinh DOUBLE NULL, Tong_so_hoc_trinh_tich_luy DOUBLE NULL, Tong_so_hoc_trinh_thi_lai DOUBLE NULL,
    Tong_so_hoc_trinh_hoc_lai DOUBLE NULL, Tong_so_hoc_trinh_mon_thuong DOUBLE NULL, Tong_so_hoc_trinh_mon_khoa_luan DOUBLE NULL,
    Tong_so_hoc_trinh_mon_dieu_kien DOUBLE NULL, Tong_so_hoc_trinh_mon_tot_nghiep DOUBLE NULL,
    Tong_so_hoc_trinh_mon_tot_nghiep_LT DOUBLE NULL, Tong_so_hoc_trinh_mon_tot_nghiep_TH DOUBLE NULL,
    Tong_so_hoc_trinh_mon_nam_cuoi DOUBLE NULL, Tong_so_mon INT NULL, Tong_so_mon_thi_lai INT NULL, Tong_so_mon_hoc_lai INT NULL,
    ID_xep_loai10 INT NULL, ID_xep_loai4 INT NULL, ID_xep_loai_tich_luy10 INT NULL, ID_xep_loai_tich_luy4 INT NULL,
    ID_xep_hang INT NULL, Nam_dao_tao INT NULL, Nganh2 BOOLEAN NOT NULL DEFAULT 0,
    Danh_sach_hoc_phan_no VARCHAR(4000) NULL, Tong_so_tin_chi_no_chuyen_nganh DOUBLE NULL,
    CreateUserName VARCHAR(50) NULL, CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_dt)
);
-- Student discipline and awards, read by the summaries and the conduct scores
CREATE TABLE svKyLuat (
    ID_ky_luat INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Muc_xu_ly INT NULL,
    Xu_ly VARCHAR(200) NULL,
    Ly_do VARCHAR(500) NULL,
    So_quyet_dinh VARCHAR(50) NULL,
    Ngay_quyet_dinh DATETIME NULL,
    ID_hanh_vi INT NULL,
    ID_xu_ly INT NULL,
    ID_cap_ky_luat INT NULL
);
CREATE TABLE svKhenThuong (
    ID_khen_thuong INT AUTO_INCREMENT PRIMARY KEY,
    ID_sv INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Hinh_thuc VARCHAR(200) NULL,
    Ly_do VARCHAR(500) NULL,
    So_quyet_dinh VARCHAR(50) NULL,
    Ngay_quyet_dinh DATETIME NULL,
    ID_loai_kt INT NULL,
    ID_cap_khen_thuong INT NULL
);
-- Academic status decisions (DiemHocVu_DAL): credit-system warnings and expulsions, year-end decisions
CREATE TABLE svTongHopXetThoiHocCanhBao (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_lop INT NULL,
    TBCTL DOUBLE NULL,
    TBCTK DOUBLE NULL,
    TBC_ky_xet DOUBLE NULL,
    Nam_dao_tao INT NULL,
    Tong_so_tin_chi_no DOUBLE NULL,
    Ly_do VARCHAR(1000) NULL,
    Canh_bao_dang_ky_hoc BOOLEAN NULL,
    Du_lieu_xet VARCHAR(4000) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svTongHopXetThoiHoc (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_lop INT NULL,
    Ly_do VARCHAR(1000) NULL,
    Du_lieu_xet VARCHAR(4000) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svXetLenLopDanhSach (
    ID_sv INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_lop INT NULL,
    TBCHT_nam DOUBLE NULL,
    TBCHT_toan_khoa DOUBLE NULL,
    Tong_so_hoc_trinh_no DOUBLE NULL,
    Nam_dao_tao INT NULL,
    Trang_thai INT NULL,
    Ly_do VARCHAR(1000) NULL,
    Du_lieu_xet VARCHAR(4000) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Nam_hoc)
);
-- Certificates: the courses each certificate needs and the certificates granted (DiemHocVu_DAL)
CREATE TABLE svChungChi (
    ID_chung_chi INT AUTO_INCREMENT PRIMARY KEY,
    Ten_chung_chi VARCHAR(200) NULL,
    Loai_chung_chi VARCHAR(200) NULL,
    Bat_buoc_tot_nghiep BOOLEAN NOT NULL DEFAULT 0
);
CREATE TABLE svChungChiHocPhan (
    ID_chung_chi INT NOT NULL,
    ID_mon INT NOT NULL,
    Tu_chon BOOLEAN NOT NULL DEFAULT 0,
    Nhom_tu_chon INT NULL,
    PRIMARY KEY (ID_chung_chi, ID_mon)
);
CREATE TABLE svChungChiSinhVien (
    ID_sv INT NOT NULL,
    ID_chung_chi INT NOT NULL,
    TBCHT DOUBLE NULL,
    ID_xep_loai INT NULL,
    Ngay_cap DATETIME NULL,
    Ngay_het_han DATETIME NULL,
    PRIMARY KEY (ID_sv, ID_chung_chi)
);
-- Conduct scores (DiemRenLuyenDAL): criteria, marks per criterion, the bands and the summaries
CREATE TABLE svLoaiRenLuyen (
    ID_loai_rl INT AUTO_INCREMENT PRIMARY KEY,
    STT INT NULL,
    Ten_loai VARCHAR(300) NULL,
    Diem_toi_da DOUBLE NULL
);
CREATE TABLE svDiemRenLuyen (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_loai_rl INT NOT NULL,
    Diem DOUBLE NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc, ID_loai_rl)
);
CREATE TABLE svXepLoaiRenLuyen (
    ID_xep_loai INT AUTO_INCREMENT PRIMARY KEY,
    Xep_loai VARCHAR(100) NULL,
    Xep_loai_en VARCHAR(100) NULL,
    Tu_diem DOUBLE NULL,
    Den_diem DOUBLE NULL
);
CREATE TABLE svDiemRenLuyenHocKy (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Tong_diem_RL DOUBLE NULL,
    ID_xep_loai INT NULL,
    Ha_diem_rl_ky BOOLEAN NULL,
    Ky_luat VARCHAR(500) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc)
);
CREATE TABLE svDiemRenLuyenNamHoc (
    ID_sv INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Tong_diem_RL DOUBLE NULL,
    ID_xep_loai INT NULL,
    Tong_diem_rl_ky1 DOUBLE NULL, ID_xep_loai_ky1 INT NULL, Ha_diem_rl_ky1 BOOLEAN NULL, Ky_luat_ky1 VARCHAR(500) NULL,
    Tong_diem_rl_ky2 DOUBLE NULL, ID_xep_loai_ky2 INT NULL, Ha_diem_rl_ky2 BOOLEAN NULL, Ky_luat_ky2 VARCHAR(500) NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL,
    PRIMARY KEY (ID_sv, Nam_hoc)
);
CREATE TABLE svDiemRenLuyenToanKhoa (
    ID_sv INT NOT NULL PRIMARY KEY,
    Tong_diem_RL DOUBLE NULL,
    ID_xep_loai INT NULL,
    Ky_luat VARCHAR(500) NULL,
    Tinh_theo_ky BOOLEAN NULL,
    CreateUserName VARCHAR(50) NULL,
    CreateDate DATETIME NULL
);

-- Catalogs and rows of the statistics reports (001 DiemHocPhanThongke, HoSoSinhVienThongke, KhenThuongThongke,
-- KyLuatThongke): discipline acts and measures, award kinds, admission areas, nationalities, aid kinds,
-- family backgrounds, target groups, the 10-point grade bands and districts
CREATE TABLE svXuLy (
    ID_xu_ly INT AUTO_INCREMENT PRIMARY KEY,
    Ma_xu_ly VARCHAR(20) NULL,
    Xu_ly VARCHAR(200) NOT NULL,
    Muc_xu_ly INT NOT NULL DEFAULT 0
);
CREATE TABLE svHanhVi (
    ID_hanh_vi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_hanh_vi VARCHAR(20) NULL,
    Hanh_vi VARCHAR(200) NOT NULL
);
CREATE TABLE svLoaiKhenThuong (
    ID_loai_kt INT AUTO_INCREMENT PRIMARY KEY,
    Ma_loai_kt VARCHAR(20) NULL,
    Loai_khen_thuong VARCHAR(200) NOT NULL
);
CREATE TABLE svKhuVuc (
    ID_kv INT AUTO_INCREMENT PRIMARY KEY,
    Ma_kv VARCHAR(20) NULL,
    Ten_kv VARCHAR(100) NOT NULL
);
CREATE TABLE svQuocTich (
    ID_quoc_tich INT AUTO_INCREMENT PRIMARY KEY,
    Quoc_tich VARCHAR(100) NOT NULL
);
CREATE TABLE svDoiTuongHocBong (
    ID_dt_hb INT AUTO_INCREMENT PRIMARY KEY,
    Ten_dt_hb VARCHAR(200) NOT NULL
);
CREATE TABLE svThanhPhanXuatThan (
    ID_thanh_phan_xuat_than INT AUTO_INCREMENT PRIMARY KEY,
    Ten_thanh_phan VARCHAR(200) NOT NULL
);
CREATE TABLE svNhomDoiTuong (
    ID_nhom_doi_tuong INT AUTO_INCREMENT PRIMARY KEY,
    Ten_nhom VARCHAR(200) NOT NULL
);
CREATE TABLE svXepLoaiPhoDiemThang10 (
    ID_pho_diem INT AUTO_INCREMENT PRIMARY KEY,
    Ten_pho_diem VARCHAR(50) NOT NULL,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL
);
CREATE TABLE svHuyen (
    ID_huyen INT AUTO_INCREMENT PRIMARY KEY,
    Ten_huyen VARCHAR(100) NOT NULL,
    ID_tinh VARCHAR(10) NULL
);
-- Teaching schedule (001 LichGiangDay): periods of the day, ways of teaching, and the weekly
-- events of administrative-class (year-system) teaching, one row per week starting on its Monday
CREATE TABLE tkbCaHoc (
    ID_ca INT AUTO_INCREMENT PRIMARY KEY,
    Ten_ca VARCHAR(50) NOT NULL,
    Tu_gio VARCHAR(10) NULL,
    Den_gio VARCHAR(10) NULL
);
CREATE TABLE tkbHinhThucHoc (
    ID_hinh_thuc_hoc INT AUTO_INCREMENT PRIMARY KEY,
    Ten_hinh_thuc_hoc VARCHAR(100) NOT NULL
);
CREATE TABLE tkbSukiensNienChe (
    ID_su_kien INT AUTO_INCREMENT PRIMARY KEY,
    ID_lop INT NOT NULL,
    ID_mon INT NOT NULL,
    ID_cb INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    Thu INT NOT NULL,
    Ca_hoc INT NULL,
    Tu_tiet INT NULL,
    Den_tiet INT NULL,
    ID_phong INT NULL,
    ID_hinh_thuc_hoc INT NULL,
    Tu_ngay_sk DATETIME NOT NULL,
    Den_ngay_sk DATETIME NULL
);
-- One student's transcript (001 DiemSinhVien): marks, components and exam marks as deleted (kept by
-- triggers on delete), cancelled results, improvement sittings set aside, and course mappings between programmes
CREATE TABLE svDiemXoa (
    ID_diem INT NOT NULL,
    ID_dv VARCHAR(10) NULL,
    ID_sv INT NOT NULL,
    ID_mon INT NOT NULL,
    ID_dt INT NOT NULL,
    Hoc_ky INT NULL,
    Nam_hoc VARCHAR(10) NULL,
    UserName VARCHAR(50) NULL,
    Ngay_xoa DATETIME NULL
);
CREATE TABLE svDiemThanhPhanXoa (
    ID_diem_tp INT NOT NULL,
    ID_diem INT NOT NULL,
    ID_thanh_phan INT NOT NULL,
    Lan_kiem_tra INT NULL,
    Lan_hoc_TP INT NULL,
    Hoc_ky_TP INT NULL,
    Nam_hoc_TP VARCHAR(10) NULL,
    Diem DOUBLE NULL,
    UserName VARCHAR(50) NULL,
    Ngay_xoa DATETIME NULL
);
CREATE TABLE svDiemThiXoa (
    ID_diem_thi INT NOT NULL,
    ID_diem INT NOT NULL,
    Lan_thi INT NULL,
    Lan_hoc_thi INT NULL,
    Hoc_ky_thi INT NULL,
    Nam_hoc_thi VARCHAR(10) NULL,
    Diem_thi DOUBLE NULL,
    Ghi_chu VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL,
    Ngay_xoa DATETIME NULL
);
CREATE TABLE svDiemHuyKetQua (
    ID_huy INT AUTO_INCREMENT PRIMARY KEY,
    ID_diem INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    Ly_do VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL,
    Ngay_huy DATETIME NULL
);
CREATE TABLE svDiemHocPhanXoa (
    ID_diem_hp INT NOT NULL PRIMARY KEY,
    ID_diem INT NOT NULL,
    Lan_thi_hp INT NOT NULL,
    Lan_hoc_hp INT NOT NULL,
    Hoc_ky_hp INT NULL,
    Nam_hoc_hp VARCHAR(10) NULL,
    TBCHP DOUBLE NULL,
    Diem_chu VARCHAR(10) NULL,
    Diem_so DOUBLE NULL,
    ID_diem_goc INT NULL,
    Cong_thuc_tinh_diem VARCHAR(1000) NULL,
    Du_lieu_tinh_diem VARCHAR(2000) NULL,
    Ghi_chu_hp VARCHAR(500) NULL,
    UserName VARCHAR(50) NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svMonHocAnhXa (
    ID_dt1 INT NOT NULL,
    ID_mon1 INT NOT NULL,
    ID_dt2 INT NOT NULL,
    ID_mon2 INT NOT NULL,
    PRIMARY KEY (ID_dt1, ID_mon1, ID_dt2, ID_mon2)
);
-- Knowledge blocks of a programme (general, foundation, major...); svChuongTrinhDaoTaoChiTiet.ID_kien_thuc
CREATE TABLE svKhoiKienThuc (
    ID_kien_thuc INT AUTO_INCREMENT PRIMARY KEY,
    Ma_kien_thuc VARCHAR(20) NULL,
    Ten_kien_thuc VARCHAR(200) NULL
);

-- Exam rooms of an exam (svToChucThiPhong: invigilators, markers, papers), re-marking requests
-- (svToChucThiPhucKhao) and the exam forms (svHinhThucThi; Trac_nghiem = multiple choice)
-- (TochucThi_DAL)
CREATE TABLE svToChucThiPhong (
    ID_phong_thi INT AUTO_INCREMENT PRIMARY KEY,
    ID_thi INT NOT NULL,
    ID_phong INT NULL,
    Ten_phong VARCHAR(50) NULL,
    So_sv INT NOT NULL DEFAULT 0,
    ID_lop INT NULL,
    ID_giam_thi1 INT NULL,
    ID_giam_thi2 INT NULL,
    ID_giam_thi3 INT NULL,
    ID_giam_thi4 INT NULL,
    ID_cham_thi1 INT NULL,
    ID_cham_thi2 INT NULL,
    So_bai_thi INT NULL,
    Dia_diem_cham_thi VARCHAR(500) NULL,
    Thoi_gian_cham_thi VARCHAR(200) NULL
);
CREATE TABLE svToChucThiPhucKhao (
    ID_phuc_khao INT AUTO_INCREMENT PRIMARY KEY,
    ID_thi INT NOT NULL,
    ID_ds_thi INT NOT NULL,
    Lan INT NOT NULL DEFAULT 1,
    Diem1 DOUBLE NULL,
    Diem2 DOUBLE NULL,
    Ghi_chu VARCHAR(500) NULL
);
CREATE TABLE svHinhThucThi (
    ID_hinh_thuc_thi INT AUTO_INCREMENT PRIMARY KEY,
    Ma_hinh_thuc_thi VARCHAR(20) NOT NULL,
    Hinh_thuc_thi VARCHAR(200) NOT NULL,
    Trac_nghiem BOOLEAN NOT NULL DEFAULT 0
);

-- Equivalent courses (MonHocTuongDuong_DAL): course ID_mon of So_tin_chi credits counts as ID_mon1
CREATE TABLE svMonHocTuongDuong (
    ID_mon INT NOT NULL,
    ID_mon1 INT NOT NULL,
    So_tin_chi DOUBLE NULL,
    So_tin_chi1 DOUBLE NULL,
    PRIMARY KEY (ID_mon, ID_mon1)
);

-- Class attendance log: one row per taught session of a class (NhatKyDiemDanhLop_DAL)
CREATE TABLE svNhatKyDiemDanhLop (
    ID_nhat_ky_diem_danh INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_lop INT NULL,
    ID_lop_tc INT NULL,
    ID_mon INT NOT NULL,
    ID_cb INT NULL,
    Phong_hoc VARCHAR(50) NULL,
    Ngay_diem_danh DATETIME NOT NULL,
    Thu_diem_danh INT NULL,
    Ca_hoc INT NULL,
    Nhom_thu INT NULL,
    Ten_lop_ghep VARCHAR(200) NULL,
    Lop_ghep BOOLEAN NOT NULL DEFAULT 0,
    Si_so_lop INT NULL,
    Si_so_di_hoc INT NULL,
    Si_so_lop_dd INT NULL,
    Si_so_di_hoc_dd INT NULL,
    Tong_so_tiet INT NULL,
    So_tiet_day INT NULL,
    Ghi_chu VARCHAR(500) NULL,
    So_phut_that_thoat INT NULL,
    Khong_ghi_hinh BOOLEAN NOT NULL DEFAULT 0,
    Khong_thoat_lop BOOLEAN NOT NULL DEFAULT 0,
    Nghi_hoc BOOLEAN NOT NULL DEFAULT 0,
    Hoc_bu BOOLEAN NOT NULL DEFAULT 0,
    Khong_bat_cam BOOLEAN NOT NULL DEFAULT 0,
    CreateDate DATETIME NULL,
    CreateUserName VARCHAR(50) NULL,
    ModifyDate DATETIME NULL,
    ModifyUserName VARCHAR(50) NULL
);

-- Registrations to sit an exam again to improve a passed mark (svToChucThiDangKyCaiThienDiem: the
-- student's online request with its approval; svDanhSachThiCaiThien: the office's list) and to
-- re-study a course (svDanhSachHocLai) (ToChucThiDangKyCaiThienDiem_DAL, DanhSachThiCaiThien_DAL,
-- DanhSachHocLai_DAL)
CREATE TABLE svToChucThiDangKyCaiThienDiem (
    ID_sv INT NOT NULL,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_mon INT NOT NULL,
    Duyet BOOLEAN NOT NULL DEFAULT 0,
    Hoc_ky_thi INT NULL,
    Nam_hoc_thi VARCHAR(10) NULL,
    Ghi_chu VARCHAR(500) NULL,
    Ngay_dang_ky DATETIME NULL,
    UserName VARCHAR(50) NULL,
    Ngay_duyet DATETIME NULL,
    PRIMARY KEY (ID_sv, Hoc_ky, Nam_hoc, ID_mon)
);
CREATE TABLE svDanhSachThiCaiThien (
    ID_dk_thi_lai INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_sv INT NOT NULL,
    ID_mon INT NOT NULL,
    So_hoc_trinh INT NULL,
    Ngay_cap_nhat DATETIME NULL
);
CREATE TABLE svDanhSachHocLai (
    ID_dk_hoc_lai INT AUTO_INCREMENT PRIMARY KEY,
    Hoc_ky INT NOT NULL,
    Nam_hoc VARCHAR(10) NOT NULL,
    ID_sv INT NOT NULL,
    ID_mon INT NOT NULL,
    So_hoc_trinh INT NULL,
    Ten_lop_hoc_lai VARCHAR(100) NULL,
    ID_lop INT NULL
);

-- Exam and component marks as they were before each change (kept by the update triggers of
-- 20_DiemLog_DAL.sql; DiemLog_DAL lists them beside svDiemThiXoa / svDiemThanhPhanXoa)
CREATE TABLE svDiemThiSua (
    ID_diem_thi INT NOT NULL,
    ID_diem INT NOT NULL,
    Lan_thi INT NULL,
    Lan_hoc_thi INT NULL,
    Hoc_ky_thi INT NULL,
    Nam_hoc_thi VARCHAR(10) NULL,
    Diem_thi_cu DOUBLE NULL,
    Diem_thi_moi DOUBLE NULL,
    UserName VARCHAR(50) NULL,
    Ngay_sua DATETIME NULL
);
CREATE TABLE svDiemThanhPhanSua (
    ID_diem_tp INT NOT NULL,
    ID_diem INT NOT NULL,
    ID_thanh_phan INT NOT NULL,
    Lan_kiem_tra INT NULL,
    Lan_hoc_TP INT NULL,
    Hoc_ky_TP INT NULL,
    Nam_hoc_TP VARCHAR(10) NULL,
    Diem_cu DOUBLE NULL,
    Diem_moi DOUBLE NULL,
    UserName VARCHAR(50) NULL,
    Ngay_sua DATETIME NULL
);

-- Conversion of a conduct score band to the value used in rankings (Diem_DAL, ThongTinDiemSinhVien_DAL)
CREATE TABLE svDiemRenLuyenQuyDoi (
    ID_quy_doi INT AUTO_INCREMENT PRIMARY KEY,
    Tu_diem DOUBLE NOT NULL,
    Den_diem DOUBLE NOT NULL,
    Diem_quy_doi DOUBLE NOT NULL,
    Xep_loai VARCHAR(100) NULL
);
