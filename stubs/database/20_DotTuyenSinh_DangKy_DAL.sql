-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- TuyenSinhDotDangky_DAL and TuyenSinhToHopXetTuyen_DAL (DotTuyenSinh_DangKy_DAL.vb): sign-up rounds and
-- the subject combinations of each admission major (ChiTieuTuyenSinh_DAL also lists them).
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDotDangky_Load_List;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDotDangky_Insert;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDotDangky_Update;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDotDangky_Delete;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDotDangky_CheckExist;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_Load_List;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_Insert;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_Update;
DROP PROCEDURE IF EXISTS sp_svToHopXetTuyen_DiemXetTuyen_Update;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_Delete;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhToHopXetTuyen_CheckExist;
DROP PROCEDURE IF EXISTS sp_svToHopXetTuyen_TuyenSinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_svToHopXetTuyen_SaoChep_CheckExits;
DELIMITER $$
CREATE PROCEDURE sp_svTuyenSinhDotDangky_Load_List()
BEGIN
    SELECT * FROM svTuyenSinhDotDangky ORDER BY Nam_tuyen_sinh DESC, Dot_tuyen_sinh, ID_phuong_thuc_xet_tuyen;
END$$
CREATE PROCEDURE sp_svTuyenSinhDotDangky_Insert(pNam_tuyen_sinh INT, pDot_tuyen_sinh INT, pID_phuong_thuc_xet_tuyen INT,
    pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    INSERT INTO svTuyenSinhDotDangky (Nam_tuyen_sinh, Dot_tuyen_sinh, ID_phuong_thuc_xet_tuyen, Tu_ngay, Den_ngay)
    VALUES (pNam_tuyen_sinh, pDot_tuyen_sinh, pID_phuong_thuc_xet_tuyen, pTu_ngay, pDen_ngay);
END$$
CREATE PROCEDURE sp_svTuyenSinhDotDangky_Update(pID_dot_dang_ky INT, pNam_tuyen_sinh INT, pDot_tuyen_sinh INT,
    pID_phuong_thuc_xet_tuyen INT, pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    UPDATE svTuyenSinhDotDangky SET Nam_tuyen_sinh = pNam_tuyen_sinh, Dot_tuyen_sinh = pDot_tuyen_sinh,
        ID_phuong_thuc_xet_tuyen = pID_phuong_thuc_xet_tuyen, Tu_ngay = pTu_ngay, Den_ngay = pDen_ngay
    WHERE ID_dot_dang_ky = pID_dot_dang_ky;
END$$
CREATE PROCEDURE sp_svTuyenSinhDotDangky_Delete(pNam_tuyen_sinh INT, pDot_tuyen_sinh INT, pID_phuong_thuc_xet_tuyen INT)
BEGIN
    DELETE FROM svTuyenSinhDotDangky
    WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND Dot_tuyen_sinh = pDot_tuyen_sinh AND ID_phuong_thuc_xet_tuyen = pID_phuong_thuc_xet_tuyen;
END$$
CREATE PROCEDURE sp_svTuyenSinhDotDangky_CheckExist(pNam_tuyen_sinh INT, pDot_tuyen_sinh INT, pID_phuong_thuc_xet_tuyen INT)
BEGIN
    SELECT * FROM svTuyenSinhDotDangky
    WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND Dot_tuyen_sinh = pDot_tuyen_sinh AND ID_phuong_thuc_xet_tuyen = pID_phuong_thuc_xet_tuyen;
END$$
-- Combinations of the year, of one admission major when given
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_Load_List(pID_nganh_tuyen_sinh INT, pNam_tuyen_sinh INT)
BEGIN
    SELECT t.*, n.Ma_nganh, n.Ten_nganh FROM svTuyenSinhToHopXetTuyen t LEFT JOIN svNganh n ON n.ID_nganh = t.ID_nganh_tuyen_sinh
    WHERE (pNam_tuyen_sinh IS NULL OR t.Nam_tuyen_sinh = pNam_tuyen_sinh)
      AND (pID_nganh_tuyen_sinh IS NULL OR t.ID_nganh_tuyen_sinh = pID_nganh_tuyen_sinh)
    ORDER BY n.Ma_nganh, t.Ma_to_hop;
END$$
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_Load_List_All()
BEGIN
    CALL sp_svTuyenSinhToHopXetTuyen_Load_List(NULL, NULL);
END$$
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_Insert(pID_nganh_tuyen_sinh INT, pMa_to_hop VARCHAR(20), pTen_to_hop_xet_tuyen VARCHAR(200),
    pNam_tuyen_sinh INT, pM1 VARCHAR(50), pHS1 DOUBLE, pM2 VARCHAR(50), pHS2 DOUBLE, pM3 VARCHAR(50), pHS3 DOUBLE,
    pDiem_xet_tuyen_THPT DOUBLE, pDiem_xet_tuyen_HB DOUBLE)
BEGIN
    INSERT INTO svTuyenSinhToHopXetTuyen (ID_nganh_tuyen_sinh, Ma_to_hop, Ten_to_hop_xet_tuyen, Nam_tuyen_sinh, M1, HS1, M2, HS2, M3,
        HS3, Diem_xet_tuyen_THPT, Diem_xet_tuyen_HB)
    VALUES (pID_nganh_tuyen_sinh, pMa_to_hop, pTen_to_hop_xet_tuyen, pNam_tuyen_sinh, pM1, IFNULL(pHS1, 1), pM2, IFNULL(pHS2, 1), pM3,
        IFNULL(pHS3, 1), IFNULL(pDiem_xet_tuyen_THPT, 0), IFNULL(pDiem_xet_tuyen_HB, 0));
END$$
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_Update(pID_to_hop_xet_tuyen INT, pID_nganh_tuyen_sinh INT, pMa_to_hop VARCHAR(20),
    pTen_to_hop_xet_tuyen VARCHAR(200), pNam_tuyen_sinh INT, pM1 VARCHAR(50), pHS1 DOUBLE, pM2 VARCHAR(50), pHS2 DOUBLE,
    pM3 VARCHAR(50), pHS3 DOUBLE, pDiem_xet_tuyen_THPT DOUBLE, pDiem_xet_tuyen_HB DOUBLE)
BEGIN
    UPDATE svTuyenSinhToHopXetTuyen SET ID_nganh_tuyen_sinh = pID_nganh_tuyen_sinh, Ma_to_hop = pMa_to_hop,
        Ten_to_hop_xet_tuyen = pTen_to_hop_xet_tuyen, Nam_tuyen_sinh = pNam_tuyen_sinh, M1 = pM1, HS1 = IFNULL(pHS1, 1), M2 = pM2,
        HS2 = IFNULL(pHS2, 1), M3 = pM3, HS3 = IFNULL(pHS3, 1), Diem_xet_tuyen_THPT = IFNULL(pDiem_xet_tuyen_THPT, 0),
        Diem_xet_tuyen_HB = IFNULL(pDiem_xet_tuyen_HB, 0)
    WHERE ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen;
END$$
CREATE PROCEDURE sp_svToHopXetTuyen_DiemXetTuyen_Update(pID_to_hop_xet_tuyen INT, pDiem_xet_tuyen_THPT DOUBLE, pDiem_xet_tuyen_HB DOUBLE)
BEGIN
    UPDATE svTuyenSinhToHopXetTuyen SET Diem_xet_tuyen_THPT = IFNULL(pDiem_xet_tuyen_THPT, 0),
        Diem_xet_tuyen_HB = IFNULL(pDiem_xet_tuyen_HB, 0)
    WHERE ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen;
END$$
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_Delete(pID_to_hop_xet_tuyen INT)
BEGIN
    DELETE FROM svTuyenSinhToHopXetTuyen WHERE ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen;
END$$
CREATE PROCEDURE sp_svTuyenSinhToHopXetTuyen_CheckExist(pID_nganh_tuyen_sinh INT, pNam_tuyen_sinh INT, pMa_to_hop VARCHAR(20))
BEGIN
    SELECT * FROM svTuyenSinhToHopXetTuyen
    WHERE ID_nganh_tuyen_sinh = pID_nganh_tuyen_sinh AND Nam_tuyen_sinh = pNam_tuyen_sinh AND Ma_to_hop = pMa_to_hop;
END$$
-- How many applicant files use the combination (in a registration or as admitted)
CREATE PROCEDURE sp_svToHopXetTuyen_TuyenSinh_CheckExist(pID_to_hop_xet_tuyen INT)
BEGIN
    SELECT COUNT(*) AS So_ho_so FROM (
        SELECT ID_ho_so FROM svTuyenSinhDangKyXetTuyen WHERE ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen
        UNION SELECT ID_ho_so FROM svHoSoTuyenSinh WHERE ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen) f;
END$$
-- How many combinations the year already has (a copy into it would repeat them)
CREATE PROCEDURE sp_svToHopXetTuyen_SaoChep_CheckExits(pNam_tuyen_sinh INT)
BEGIN
    SELECT COUNT(*) AS So_to_hop FROM svTuyenSinhToHopXetTuyen WHERE Nam_tuyen_sinh = pNam_tuyen_sinh;
END$$
DELIMITER ;
