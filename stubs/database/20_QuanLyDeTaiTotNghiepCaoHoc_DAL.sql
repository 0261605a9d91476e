-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- QuanLyDeTaiTotNghiepCaoHoc_DAL (master's thesis topics, supervisors and defence committees).
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_HoiDong_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_DeTai_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_ChuaPhanHoiDong_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_DaPhanHoiDong_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_CapNhatDeTai_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_CapNhatHoiDong_Update;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Insert;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Update;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Update_ThanhVien;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_CheckExist;
DROP PROCEDURE IF EXISTS sp_svHoiDongBaoVeLuanVanTotNghiep_Used;
DELIMITER $$
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Load(IN pID_hoi_dong INT)
BEGIN
    SELECT * FROM svHoiDongBaoVeLuanVanTotNghiep WHERE ID_hoi_dong = pID_hoi_dong;
END$$
-- The year's committees with the number of theses assigned to each.
CREATE PROCEDURE sp_svDanhSachLuanVan_HoiDong_Load_List(IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT h.*, (SELECT COUNT(*) FROM svDanhSachLuanVan v WHERE v.ID_hoi_dong = h.ID_hoi_dong) AS So_luan_van
    FROM svHoiDongBaoVeLuanVanTotNghiep h
    WHERE pNam_hoc IS NULL OR h.Nam_hoc = pNam_hoc
    ORDER BY h.Ngay_bao_ve, h.Ten_hoi_dong;
END$$
-- The year's theses of the selected classes with their topic, supervisor and committee.
CREATE PROCEDURE sp_svDanhSachLuanVan_DeTai_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, v.Lan_xet, v.Nam_hoc, v.Ten_de_tai, v.Duyet_huong_dan,
           v.Duyet_phan_bien, v.Ghi_chu, v.Ho_ten_huong_dan1, v.Hoc_ham_huong_dan1, v.ID_cb_huong_dan1, v.Don_vi_cong_tac,
           v.Ngay_giao_de_tai, v.Ngay_bao_ve, v.ID_hoi_dong, h.Ten_hoi_dong, v.Hoan_thanh_sua_chua, v.Locked
    FROM svDanhSachLuanVan v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHoiDongBaoVeLuanVanTotNghiep h ON h.ID_hoi_dong = v.ID_hoi_dong
    WHERE (pNam_hoc IS NULL OR v.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- Those of them not yet given a committee.
CREATE PROCEDURE sp_svDanhSachLuanVan_ChuaPhanHoiDong_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, v.Lan_xet, v.Nam_hoc, v.Ten_de_tai,
           v.Ho_ten_huong_dan1, v.Hoc_ham_huong_dan1, v.Don_vi_cong_tac
    FROM svDanhSachLuanVan v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE (v.ID_hoi_dong IS NULL OR v.ID_hoi_dong = 0)
      AND (pNam_hoc IS NULL OR v.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachLuanVan_DaPhanHoiDong_Load_List(IN pID_hoi_dong INT)
BEGIN
    SELECT v.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, v.Lan_xet, v.Nam_hoc, v.Ten_de_tai,
           v.Ho_ten_huong_dan1, v.Hoc_ham_huong_dan1, v.Don_vi_cong_tac, v.Ngay_bao_ve, v.ID_hoi_dong
    FROM svDanhSachLuanVan v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE v.ID_hoi_dong = pID_hoi_dong
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachLuanVan_CapNhatDeTai_Update(IN pID_sv INT, IN pLan_xet INT, IN pNam_hoc VARCHAR(10), IN pTen_de_tai VARCHAR(1000),
    IN pDuyet_huong_dan BOOLEAN, IN pDuyet_phan_bien BOOLEAN, IN pGhi_chu VARCHAR(1000), IN pHo_ten_huong_dan1 VARCHAR(100),
    IN pDon_vi_cong_tac VARCHAR(200), IN pID_cb_huong_dan1 INT, IN pNgay_bao_ve DATETIME, IN pNgay_giao_de_tai DATETIME,
    IN pHoc_ham_huong_dan1 VARCHAR(100))
BEGIN
    UPDATE svDanhSachLuanVan SET Ten_de_tai = pTen_de_tai, Duyet_huong_dan = IFNULL(pDuyet_huong_dan, 0),
        Duyet_phan_bien = IFNULL(pDuyet_phan_bien, 0), Ghi_chu = pGhi_chu, Ho_ten_huong_dan1 = pHo_ten_huong_dan1,
        Don_vi_cong_tac = pDon_vi_cong_tac, ID_cb_huong_dan1 = pID_cb_huong_dan1, Ngay_bao_ve = pNgay_bao_ve,
        Ngay_giao_de_tai = pNgay_giao_de_tai, Hoc_ham_huong_dan1 = pHoc_ham_huong_dan1
    WHERE ID_sv = pID_sv AND Lan_xet = pLan_xet AND Nam_hoc = pNam_hoc;
END$$
-- Assigns (or, with 0, takes away) the committee; the defence date follows the committee's.
CREATE PROCEDURE sp_svDanhSachLuanVan_CapNhatHoiDong_Update(IN pID_sv INT, IN pLan_xet INT, IN pNam_hoc VARCHAR(10), IN pID_hoi_dong INT)
BEGIN
    UPDATE svDanhSachLuanVan v
    LEFT JOIN svHoiDongBaoVeLuanVanTotNghiep h ON h.ID_hoi_dong = pID_hoi_dong
    SET v.ID_hoi_dong = NULLIF(pID_hoi_dong, 0), v.Ngay_bao_ve = IFNULL(h.Ngay_bao_ve, v.Ngay_bao_ve)
    WHERE v.ID_sv = pID_sv AND v.Lan_xet = pLan_xet AND v.Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Insert(IN pNam_hoc VARCHAR(10), IN pTen_hoi_dong VARCHAR(200), IN pNgay_bao_ve DATETIME,
    IN pDia_diem_bao_ve VARCHAR(300), IN pHo_ten_thanh_vien1 VARCHAR(100), IN pVai_tro_thanh_vien1 VARCHAR(100),
    IN pHo_ten_thanh_vien2 VARCHAR(100), IN pVai_tro_thanh_vien2 VARCHAR(100), IN pHo_ten_thanh_vien3 VARCHAR(100),
    IN pVai_tro_thanh_vien3 VARCHAR(100), IN pHo_ten_thanh_vien4 VARCHAR(100), IN pVai_tro_thanh_vien4 VARCHAR(100),
    IN pHo_ten_thanh_vien5 VARCHAR(100), IN pVai_tro_thanh_vien5 VARCHAR(100), IN pDon_vi_cong_tac1 VARCHAR(200),
    IN pDon_vi_cong_tac2 VARCHAR(200), IN pDon_vi_cong_tac3 VARCHAR(200), IN pDon_vi_cong_tac4 VARCHAR(200),
    IN pDon_vi_cong_tac5 VARCHAR(200), IN pSoQD_hoi_dong VARCHAR(50), IN pNgayQD_hoi_dong DATETIME)
BEGIN
    INSERT INTO svHoiDongBaoVeLuanVanTotNghiep (Nam_hoc, Ten_hoi_dong, Ngay_bao_ve, Dia_diem_bao_ve, Ho_ten_thanh_vien1, Vai_tro_thanh_vien1,
        Ho_ten_thanh_vien2, Vai_tro_thanh_vien2, Ho_ten_thanh_vien3, Vai_tro_thanh_vien3, Ho_ten_thanh_vien4, Vai_tro_thanh_vien4,
        Ho_ten_thanh_vien5, Vai_tro_thanh_vien5, Don_vi_cong_tac1, Don_vi_cong_tac2, Don_vi_cong_tac3, Don_vi_cong_tac4,
        Don_vi_cong_tac5, SoQD_hoi_dong, NgayQD_hoi_dong)
    VALUES (pNam_hoc, pTen_hoi_dong, pNgay_bao_ve, pDia_diem_bao_ve, pHo_ten_thanh_vien1, pVai_tro_thanh_vien1,
        pHo_ten_thanh_vien2, pVai_tro_thanh_vien2, pHo_ten_thanh_vien3, pVai_tro_thanh_vien3, pHo_ten_thanh_vien4, pVai_tro_thanh_vien4,
        pHo_ten_thanh_vien5, pVai_tro_thanh_vien5, pDon_vi_cong_tac1, pDon_vi_cong_tac2, pDon_vi_cong_tac3, pDon_vi_cong_tac4,
        pDon_vi_cong_tac5, pSoQD_hoi_dong, pNgayQD_hoi_dong);
END$$
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Update(IN pID_hoi_dong INT, IN pNam_hoc VARCHAR(10), IN pTen_hoi_dong VARCHAR(200),
    IN pNgay_bao_ve DATETIME, IN pDia_diem_bao_ve VARCHAR(300), IN pHo_ten_thanh_vien1 VARCHAR(100), IN pVai_tro_thanh_vien1 VARCHAR(100),
    IN pHo_ten_thanh_vien2 VARCHAR(100), IN pVai_tro_thanh_vien2 VARCHAR(100), IN pHo_ten_thanh_vien3 VARCHAR(100),
    IN pVai_tro_thanh_vien3 VARCHAR(100), IN pHo_ten_thanh_vien4 VARCHAR(100), IN pVai_tro_thanh_vien4 VARCHAR(100),
    IN pHo_ten_thanh_vien5 VARCHAR(100), IN pVai_tro_thanh_vien5 VARCHAR(100), IN pDon_vi_cong_tac1 VARCHAR(200),
    IN pDon_vi_cong_tac2 VARCHAR(200), IN pDon_vi_cong_tac3 VARCHAR(200), IN pDon_vi_cong_tac4 VARCHAR(200),
    IN pDon_vi_cong_tac5 VARCHAR(200), IN pSoQD_hoi_dong VARCHAR(50), IN pNgayQD_hoi_dong DATETIME)
BEGIN
    UPDATE svHoiDongBaoVeLuanVanTotNghiep SET Nam_hoc = pNam_hoc, Ten_hoi_dong = pTen_hoi_dong, Ngay_bao_ve = pNgay_bao_ve,
        Dia_diem_bao_ve = pDia_diem_bao_ve, Ho_ten_thanh_vien1 = pHo_ten_thanh_vien1, Vai_tro_thanh_vien1 = pVai_tro_thanh_vien1,
        Ho_ten_thanh_vien2 = pHo_ten_thanh_vien2, Vai_tro_thanh_vien2 = pVai_tro_thanh_vien2, Ho_ten_thanh_vien3 = pHo_ten_thanh_vien3,
        Vai_tro_thanh_vien3 = pVai_tro_thanh_vien3, Ho_ten_thanh_vien4 = pHo_ten_thanh_vien4, Vai_tro_thanh_vien4 = pVai_tro_thanh_vien4,
        Ho_ten_thanh_vien5 = pHo_ten_thanh_vien5, Vai_tro_thanh_vien5 = pVai_tro_thanh_vien5, Don_vi_cong_tac1 = pDon_vi_cong_tac1,
        Don_vi_cong_tac2 = pDon_vi_cong_tac2, Don_vi_cong_tac3 = pDon_vi_cong_tac3, Don_vi_cong_tac4 = pDon_vi_cong_tac4,
        Don_vi_cong_tac5 = pDon_vi_cong_tac5, SoQD_hoi_dong = pSoQD_hoi_dong, NgayQD_hoi_dong = pNgayQD_hoi_dong
    WHERE ID_hoi_dong = pID_hoi_dong;
END$$
-- Changes one member (Thanh_vien_thu 1..5) of a committee.
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Update_ThanhVien(IN pID_hoi_dong INT, IN pHo_ten_thanh_vien VARCHAR(100),
    IN pVai_tro_thanh_vien VARCHAR(100), IN pDon_vi_cong_tac VARCHAR(200), IN pThanh_vien_thu INT)
BEGIN
    UPDATE svHoiDongBaoVeLuanVanTotNghiep SET
        Ho_ten_thanh_vien1 = IF(pThanh_vien_thu = 1, pHo_ten_thanh_vien, Ho_ten_thanh_vien1),
        Vai_tro_thanh_vien1 = IF(pThanh_vien_thu = 1, pVai_tro_thanh_vien, Vai_tro_thanh_vien1),
        Don_vi_cong_tac1 = IF(pThanh_vien_thu = 1, pDon_vi_cong_tac, Don_vi_cong_tac1),
        Ho_ten_thanh_vien2 = IF(pThanh_vien_thu = 2, pHo_ten_thanh_vien, Ho_ten_thanh_vien2),
        Vai_tro_thanh_vien2 = IF(pThanh_vien_thu = 2, pVai_tro_thanh_vien, Vai_tro_thanh_vien2),
        Don_vi_cong_tac2 = IF(pThanh_vien_thu = 2, pDon_vi_cong_tac, Don_vi_cong_tac2),
        Ho_ten_thanh_vien3 = IF(pThanh_vien_thu = 3, pHo_ten_thanh_vien, Ho_ten_thanh_vien3),
        Vai_tro_thanh_vien3 = IF(pThanh_vien_thu = 3, pVai_tro_thanh_vien, Vai_tro_thanh_vien3),
        Don_vi_cong_tac3 = IF(pThanh_vien_thu = 3, pDon_vi_cong_tac, Don_vi_cong_tac3),
        Ho_ten_thanh_vien4 = IF(pThanh_vien_thu = 4, pHo_ten_thanh_vien, Ho_ten_thanh_vien4),
        Vai_tro_thanh_vien4 = IF(pThanh_vien_thu = 4, pVai_tro_thanh_vien, Vai_tro_thanh_vien4),
        Don_vi_cong_tac4 = IF(pThanh_vien_thu = 4, pDon_vi_cong_tac, Don_vi_cong_tac4),
        Ho_ten_thanh_vien5 = IF(pThanh_vien_thu = 5, pHo_ten_thanh_vien, Ho_ten_thanh_vien5),
        Vai_tro_thanh_vien5 = IF(pThanh_vien_thu = 5, pVai_tro_thanh_vien, Vai_tro_thanh_vien5),
        Don_vi_cong_tac5 = IF(pThanh_vien_thu = 5, pDon_vi_cong_tac, Don_vi_cong_tac5)
    WHERE ID_hoi_dong = pID_hoi_dong;
END$$
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Delete(IN pID_hoi_dong INT)
BEGIN
    DELETE FROM svHoiDongBaoVeLuanVanTotNghiep WHERE ID_hoi_dong = pID_hoi_dong;
END$$
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_CheckExist(IN pNam_hoc VARCHAR(10), IN pTen_hoi_dong VARCHAR(200))
BEGIN
    SELECT ID_hoi_dong FROM svHoiDongBaoVeLuanVanTotNghiep WHERE Nam_hoc = pNam_hoc AND Ten_hoi_dong = pTen_hoi_dong ORDER BY ID_hoi_dong;
END$$
-- The theses assigned to the committee (a committee in use is not deleted by the screen).
CREATE PROCEDURE sp_svHoiDongBaoVeLuanVanTotNghiep_Used(IN pID_hoi_dong INT)
BEGIN
    SELECT ID_sv, Lan_xet, Nam_hoc FROM svDanhSachLuanVan WHERE ID_hoi_dong = pID_hoi_dong;
END$$
DELIMITER ;
