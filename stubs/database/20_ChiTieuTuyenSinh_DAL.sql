-- MariaDB stand-in for the product's SQL Server database (not part of the product): ChiTieuTuyenSinh_DAL's
-- procedures (admission quotas per year, system and major; the majors' review summary, which
-- HoSoTuyenSinh_DAL also calls).
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_Load;
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_XetTuyen_Nganh_TuyenSinh;
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_Insert;
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_Update;
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_Delete;
DROP PROCEDURE IF EXISTS sp_svChiTieuTuyenSinh_CheckExits;
DELIMITER $$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_Load(pID_chi_tieu_tuyen_sinh INT)
BEGIN
    SELECT c.*, h.Ten_he, n.Ma_nganh, n.Ten_nganh FROM svChiTieuTuyenSinh c
    LEFT JOIN svHe h ON h.ID_he = c.ID_he LEFT JOIN svNganh n ON n.ID_nganh = c.ID_nganh
    WHERE c.ID_chi_tieu_tuyen_sinh = pID_chi_tieu_tuyen_sinh;
END$$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_Load_List(pNam_tuyen_sinh INT)
BEGIN
    SELECT c.*, h.Ten_he, n.Ma_nganh, n.Ten_nganh FROM svChiTieuTuyenSinh c
    LEFT JOIN svHe h ON h.ID_he = c.ID_he LEFT JOIN svNganh n ON n.ID_nganh = c.ID_nganh
    WHERE pNam_tuyen_sinh IS NULL OR c.Nam_tuyen_sinh = pNam_tuyen_sinh
    ORDER BY h.Ten_he, n.Ma_nganh;
END$$
-- Majors of the year and system with their quota and cut-off, the registrations for each and those
-- admitted (in the round when given)
CREATE PROCEDURE sp_svHoSoTuyenSinh_XetTuyen_Nganh_TuyenSinh(pNam_tuyen_sinh INT, pID_he INT, pDot_xet INT)
BEGIN
    SELECT c.ID_chi_tieu_tuyen_sinh, c.Nam_tuyen_sinh, c.ID_he, c.ID_nganh, c.ID_nganh AS ID_nganh_tuyen_sinh, n.Ma_nganh,
           n.Ten_nganh, c.Chi_tieu_tuyen_sinh, c.Chi_tieu_tuyen_sinh1, c.Diem_san_xet_tuyen,
           (SELECT COUNT(*) FROM svTuyenSinhDangKyXetTuyen d INNER JOIN svHoSoTuyenSinh hs ON hs.ID_ho_so = d.ID_ho_so
            WHERE d.ID_nganh_tuyen_sinh = c.ID_nganh AND hs.Nam_tuyen_sinh = c.Nam_tuyen_sinh) AS So_dang_ky,
           (SELECT COUNT(*) FROM svHoSoTuyenSinh hs WHERE hs.Nam_tuyen_sinh = c.Nam_tuyen_sinh AND hs.Trung_tuyen = 1
            AND hs.id_he_nhap_hoc = c.ID_he AND hs.ID_nganh_nhap_hoc = c.ID_nganh
            AND (pDot_xet IS NULL OR pDot_xet = 0 OR hs.Dot_xet = pDot_xet)) AS So_trung_tuyen
    FROM svChiTieuTuyenSinh c LEFT JOIN svNganh n ON n.ID_nganh = c.ID_nganh
    WHERE c.Nam_tuyen_sinh = pNam_tuyen_sinh AND (pID_he IS NULL OR pID_he = 0 OR c.ID_he = pID_he)
    ORDER BY n.Ma_nganh;
END$$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_Insert(pNam_tuyen_sinh INT, pID_he INT, pID_nganh INT, pChi_tieu_tuyen_sinh INT,
    pChi_tieu_tuyen_sinh1 INT, pDiem_san_xet_tuyen DOUBLE)
BEGIN
    INSERT INTO svChiTieuTuyenSinh (Nam_tuyen_sinh, ID_he, ID_nganh, Chi_tieu_tuyen_sinh, Chi_tieu_tuyen_sinh1, Diem_san_xet_tuyen)
    VALUES (pNam_tuyen_sinh, pID_he, pID_nganh, IFNULL(pChi_tieu_tuyen_sinh, 0), IFNULL(pChi_tieu_tuyen_sinh1, 0),
        IFNULL(pDiem_san_xet_tuyen, 0));
END$$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_Update(pNam_tuyen_sinh INT, pID_he INT, pID_nganh INT, pChi_tieu_tuyen_sinh INT,
    pID_chi_tieu_tuyen_sinh INT, pChi_tieu_tuyen_sinh1 INT, pDiem_san_xet_tuyen DOUBLE)
BEGIN
    UPDATE svChiTieuTuyenSinh SET Nam_tuyen_sinh = pNam_tuyen_sinh, ID_he = pID_he, ID_nganh = pID_nganh,
        Chi_tieu_tuyen_sinh = IFNULL(pChi_tieu_tuyen_sinh, 0), Chi_tieu_tuyen_sinh1 = IFNULL(pChi_tieu_tuyen_sinh1, 0),
        Diem_san_xet_tuyen = IFNULL(pDiem_san_xet_tuyen, 0)
    WHERE ID_chi_tieu_tuyen_sinh = pID_chi_tieu_tuyen_sinh;
END$$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_Delete(pID_chi_tieu_tuyen_sinh INT)
BEGIN
    DELETE FROM svChiTieuTuyenSinh WHERE ID_chi_tieu_tuyen_sinh = pID_chi_tieu_tuyen_sinh;
END$$
CREATE PROCEDURE sp_svChiTieuTuyenSinh_CheckExits(pID_he INT, pID_nganh INT, pNam_tuyen_sinh INT)
BEGIN
    SELECT * FROM svChiTieuTuyenSinh WHERE ID_he = pID_he AND ID_nganh = pID_nganh AND Nam_tuyen_sinh = pNam_tuyen_sinh;
END$$
DELIMITER ;
