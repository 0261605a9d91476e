-- MariaDB stand-in for the product's SQL Server database (not part of the product): TruongTHPT_DAL's
-- procedures (upper-secondary schools of the applicants).
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_Load;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_Load_List;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_Insert;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_Update;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_Delete;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_CheckExist;
DROP PROCEDURE IF EXISTS sp_svTruongTHPT_TuyenSinh_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svTruongTHPT_Load(pID_truong_THPT INT)
BEGIN
    SELECT * FROM svTruongTHPT WHERE ID_truong_THPT = pID_truong_THPT;
END$$
CREATE PROCEDURE sp_svTruongTHPT_Load_List()
BEGIN
    SELECT * FROM svTruongTHPT ORDER BY Ma_tinh_THPT, Ma_huyen_THPT, Ma_truong_THPT;
END$$
CREATE PROCEDURE sp_svTruongTHPT_Insert(pMa_truong_THPT VARCHAR(20), pTen_truong_THPT VARCHAR(200),
    pDia_chi_truong_THPT VARCHAR(300), pMa_tinh_THPT VARCHAR(20), pTen_tinh_THPT VARCHAR(100), pMa_huyen_THPT VARCHAR(20),
    pTen_huyen_THPT VARCHAR(100), pID_kv_THPT INT, pTruong_DTNT BOOLEAN)
BEGIN
    INSERT INTO svTruongTHPT (Ma_truong_THPT, Ten_truong_THPT, Dia_chi_truong_THPT, Ma_tinh_THPT, Ten_tinh_THPT,
        Ma_huyen_THPT, Ten_huyen_THPT, ID_kv_THPT, Truong_DTNT)
    VALUES (pMa_truong_THPT, pTen_truong_THPT, pDia_chi_truong_THPT, pMa_tinh_THPT, pTen_tinh_THPT, pMa_huyen_THPT,
        pTen_huyen_THPT, pID_kv_THPT, IFNULL(pTruong_DTNT, 0));
END$$
CREATE PROCEDURE sp_svTruongTHPT_Update(pID_truong_THPT INT, pMa_truong_THPT VARCHAR(20), pTen_truong_THPT VARCHAR(200),
    pDia_chi_truong_THPT VARCHAR(300), pMa_tinh_THPT VARCHAR(20), pTen_tinh_THPT VARCHAR(100), pMa_huyen_THPT VARCHAR(20),
    pTen_huyen_THPT VARCHAR(100), pID_kv_THPT INT, pTruong_DTNT BOOLEAN)
BEGIN
    UPDATE svTruongTHPT SET Ma_truong_THPT = pMa_truong_THPT, Ten_truong_THPT = pTen_truong_THPT,
        Dia_chi_truong_THPT = pDia_chi_truong_THPT, Ma_tinh_THPT = pMa_tinh_THPT, Ten_tinh_THPT = pTen_tinh_THPT,
        Ma_huyen_THPT = pMa_huyen_THPT, Ten_huyen_THPT = pTen_huyen_THPT, ID_kv_THPT = pID_kv_THPT,
        Truong_DTNT = IFNULL(pTruong_DTNT, 0)
    WHERE ID_truong_THPT = pID_truong_THPT;
END$$
CREATE PROCEDURE sp_svTruongTHPT_Delete(pID_truong_THPT INT)
BEGIN
    DELETE FROM svTruongTHPT WHERE ID_truong_THPT = pID_truong_THPT;
END$$
-- The three codes together name one school
CREATE PROCEDURE sp_svTruongTHPT_CheckExist(pMa_truong_THPT VARCHAR(20), pMa_tinh_THPT VARCHAR(20), pMa_huyen_THPT VARCHAR(20))
BEGIN
    SELECT * FROM svTruongTHPT
    WHERE Ma_truong_THPT = pMa_truong_THPT AND Ma_tinh_THPT = pMa_tinh_THPT AND Ma_huyen_THPT = pMa_huyen_THPT;
END$$
-- How many admission files name the school
CREATE PROCEDURE sp_svTruongTHPT_TuyenSinh_CheckExist(pID_truong_THPT INT)
BEGIN
    SELECT COUNT(*) AS So_ho_so FROM svHoSoTuyenSinh WHERE ID_truong_THPT = pID_truong_THPT;
END$$
DELIMITER ;
