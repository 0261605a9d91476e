-- MariaDB stand-in for the product's SQL Server database (not part of the product): Khoa_DAL's procedures
-- (faculties: list, insert, update, delete, code check, classes-created check).
DROP PROCEDURE IF EXISTS sp_svKhoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svKhoa_Insert;
DROP PROCEDURE IF EXISTS sp_svKhoa_Update;
DROP PROCEDURE IF EXISTS sp_svKhoa_Delete;
DROP PROCEDURE IF EXISTS sp_svKhoa_CheckExist;
DROP PROCEDURE IF EXISTS sp_svKhoa_DaTaoLop_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svKhoa_Load_List()
BEGIN
    SELECT ID_khoa, Ma_khoa, Ten_khoa, Ten_khoa_en FROM svKhoa ORDER BY Ma_khoa;
END$$
CREATE PROCEDURE sp_svKhoa_Insert(pMa_khoa VARCHAR(20), pTen_khoa VARCHAR(200), pTen_khoa_en VARCHAR(200))
BEGIN
    INSERT INTO svKhoa (Ma_khoa, Ten_khoa, Ten_khoa_en) VALUES (pMa_khoa, pTen_khoa, pTen_khoa_en);
END$$
CREATE PROCEDURE sp_svKhoa_Update(pID_khoa INT, pMa_khoa VARCHAR(20), pTen_khoa VARCHAR(200), pTen_khoa_en VARCHAR(200))
BEGIN
    UPDATE svKhoa SET Ma_khoa = pMa_khoa, Ten_khoa = pTen_khoa, Ten_khoa_en = pTen_khoa_en WHERE ID_khoa = pID_khoa;
END$$
CREATE PROCEDURE sp_svKhoa_Delete(pID_khoa INT)
BEGIN
    DELETE FROM svKhoa WHERE ID_khoa = pID_khoa;
END$$
-- The faculties holding this code
CREATE PROCEDURE sp_svKhoa_CheckExist(pMa_khoa VARCHAR(20))
BEGIN
    SELECT ID_khoa, Ma_khoa, Ten_khoa FROM svKhoa WHERE Ma_khoa = pMa_khoa;
END$$
-- The classes created under this faculty
CREATE PROCEDURE sp_svKhoa_DaTaoLop_CheckExist(pID_khoa INT)
BEGIN
    SELECT ID_lop, Ten_lop FROM svLop WHERE ID_khoa = pID_khoa;
END$$
DELIMITER ;
