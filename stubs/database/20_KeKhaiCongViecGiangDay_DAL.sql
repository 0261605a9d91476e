-- MariaDB stand-in for the product's SQL Server database (not part of the product): KeKhaiCongViecGiangDay_DAL's
-- procedures (teaching workload entries, hour and pay totals per lecturer, exam work, rates and coefficients).
DROP PROCEDURE IF EXISTS sp_KeKhaiCongViecGiangDay_Load_List;
DROP PROCEDURE IF EXISTS sp_gdTongHopGioGiangDayLyThuyetKhoa;
DROP PROCEDURE IF EXISTS sp_gdTongHopGioGiangDayThucHanhKhoa;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDay_CheckExist;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDay_Load;
DROP PROCEDURE IF EXISTS sp_gdThanhToanGiangDayGiangVien_Load;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecThi_Load;
DROP PROCEDURE IF EXISTS sp_gdTongHopGioThi;
DROP PROCEDURE IF EXISTS sp_gdDonGia_Load;
DROP PROCEDURE IF EXISTS sp_gdHeSoLop_Load;
DROP PROCEDURE IF EXISTS sp_gdHeSoNgoaiGio_Load;
DROP PROCEDURE IF EXISTS sp_gdCaHoc_Load;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDay_Insert;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDay_Update;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDayLyThuyet_Update;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDayThucHanh_Update;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecGiangDay_Delete;
DROP PROCEDURE IF EXISTS sp_gdDonGia_Insert;
DROP PROCEDURE IF EXISTS sp_gdDonGia_Update;
DROP PROCEDURE IF EXISTS sp_gdDonGia_Delete;
DROP PROCEDURE IF EXISTS sp_gdDonGia_Copy;
DROP PROCEDURE IF EXISTS sp_gdDonGia_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_KeKhaiCongViecGiangDay_Load_List()
BEGIN
    SELECT g.*, k.Ten_khoa, h.Ten_he FROM gdKeKhaiCongViecGiangDay g
    LEFT JOIN svKhoa k ON k.ID_khoa = g.ID_khoa LEFT JOIN svHe h ON h.ID_he = g.ID_he
    ORDER BY g.Nam_hoc DESC, g.Hoc_ky DESC, g.ID_gv, g.Ten_mon;
END$$
-- Theory hours per lecturer of the faculty in the term
CREATE PROCEDURE sp_gdTongHopGioGiangDayLyThuyetKhoa(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT g.ID_gv, COUNT(*) AS So_lop, SUM(g.So_tiet_LT) AS So_tiet_LT, SUM(g.So_gio_LT) AS So_gio_LT
    FROM gdKeKhaiCongViecGiangDay g
    WHERE g.Hoc_ky = pHoc_ky AND g.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR g.ID_khoa = pID_khoa)
      AND g.So_tiet_LT > 0
    GROUP BY g.ID_gv ORDER BY g.ID_gv;
END$$
-- Practice hours (with the hours serving practice) per lecturer of the faculty in the term
CREATE PROCEDURE sp_gdTongHopGioGiangDayThucHanhKhoa(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT g.ID_gv, COUNT(*) AS So_lop, SUM(g.So_tiet_TH) AS So_tiet_TH, SUM(g.So_nhom) AS So_nhom, SUM(g.So_gio_TH) AS So_gio_TH,
           SUM(g.So_gio_phuc_vu_TH) AS So_gio_phuc_vu_TH
    FROM gdKeKhaiCongViecGiangDay g
    WHERE g.Hoc_ky = pHoc_ky AND g.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR g.ID_khoa = pID_khoa)
      AND g.So_tiet_TH > 0
    GROUP BY g.ID_gv ORDER BY g.ID_gv;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDay_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_lop INT, pID_cong_viec INT)
BEGIN
    SELECT ID_cv_gd FROM gdKeKhaiCongViecGiangDay
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_lop = pID_lop AND ID_cong_viec = pID_cong_viec ORDER BY ID_cv_gd;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDay_Load(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT g.*, k.Ten_khoa, h.Ten_he FROM gdKeKhaiCongViecGiangDay g
    LEFT JOIN svKhoa k ON k.ID_khoa = g.ID_khoa LEFT JOIN svHe h ON h.ID_he = g.ID_he
    WHERE g.Hoc_ky = pHoc_ky AND g.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR g.ID_khoa = pID_khoa)
    ORDER BY g.ID_gv, g.Ten_mon, g.Ten_lop;
END$$
-- Pay per lecturer: the amounts saved on the entries (Thanh_tien)
CREATE PROCEDURE sp_gdThanhToanGiangDayGiangVien_Load(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT g.ID_gv, SUM(g.So_gio_LT) AS So_gio_LT, SUM(g.So_gio_TH) AS So_gio_TH, SUM(g.So_gio_phuc_vu_TH) AS So_gio_phuc_vu_TH,
           SUM(g.Thanh_tien) AS Thanh_tien
    FROM gdKeKhaiCongViecGiangDay g
    WHERE g.Hoc_ky = pHoc_ky AND g.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR g.ID_khoa = pID_khoa)
    GROUP BY g.ID_gv ORDER BY g.ID_gv;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecThi_Load(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT d.*, k.Ten_khoa, h.Ten_he FROM gdKeKhaiCongViecDaoTao d
    LEFT JOIN svKhoa k ON k.ID_khoa = d.ID_khoa LEFT JOIN svHe h ON h.ID_he = d.ID_he
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR d.ID_khoa = pID_khoa)
    ORDER BY d.Ten_mon;
END$$
-- Exam work totals of the faculty per kind of work
CREATE PROCEDURE sp_gdTongHopGioThi(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_khoa INT)
BEGIN
    SELECT d.ID_khoa, d.ID_cong_viec, COUNT(*) AS So_mon, SUM(d.So_lop_tc) AS So_lop_tc, SUM(d.So_phong_thi) AS So_phong_thi,
           SUM(d.So_sv_hoc) AS So_sv_hoc, SUM(d.Tien_ra_de) AS Tien_ra_de, SUM(d.Tien_coi_thi) AS Tien_coi_thi,
           SUM(d.Tien_cham_thi) AS Tien_cham_thi, SUM(d.Tien_chi_dao_phuc_vu) AS Tien_chi_dao_phuc_vu,
           SUM(d.Tien_ra_de + d.Tien_coi_thi + d.Tien_cham_thi + d.Tien_chi_dao_phuc_vu) AS Tong_tien
    FROM gdKeKhaiCongViecDaoTao d
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc AND (pID_khoa IS NULL OR pID_khoa = 0 OR d.ID_khoa = pID_khoa)
    GROUP BY d.ID_khoa, d.ID_cong_viec ORDER BY d.ID_khoa, d.ID_cong_viec;
END$$
CREATE PROCEDURE sp_gdDonGia_Load()
BEGIN
    SELECT * FROM gdDonGia ORDER BY Nam_hoc DESC, Hoc_ky DESC, ID_hoc_ham, ID_loai_lop;
END$$
CREATE PROCEDURE sp_gdHeSoLop_Load()
BEGIN
    SELECT * FROM gdHeSoLop ORDER BY Tu_so_sv;
END$$
CREATE PROCEDURE sp_gdHeSoNgoaiGio_Load()
BEGIN
    SELECT * FROM gdHeSoNgoaiGio ORDER BY ID_ngoai_gio;
END$$
-- Sessions; with a credit class, the sessions its timetable periods fall in
CREATE PROCEDURE sp_gdCaHoc_Load(pID_lop_tc INT)
BEGIN
    IF pID_lop_tc IS NULL THEN
        SELECT * FROM gdCaHoc ORDER BY Tu_tiet;
    ELSE
        SELECT DISTINCT c.* FROM gdCaHoc c
        INNER JOIN tkbSukiensTinChi s ON s.ID_lop_tc = pID_lop_tc AND s.Tu_tiet BETWEEN c.Tu_tiet AND c.Den_tiet
        ORDER BY c.Tu_tiet;
    END IF;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDay_Insert(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_he INT, pKhoa_hoc INT, pID_cong_viec INT,
    pID_gv INT, pID_lop INT, pTen_lop VARCHAR(100), pID_loai_lop INT, pID_mon INT, pTen_mon VARCHAR(200), pSo_tiet_LT INT,
    pSo_tiet_TH INT, pSo_sv INT, pSo_nhom INT, pSo_sv_nhom INT, pSo_gio_LT DOUBLE, pSo_gio_TH DOUBLE, pSo_gio_phuc_vu_TH DOUBLE,
    pID_ngoai_gio INT, pID_ngoai_truong INT, pNguon_nhap_lieu BOOLEAN, pUser_create VARCHAR(50), pDuyet_gv BOOLEAN,
    pDuyet_khoa BOOLEAN, pUser_duyet_khoa VARCHAR(50), pDuyet_phong BOOLEAN, pUser_duyet_phong VARCHAR(50), pID_khoa INT,
    pHe_so_lop DOUBLE, pHe_so_ca DOUBLE, pBT BOOLEAN)
BEGIN
    INSERT INTO gdKeKhaiCongViecGiangDay (Hoc_ky, Nam_hoc, ID_he, Khoa_hoc, ID_cong_viec, ID_gv, ID_lop, Ten_lop, ID_loai_lop, ID_mon,
        Ten_mon, So_tiet_LT, So_tiet_TH, So_sv, So_nhom, So_sv_nhom, So_gio_LT, So_gio_TH, So_gio_phuc_vu_TH, ID_ngoai_gio,
        ID_ngoai_truong, Nguon_nhap_lieu, User_create, Create_date, Duyet_gv, Duyet_khoa, User_duyet_khoa, Duyet_phong,
        User_duyet_phong, ID_khoa, He_so_lop, He_so_ca, BT)
    VALUES (pHoc_ky, pNam_hoc, pID_he, pKhoa_hoc, pID_cong_viec, pID_gv, pID_lop, pTen_lop, pID_loai_lop, pID_mon, pTen_mon,
        IFNULL(pSo_tiet_LT, 0), IFNULL(pSo_tiet_TH, 0), IFNULL(pSo_sv, 0), IFNULL(pSo_nhom, 0), IFNULL(pSo_sv_nhom, 0),
        IFNULL(pSo_gio_LT, 0), IFNULL(pSo_gio_TH, 0), IFNULL(pSo_gio_phuc_vu_TH, 0), pID_ngoai_gio, pID_ngoai_truong,
        IFNULL(pNguon_nhap_lieu, 0), pUser_create, NOW(), IFNULL(pDuyet_gv, 0), IFNULL(pDuyet_khoa, 0), pUser_duyet_khoa,
        IFNULL(pDuyet_phong, 0), pUser_duyet_phong, pID_khoa, IFNULL(pHe_so_lop, 1), IFNULL(pHe_so_ca, 1), IFNULL(pBT, 0));
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDay_Update(pID_cv_gd INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_he INT, pKhoa_hoc INT,
    pID_cong_viec INT, pID_gv INT, pID_lop INT, pTen_lop VARCHAR(100), pID_loai_lop INT, pID_mon INT, pTen_mon VARCHAR(200),
    pSo_tiet_LT INT, pSo_tiet_TH INT, pSo_sv INT, pSo_nhom INT, pSo_sv_nhom INT, pSo_gio_LT DOUBLE, pSo_gio_TH DOUBLE,
    pSo_gio_phuc_vu_TH DOUBLE, pID_ngoai_gio INT, pID_ngoai_truong INT, pNguon_nhap_lieu BOOLEAN, pUser_create VARCHAR(50),
    pDuyet_gv BOOLEAN, pDuyet_khoa BOOLEAN, pUser_duyet_khoa VARCHAR(50), pDuyet_phong BOOLEAN, pUser_duyet_phong VARCHAR(50),
    pID_khoa INT, pHe_so_lop DOUBLE, pDon_gia INT, pDon_gia_thuc_hanh INT, pDon_gia_phuc_vu_thuc_hanh INT, pThanh_tien INT,
    pBT BOOLEAN)
BEGIN
    UPDATE gdKeKhaiCongViecGiangDay SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_he = pID_he, Khoa_hoc = pKhoa_hoc,
        ID_cong_viec = pID_cong_viec, ID_gv = pID_gv, ID_lop = pID_lop, Ten_lop = pTen_lop, ID_loai_lop = pID_loai_lop,
        ID_mon = pID_mon, Ten_mon = pTen_mon, So_tiet_LT = IFNULL(pSo_tiet_LT, 0), So_tiet_TH = IFNULL(pSo_tiet_TH, 0),
        So_sv = IFNULL(pSo_sv, 0), So_nhom = IFNULL(pSo_nhom, 0), So_sv_nhom = IFNULL(pSo_sv_nhom, 0),
        So_gio_LT = IFNULL(pSo_gio_LT, 0), So_gio_TH = IFNULL(pSo_gio_TH, 0), So_gio_phuc_vu_TH = IFNULL(pSo_gio_phuc_vu_TH, 0),
        ID_ngoai_gio = pID_ngoai_gio, ID_ngoai_truong = pID_ngoai_truong, Nguon_nhap_lieu = IFNULL(pNguon_nhap_lieu, 0),
        User_create = pUser_create, Duyet_gv = IFNULL(pDuyet_gv, 0), Duyet_khoa = IFNULL(pDuyet_khoa, 0),
        User_duyet_khoa = pUser_duyet_khoa, Duyet_phong = IFNULL(pDuyet_phong, 0), User_duyet_phong = pUser_duyet_phong,
        ID_khoa = pID_khoa, He_so_lop = IFNULL(pHe_so_lop, 1), Don_gia = IFNULL(pDon_gia, 0),
        Don_gia_thuc_hanh = IFNULL(pDon_gia_thuc_hanh, 0), Don_gia_phuc_vu_thuc_hanh = IFNULL(pDon_gia_phuc_vu_thuc_hanh, 0),
        Thanh_tien = IFNULL(pThanh_tien, 0), BT = IFNULL(pBT, 0), Modify_date = NOW()
    WHERE ID_cv_gd = pID_cv_gd;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDayLyThuyet_Update(pID_cv_gd INT, pID_gv INT, pID_loai_lop INT, pSo_tiet_LT INT, pSo_sv INT,
    pSo_gio_LT DOUBLE, pSo_gio_TH DOUBLE, pHe_so_lop DOUBLE, pHe_so_ca DOUBLE)
BEGIN
    UPDATE gdKeKhaiCongViecGiangDay SET ID_gv = pID_gv, ID_loai_lop = pID_loai_lop, So_tiet_LT = IFNULL(pSo_tiet_LT, 0),
        So_sv = IFNULL(pSo_sv, 0), So_gio_LT = IFNULL(pSo_gio_LT, 0), So_gio_TH = IFNULL(pSo_gio_TH, 0),
        He_so_lop = IFNULL(pHe_so_lop, 1), He_so_ca = IFNULL(pHe_so_ca, 1), Modify_date = NOW()
    WHERE ID_cv_gd = pID_cv_gd;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDayThucHanh_Update(pID_cv_gd INT, pSo_tiet_TH INT, pSo_nhom INT, pSo_sv_nhom INT,
    pSo_gio_TH DOUBLE)
BEGIN
    UPDATE gdKeKhaiCongViecGiangDay SET So_tiet_TH = IFNULL(pSo_tiet_TH, 0), So_nhom = IFNULL(pSo_nhom, 0),
        So_sv_nhom = IFNULL(pSo_sv_nhom, 0), So_gio_TH = IFNULL(pSo_gio_TH, 0), Modify_date = NOW()
    WHERE ID_cv_gd = pID_cv_gd;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecGiangDay_Delete(pID_cv_gd INT)
BEGIN
    DELETE FROM gdKeKhaiCongViecGiangDay WHERE ID_cv_gd = pID_cv_gd;
END$$
CREATE PROCEDURE sp_gdDonGia_Insert(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_hoc_ham INT, pID_loai_lop INT, pDon_gia INT,
    pDon_gia_thuc_hanh INT, pDon_gia_phuc_vu_thuc_hanh INT, pDon_gia_ra_de INT, pDon_gia_coi_thi INT, pDon_gia_cham_bai INT,
    pDon_gia_chi_dao_thi INT)
BEGIN
    INSERT INTO gdDonGia (Hoc_ky, Nam_hoc, ID_hoc_ham, ID_loai_lop, Don_gia, Don_gia_thuc_hanh, Don_gia_phuc_vu_thuc_hanh,
        Don_gia_ra_de, Don_gia_coi_thi, Don_gia_cham_bai, Don_gia_chi_dao_thi)
    VALUES (pHoc_ky, pNam_hoc, pID_hoc_ham, pID_loai_lop, IFNULL(pDon_gia, 0), IFNULL(pDon_gia_thuc_hanh, 0),
        IFNULL(pDon_gia_phuc_vu_thuc_hanh, 0), IFNULL(pDon_gia_ra_de, 0), IFNULL(pDon_gia_coi_thi, 0), IFNULL(pDon_gia_cham_bai, 0),
        IFNULL(pDon_gia_chi_dao_thi, 0));
END$$
CREATE PROCEDURE sp_gdDonGia_Update(pID_don_gia INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_hoc_ham INT, pID_loai_lop INT,
    pDon_gia INT, pDon_gia_thuc_hanh INT, pDon_gia_phuc_vu_thuc_hanh INT, pDon_gia_ra_de INT, pDon_gia_coi_thi INT,
    pDon_gia_cham_bai INT, pDon_gia_chi_dao_thi INT)
BEGIN
    UPDATE gdDonGia SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_hoc_ham = pID_hoc_ham, ID_loai_lop = pID_loai_lop,
        Don_gia = IFNULL(pDon_gia, 0), Don_gia_thuc_hanh = IFNULL(pDon_gia_thuc_hanh, 0),
        Don_gia_phuc_vu_thuc_hanh = IFNULL(pDon_gia_phuc_vu_thuc_hanh, 0), Don_gia_ra_de = IFNULL(pDon_gia_ra_de, 0),
        Don_gia_coi_thi = IFNULL(pDon_gia_coi_thi, 0), Don_gia_cham_bai = IFNULL(pDon_gia_cham_bai, 0),
        Don_gia_chi_dao_thi = IFNULL(pDon_gia_chi_dao_thi, 0)
    WHERE ID_don_gia = pID_don_gia;
END$$
CREATE PROCEDURE sp_gdDonGia_Delete(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_hoc_ham INT, pID_loai_lop INT)
BEGIN
    DELETE FROM gdDonGia WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_hoc_ham = pID_hoc_ham AND ID_loai_lop = pID_loai_lop;
END$$
-- Copies the term's rates to the new term, skipping rates the new term already has
CREATE PROCEDURE sp_gdDonGia_Copy(pHoc_ky INT, pNam_hoc VARCHAR(20), pHoc_ky_new INT, pNam_hoc_new VARCHAR(20))
BEGIN
    INSERT INTO gdDonGia (Hoc_ky, Nam_hoc, ID_hoc_ham, ID_loai_lop, Don_gia, Don_gia_thuc_hanh, Don_gia_phuc_vu_thuc_hanh,
        Don_gia_ra_de, Don_gia_coi_thi, Don_gia_cham_bai, Don_gia_chi_dao_thi)
    SELECT pHoc_ky_new, pNam_hoc_new, s.ID_hoc_ham, s.ID_loai_lop, s.Don_gia, s.Don_gia_thuc_hanh, s.Don_gia_phuc_vu_thuc_hanh,
        s.Don_gia_ra_de, s.Don_gia_coi_thi, s.Don_gia_cham_bai, s.Don_gia_chi_dao_thi
    FROM gdDonGia s
    WHERE s.Hoc_ky = pHoc_ky AND s.Nam_hoc = pNam_hoc
      AND NOT EXISTS (SELECT 1 FROM gdDonGia t WHERE t.Hoc_ky = pHoc_ky_new AND t.Nam_hoc = pNam_hoc_new
                      AND t.ID_hoc_ham = s.ID_hoc_ham AND t.ID_loai_lop = s.ID_loai_lop);
END$$
CREATE PROCEDURE sp_gdDonGia_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_hoc_ham INT, pID_loai_lop INT)
BEGIN
    SELECT * FROM gdDonGia WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_hoc_ham = pID_hoc_ham AND ID_loai_lop = pID_loai_lop;
END$$
DELIMITER ;
