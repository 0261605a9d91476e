-- MariaDB stand-in for the product's SQL Server database (not part of the product): PhongHocGanMon_DAL's
-- procedures (the courses a room is assigned to, e.g. a laboratory kept for its practical courses).
DROP PROCEDURE IF EXISTS sp_tkbPhongHocGanMon_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbPhongHocGanMon_Load_List_All;
DROP PROCEDURE IF EXISTS sp_tkbPhongHocGanMon_Insert;
DROP PROCEDURE IF EXISTS sp_tkbPhongHocGanMon_Delete;
DROP PROCEDURE IF EXISTS sp_tkbPhongHocGanMon_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_tkbPhongHocGanMon_Load_List(pID_phong INT)
BEGIN
    SELECT g.ID_phong, p.Ten_phong, g.ID_mon, m.Ky_hieu, m.Ten_mon
    FROM tkbPhongHocGanMon g
    JOIN svMonHoc m ON m.ID_mon = g.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = g.ID_phong
    WHERE g.ID_phong = pID_phong
    ORDER BY m.Ky_hieu;
END$$
CREATE PROCEDURE sp_tkbPhongHocGanMon_Load_List_All()
BEGIN
    SELECT g.ID_phong, p.Ten_phong, g.ID_mon, m.Ky_hieu, m.Ten_mon
    FROM tkbPhongHocGanMon g
    JOIN svMonHoc m ON m.ID_mon = g.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = g.ID_phong
    ORDER BY p.Ten_phong, m.Ky_hieu;
END$$
CREATE PROCEDURE sp_tkbPhongHocGanMon_Insert(pID_mon INT, pID_phong INT)
BEGIN
    INSERT INTO tkbPhongHocGanMon (ID_phong, ID_mon) VALUES (pID_phong, pID_mon);
END$$
CREATE PROCEDURE sp_tkbPhongHocGanMon_Delete(pID_phong INT, pID_mon INT)
BEGIN
    DELETE FROM tkbPhongHocGanMon WHERE ID_phong = pID_phong AND ID_mon = pID_mon;
END$$
-- The caller reads the first cell: the number of links
CREATE PROCEDURE sp_tkbPhongHocGanMon_CheckExist(pID_phong INT, pID_mon INT)
BEGIN
    SELECT COUNT(*) AS So_luong FROM tkbPhongHocGanMon WHERE ID_phong = pID_phong AND ID_mon = pID_mon;
END$$
DELIMITER ;
