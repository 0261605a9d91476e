-- MariaDB stand-in for the product's SQL Server database (not part of the product): MonHocTuongDuong_DAL's
-- procedures (pairs of equivalent courses, with the credits of each).
DROP PROCEDURE IF EXISTS sp_svMonHocTuongDuong_Load_List;
DROP PROCEDURE IF EXISTS sp_svMonHocTuongDuong_Insert;
DROP PROCEDURE IF EXISTS sp_svMonHocTuongDuong_Update;
DROP PROCEDURE IF EXISTS sp_svMonHocTuongDuong_Delete;
DROP PROCEDURE IF EXISTS sp_svMonHocTuongDuong_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svMonHocTuongDuong_Load_List()
BEGIN
    SELECT t.ID_mon, m.Ky_hieu, m.Ten_mon, t.So_tin_chi, t.ID_mon1, m1.Ky_hieu AS Ky_hieu1, m1.Ten_mon AS Ten_mon1, t.So_tin_chi1
    FROM svMonHocTuongDuong t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    JOIN svMonHoc m1 ON m1.ID_mon = t.ID_mon1
    ORDER BY m.Ky_hieu, m1.Ky_hieu;
END$$
CREATE PROCEDURE sp_svMonHocTuongDuong_Insert(pID_mon INT, pSo_tin_chi DOUBLE, pID_mon1 INT, pSo_tin_chi1 DOUBLE)
BEGIN
    INSERT INTO svMonHocTuongDuong (ID_mon, ID_mon1, So_tin_chi, So_tin_chi1) VALUES (pID_mon, pID_mon1, pSo_tin_chi, pSo_tin_chi1);
END$$
CREATE PROCEDURE sp_svMonHocTuongDuong_Update(pID_mon INT, pSo_tin_chi DOUBLE, pID_mon1 INT, pSo_tin_chi1 DOUBLE)
BEGIN
    UPDATE svMonHocTuongDuong SET So_tin_chi = pSo_tin_chi, So_tin_chi1 = pSo_tin_chi1 WHERE ID_mon = pID_mon AND ID_mon1 = pID_mon1;
END$$
CREATE PROCEDURE sp_svMonHocTuongDuong_Delete(pID_mon INT, pID_mon1 INT)
BEGIN
    DELETE FROM svMonHocTuongDuong WHERE ID_mon = pID_mon AND ID_mon1 = pID_mon1;
END$$
-- The pair, in either order
CREATE PROCEDURE sp_svMonHocTuongDuong_CheckExist(pID_mon INT, pID_mon1 INT)
BEGIN
    SELECT * FROM svMonHocTuongDuong
    WHERE (ID_mon = pID_mon AND ID_mon1 = pID_mon1) OR (ID_mon = pID_mon1 AND ID_mon1 = pID_mon);
END$$
DELIMITER ;
