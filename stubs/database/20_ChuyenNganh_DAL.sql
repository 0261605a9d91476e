-- MariaDB stand-in for the product's SQL Server database (not part of the product): ChuyenNganh_DAL's
-- procedures (specialisations of a major).
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_Load;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_Insert;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_Update;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_Delete;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_CheckExist;
DROP PROCEDURE IF EXISTS sp_svChuyenNganh_DaTaoLop_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svChuyenNganh_Load(pID_chuyen_nganh INT)
BEGIN
    SELECT cn.*, n.Ma_nganh, n.Ten_nganh FROM svChuyenNganh cn LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE cn.ID_chuyen_nganh = pID_chuyen_nganh;
END$$
CREATE PROCEDURE sp_svChuyenNganh_Load_List()
BEGIN
    SELECT cn.*, n.Ma_nganh, n.Ten_nganh FROM svChuyenNganh cn LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    ORDER BY n.Ten_nganh, cn.Chuyen_nganh;
END$$
CREATE PROCEDURE sp_svChuyenNganh_Insert(pMa_chuyen_nganh VARCHAR(20), pChuyen_nganh VARCHAR(200), pID_nganh INT,
    pChuyen_nganh_en VARCHAR(200))
BEGIN
    INSERT INTO svChuyenNganh (Ma_chuyen_nganh, Chuyen_nganh, ID_nganh, Chuyen_nganh_en)
    VALUES (pMa_chuyen_nganh, pChuyen_nganh, pID_nganh, pChuyen_nganh_en);
END$$
CREATE PROCEDURE sp_svChuyenNganh_Update(pID_chuyen_nganh INT, pMa_chuyen_nganh VARCHAR(20), pChuyen_nganh VARCHAR(200),
    pID_nganh INT, pChuyen_nganh_en VARCHAR(200))
BEGIN
    UPDATE svChuyenNganh SET Ma_chuyen_nganh = pMa_chuyen_nganh, Chuyen_nganh = pChuyen_nganh, ID_nganh = pID_nganh,
        Chuyen_nganh_en = pChuyen_nganh_en
    WHERE ID_chuyen_nganh = pID_chuyen_nganh;
END$$
CREATE PROCEDURE sp_svChuyenNganh_Delete(pID_chuyen_nganh INT)
BEGIN
    DELETE FROM svChuyenNganh WHERE ID_chuyen_nganh = pID_chuyen_nganh;
END$$
CREATE PROCEDURE sp_svChuyenNganh_CheckExist(pMa_chuyen_nganh VARCHAR(20))
BEGIN
    SELECT * FROM svChuyenNganh WHERE Ma_chuyen_nganh = pMa_chuyen_nganh;
END$$
-- Classes already made for the specialisation
CREATE PROCEDURE sp_svChuyenNganh_DaTaoLop_CheckExist(pID_chuyen_nganh INT)
BEGIN
    SELECT ID_lop, Ten_lop FROM svLop WHERE ID_chuyen_nganh = pID_chuyen_nganh;
END$$
DELIMITER ;
