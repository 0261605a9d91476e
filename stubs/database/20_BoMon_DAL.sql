-- MariaDB stand-in for the product's SQL Server database (not part of the product): BoMon_DAL's
-- procedures (departments: their lecturers (tkbBoMonGiangVien; sp_tkbBoMonGiangVien_Insert is in
-- 20_GiangVien.sql) and courses (svMonHoc.ID_bm)). The CheckExist procedures return a count,
-- which the callers read from the first cell.
DROP PROCEDURE IF EXISTS sp_tkbBoMonGiangVien_Load_GiangVien;
DROP PROCEDURE IF EXISTS sp_tkbBoMonGiangVien_Load_ChuaGanBoMon;
DROP PROCEDURE IF EXISTS sp_svMonHoc_Load_BoMon_List;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_Load;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_Insert;
DROP PROCEDURE IF EXISTS sp_tkbMonHoc_BoMon_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_Update;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_Delete;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_CheckExist_MaBoMon;
DROP PROCEDURE IF EXISTS sp_tkbBoMonGV_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbBoMonMH_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbBoMon_GetMaxID;
DELIMITER $$
-- The department's lecturers
CREATE PROCEDURE sp_tkbBoMonGiangVien_Load_GiangVien(pID_bm INT)
BEGIN
    SELECT b.ID_bm, gv.ID_cb, gv.Ma_cb, gv.Ho_ten, gv.Ten, gv.ID_khoa, gv.ID_hoc_ham, gv.ID_hoc_vi
    FROM tkbBoMonGiangVien b JOIN tkbGiaoVien gv ON gv.ID_cb = b.ID_cb
    WHERE b.ID_bm = pID_bm
    ORDER BY gv.Ten, gv.Ho_ten;
END$$
-- Lecturers in no department yet, to add to department pID_bm
CREATE PROCEDURE sp_tkbBoMonGiangVien_Load_ChuaGanBoMon(pID_bm INT)
BEGIN
    SELECT gv.ID_cb, gv.Ma_cb, gv.Ho_ten, gv.Ten, gv.ID_khoa
    FROM tkbGiaoVien gv
    WHERE gv.Not_active = 0 AND NOT EXISTS (SELECT 1 FROM tkbBoMonGiangVien b WHERE b.ID_cb = gv.ID_cb)
    ORDER BY gv.Ten, gv.Ho_ten;
END$$
-- The department's courses
CREATE PROCEDURE sp_svMonHoc_Load_BoMon_List(pID_bm INT)
BEGIN
    SELECT m.*, bm.Ma_bo_mon, bm.Bo_mon FROM svMonHoc m LEFT JOIN tkbBoMon bm ON bm.ID_bm = m.ID_bm
    WHERE m.ID_bm = pID_bm ORDER BY m.Ky_hieu;
END$$
CREATE PROCEDURE sp_tkbBoMon_Load(pID_bm INT)
BEGIN
    SELECT bm.*, k.Ten_khoa FROM tkbBoMon bm LEFT JOIN svKhoa k ON k.ID_khoa = bm.ID_khoa WHERE bm.ID_bm = pID_bm;
END$$
CREATE PROCEDURE sp_tkbBoMon_Load_List()
BEGIN
    SELECT bm.*, k.Ten_khoa,
           (SELECT COUNT(*) FROM tkbBoMonGiangVien b WHERE b.ID_bm = bm.ID_bm) AS So_giang_vien,
           (SELECT COUNT(*) FROM svMonHoc m WHERE m.ID_bm = bm.ID_bm) AS So_mon
    FROM tkbBoMon bm LEFT JOIN svKhoa k ON k.ID_khoa = bm.ID_khoa
    ORDER BY bm.Ma_bo_mon;
END$$
CREATE PROCEDURE sp_tkbBoMon_Insert(pMa_bo_mon VARCHAR(20), pBo_mon VARCHAR(200))
BEGIN
    INSERT INTO tkbBoMon (Ma_bo_mon, Bo_mon) VALUES (pMa_bo_mon, pBo_mon);
END$$
-- Courses in no department yet
CREATE PROCEDURE sp_tkbMonHoc_BoMon_Load_List()
BEGIN
    SELECT m.* FROM svMonHoc m WHERE IFNULL(m.ID_bm, 0) = 0 ORDER BY m.Ky_hieu;
END$$
CREATE PROCEDURE sp_tkbBoMon_Update(pID_bm INT, pMa_bo_mon VARCHAR(20), pBo_mon VARCHAR(200))
BEGIN
    UPDATE tkbBoMon SET Ma_bo_mon = pMa_bo_mon, Bo_mon = pBo_mon WHERE ID_bm = pID_bm;
END$$
CREATE PROCEDURE sp_tkbBoMon_Delete(pID_bm INT)
BEGIN
    DELETE FROM tkbBoMon WHERE ID_bm = pID_bm;
END$$
CREATE PROCEDURE sp_tkbBoMon_CheckExist(pID_bm INT)
BEGIN
    SELECT COUNT(*) AS So_luong FROM tkbBoMon WHERE ID_bm = pID_bm;
END$$
CREATE PROCEDURE sp_tkbBoMon_CheckExist_MaBoMon(pMa_bo_mon VARCHAR(20))
BEGIN
    SELECT COUNT(*) AS So_luong FROM tkbBoMon WHERE Ma_bo_mon = pMa_bo_mon;
END$$
-- How many lecturers the department has
CREATE PROCEDURE sp_tkbBoMonGV_CheckExist(pID_bm INT)
BEGIN
    SELECT COUNT(*) AS So_luong FROM tkbBoMonGiangVien WHERE ID_bm = pID_bm;
END$$
-- How many courses the department has
CREATE PROCEDURE sp_tkbBoMonMH_CheckExist(pID_bm INT)
BEGIN
    SELECT COUNT(*) AS So_luong FROM svMonHoc WHERE ID_bm = pID_bm;
END$$
-- The largest department ID (0 when there is none)
CREATE PROCEDURE sp_tkbBoMon_GetMaxID(pID_bm INT)
BEGIN
    SELECT IFNULL(MAX(ID_bm), 0) AS ID_bm FROM tkbBoMon;
END$$
DELIMITER ;
