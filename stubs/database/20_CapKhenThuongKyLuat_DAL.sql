-- MariaDB stand-in for the product's SQL Server database (not part of the product): CapKhenThuongKyLuat_DAL's
-- procedures (levels of student awards and discipline).
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_Load;
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_Load_List;
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_Insert;
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_Update;
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_Delete;
DROP PROCEDURE IF EXISTS sp_svCapKhenThuongKyLuat_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_Load(pID_cap INT)
BEGIN
    SELECT * FROM svCapKhenThuongKyLuat WHERE ID_cap = pID_cap;
END$$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_Load_List()
BEGIN
    SELECT * FROM svCapKhenThuongKyLuat ORDER BY Ma_cap;
END$$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_Insert(pTen_cap VARCHAR(200), pMa_cap VARCHAR(20))
BEGIN
    INSERT INTO svCapKhenThuongKyLuat (Ten_cap, Ma_cap) VALUES (pTen_cap, pMa_cap);
END$$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_Update(pID_cap INT, pTen_cap VARCHAR(200), pMa_cap VARCHAR(20))
BEGIN
    UPDATE svCapKhenThuongKyLuat SET Ten_cap = pTen_cap, Ma_cap = pMa_cap WHERE ID_cap = pID_cap;
END$$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_Delete(pID_cap INT)
BEGIN
    DELETE FROM svCapKhenThuongKyLuat WHERE ID_cap = pID_cap;
END$$
CREATE PROCEDURE sp_svCapKhenThuongKyLuat_CheckExist(pMa_cap VARCHAR(20))
BEGIN
    SELECT * FROM svCapKhenThuongKyLuat WHERE Ma_cap = pMa_cap;
END$$
DELIMITER ;
