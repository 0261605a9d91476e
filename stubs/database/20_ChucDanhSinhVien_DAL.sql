-- MariaDB stand-in for the product's SQL Server database (not part of the product): ChucDanhSinhVien_DAL's
-- procedures (student posts and the bonus points each brings).
DROP PROCEDURE IF EXISTS sp_svChucDanh_Load;
DROP PROCEDURE IF EXISTS sp_svChucDanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svChucDanh_Insert;
DROP PROCEDURE IF EXISTS sp_svChucDanh_Update;
DROP PROCEDURE IF EXISTS sp_svChucDanh_Delete;
DROP PROCEDURE IF EXISTS sp_svChucDanh_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svChucDanh_Load(pID_chuc_danh INT)
BEGIN
    SELECT * FROM svChucDanh WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_svChucDanh_Load_List()
BEGIN
    SELECT * FROM svChucDanh ORDER BY Chuc_danh;
END$$
CREATE PROCEDURE sp_svChucDanh_Insert(pChuc_danh VARCHAR(100), pDiem_thuong DOUBLE)
BEGIN
    INSERT INTO svChucDanh (Chuc_danh, Diem_thuong) VALUES (pChuc_danh, IFNULL(pDiem_thuong, 0));
END$$
CREATE PROCEDURE sp_svChucDanh_Update(pID_chuc_danh INT, pChuc_danh VARCHAR(100), pDiem_thuong DOUBLE)
BEGIN
    UPDATE svChucDanh SET Chuc_danh = pChuc_danh, Diem_thuong = IFNULL(pDiem_thuong, 0) WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_svChucDanh_Delete(pID_chuc_danh INT)
BEGIN
    DELETE FROM svChucDanh WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_svChucDanh_CheckExist(pID_chuc_danh INT)
BEGIN
    SELECT * FROM svChucDanh WHERE ID_chuc_danh = pID_chuc_danh;
END$$
DELIMITER ;
