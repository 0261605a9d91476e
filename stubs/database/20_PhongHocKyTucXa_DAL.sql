-- MariaDB stand-in for the product's SQL Server database (not part of the product): PhongHocKyTucXa_DAL's
-- procedures (dormitory rooms).
DROP PROCEDURE IF EXISTS sp_svPhongKyTucXa_Load_List;
DROP PROCEDURE IF EXISTS sp_PhongKyTucXa_Load_List_User;
DROP PROCEDURE IF EXISTS sp_svPhongKyTucXa_Insert;
DROP PROCEDURE IF EXISTS sp_svPhongKyTucXa_Update;
DROP PROCEDURE IF EXISTS sp_svPhongKyTucXa_Delete;
DROP PROCEDURE IF EXISTS sp_svPhongKyTucXa_CheckExist_Ten;
DELIMITER $$
CREATE PROCEDURE sp_svPhongKyTucXa_Load_List()
BEGIN
    SELECT * FROM svPhongKyTucXa ORDER BY ID_co_so, ID_nha_ktx, ID_tang, So_phong_ktx;
END$$
-- Rooms a user sees: no per-user assignment of dormitories exists in this database, so all rooms
CREATE PROCEDURE sp_PhongKyTucXa_Load_List_User(pUserID INT)
BEGIN
    SELECT * FROM svPhongKyTucXa ORDER BY ID_co_so, ID_nha_ktx, ID_tang, So_phong_ktx;
END$$
CREATE PROCEDURE sp_svPhongKyTucXa_Insert(pID_co_so INT, pID_nha_ktx INT, pID_tang INT, pSo_phong_ktx VARCHAR(50), pSuc_chua INT,
    pThiet_bi VARCHAR(1000))
BEGIN
    INSERT INTO svPhongKyTucXa (ID_co_so, ID_nha_ktx, ID_tang, So_phong_ktx, Suc_chua, Thiet_bi)
    VALUES (pID_co_so, pID_nha_ktx, pID_tang, pSo_phong_ktx, IFNULL(pSuc_chua, 0), pThiet_bi);
END$$
CREATE PROCEDURE sp_svPhongKyTucXa_Update(pID_co_so INT, pID_phong_ktx INT, pID_nha_ktx INT, pID_tang INT, pSo_phong_ktx VARCHAR(50),
    pSuc_chua INT, pThiet_bi VARCHAR(1000))
BEGIN
    UPDATE svPhongKyTucXa SET ID_co_so = pID_co_so, ID_nha_ktx = pID_nha_ktx, ID_tang = pID_tang, So_phong_ktx = pSo_phong_ktx,
        Suc_chua = IFNULL(pSuc_chua, 0), Thiet_bi = pThiet_bi
    WHERE ID_phong_ktx = pID_phong_ktx;
END$$
CREATE PROCEDURE sp_svPhongKyTucXa_Delete(pID_phong_ktx INT)
BEGIN
    DELETE FROM svPhongKyTucXa WHERE ID_phong_ktx = pID_phong_ktx;
END$$
-- How many rooms carry this number on this floor of this building
CREATE PROCEDURE sp_svPhongKyTucXa_CheckExist_Ten(pID_co_so INT, pID_nha_ktx INT, pID_tang INT, pSo_phong_ktx VARCHAR(50))
BEGIN
    SELECT COUNT(*) AS So_phong FROM svPhongKyTucXa
    WHERE ID_co_so = pID_co_so AND ID_nha_ktx = pID_nha_ktx AND ID_tang = pID_tang AND So_phong_ktx = pSo_phong_ktx;
END$$
DELIMITER ;
