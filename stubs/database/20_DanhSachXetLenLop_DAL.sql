-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachXetLenLop_DAL (withdrawal, continue and class-change decisions and their students).
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHocChiTiet_CheckExits;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHoc_Check_SoQD;
DROP PROCEDURE IF EXISTS sp_svXetHocTiep_Update_Diem;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHoc_Insert;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHoc_Update;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHoc_Delete;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHocChiTiet_Insert;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhChuyenLopChiTiet_Insert;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHocChiTiet_Update;
DROP PROCEDURE IF EXISTS sp_svQuyetDinhThoiHocChiTiet_Delete;
DELIMITER $$
-- The decisions on the students of the listed classes (comma-separated ID_lop), one row per student.
CREATE PROCEDURE sp_svQuyetDinhThoiHoc_Load_List(IN pID_lop_list VARCHAR(4000))
BEGIN
    SELECT q.ID_qd, q.Hoc_ky, q.Nam_hoc, q.So_qd, q.Ngay_qd, q.Loai_qd, q.Ly_do, q.UserName,
           c.ID_sv, h.Ma_sv, h.Ho_ten, h.Ngay_sinh, c.ID_lop_cu, lc.Ten_lop AS Ten_lop_cu,
           c.ID_lop_moi, lm.Ten_lop AS Ten_lop_moi, c.Thoi_hoc_ngung_hoc, c.Xet_hoc_tiep, c.Chuyen_lop
    FROM svQuyetDinhThoiHocChiTiet c
    INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
    INNER JOIN svHoSoSinhVien h ON h.ID_sv = c.ID_sv
    LEFT JOIN svLop lc ON lc.ID_lop = c.ID_lop_cu
    LEFT JOIN svLop lm ON lm.ID_lop = c.ID_lop_moi
    WHERE pID_lop_list IS NULL OR FIND_IN_SET(c.ID_lop_cu, REPLACE(pID_lop_list, ' ', '')) > 0
       OR FIND_IN_SET(c.ID_lop_moi, REPLACE(pID_lop_list, ' ', '')) > 0
    ORDER BY q.Ngay_qd, q.So_qd, h.Ma_sv;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHocChiTiet_CheckExits(IN pID_sv INT, IN pID_QD INT)
BEGIN
    SELECT * FROM svQuyetDinhThoiHocChiTiet WHERE ID_sv = pID_sv AND ID_qd = pID_QD;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHoc_Check_SoQD(IN pSo_QD VARCHAR(50))
BEGIN
    SELECT * FROM svQuyetDinhThoiHoc WHERE So_qd = pSo_QD;
END$$
-- A student who continues in a new class keeps his marks: they move to the new class's programme.
CREATE PROCEDURE sp_svXetHocTiep_Update_Diem(IN pID_lop_cu INT, IN pID_lop_moi INT, IN pID_sv INT)
BEGIN
    UPDATE svDiem d
    INNER JOIN svLop lc ON lc.ID_lop = pID_lop_cu
    INNER JOIN svLop lm ON lm.ID_lop = pID_lop_moi
    SET d.ID_dt = lm.ID_dt
    WHERE d.ID_sv = pID_sv AND d.ID_dt = lc.ID_dt;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHoc_Insert(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSo_qd VARCHAR(50),
    IN pNgay_qd DATETIME, IN pLoai_qd INT, IN pLy_do VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO svQuyetDinhThoiHoc (Hoc_ky, Nam_hoc, So_qd, Ngay_qd, Loai_qd, Ly_do, UserName)
    VALUES (pHoc_ky, pNam_hoc, pSo_qd, pNgay_qd, pLoai_qd, pLy_do, pUserName);
    SELECT LAST_INSERT_ID() AS ID_qd;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHoc_Update(IN pID_qd INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSo_qd VARCHAR(50),
    IN pNgay_qd DATETIME, IN pLoai_qd INT, IN pLy_do VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svQuyetDinhThoiHoc SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, So_qd = pSo_qd, Ngay_qd = pNgay_qd,
        Loai_qd = pLoai_qd, Ly_do = pLy_do, UserName = pUserName
    WHERE ID_qd = pID_qd;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHoc_Delete(IN pID_qd INT)
BEGIN
    DELETE FROM svQuyetDinhThoiHocChiTiet WHERE ID_qd = pID_qd;
    DELETE FROM svQuyetDinhThoiHoc WHERE ID_qd = pID_qd;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHocChiTiet_Insert(IN pID_qd INT, IN pID_sv INT, IN pID_lop_cu INT, IN pID_lop_moi INT,
    IN pLoai_qd INT, IN pThoi_hoc_ngung_hoc BOOLEAN, IN pXet_hoc_tiep BOOLEAN, IN pChuyen_lop BOOLEAN)
BEGIN
    INSERT INTO svQuyetDinhThoiHocChiTiet (ID_qd, ID_sv, ID_lop_cu, ID_lop_moi, Loai_qd, Thoi_hoc_ngung_hoc, Xet_hoc_tiep, Chuyen_lop)
    VALUES (pID_qd, pID_sv, pID_lop_cu, pID_lop_moi, pLoai_qd, IFNULL(pThoi_hoc_ngung_hoc, 0), IFNULL(pXet_hoc_tiep, 0), IFNULL(pChuyen_lop, 0));
END$$
CREATE PROCEDURE sp_svQuyetDinhChuyenLopChiTiet_Insert(IN pID_qd INT, IN pID_sv INT, IN pID_lop_cu INT, IN pID_lop_moi INT, IN pLoai_qd INT)
BEGIN
    INSERT INTO svQuyetDinhThoiHocChiTiet (ID_qd, ID_sv, ID_lop_cu, ID_lop_moi, Loai_qd, Chuyen_lop)
    VALUES (pID_qd, pID_sv, pID_lop_cu, pID_lop_moi, pLoai_qd, 1);
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHocChiTiet_Update(IN pID_qd INT, IN pID_sv INT, IN pID_lop_cu INT, IN pID_lop_moi INT)
BEGIN
    UPDATE svQuyetDinhThoiHocChiTiet SET ID_lop_moi = pID_lop_moi
    WHERE ID_qd = pID_qd AND ID_sv = pID_sv AND ID_lop_cu = pID_lop_cu;
END$$
CREATE PROCEDURE sp_svQuyetDinhThoiHocChiTiet_Delete(IN pID_qd INT, IN pID_sv INT, IN pID_lop_cu INT, IN pLoai_QD INT)
BEGIN
    DELETE FROM svQuyetDinhThoiHocChiTiet
    WHERE ID_qd = pID_qd AND ID_sv = pID_sv AND ID_lop_cu = pID_lop_cu
      AND (pLoai_QD IS NULL OR Loai_qd = pLoai_QD);
END$$
DELIMITER ;
