-- MariaDB stand-in for the product's SQL Server database (not part of the product): DiemThuongHocTap_DAL's
-- procedures (study bonus points per student, term and school year).
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Load;
DROP PROCEDURE IF EXISTS sp_svSinhVienDiemThuongHocTap_Load;
DROP PROCEDURE IF EXISTS sp_svSinhVienDiemThuongHocTap_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Lock;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_CheckExits;
DELIMITER $$
-- Bonus rows of one student (ID_sv) or of the classes in ID_lops; term 0 / year '' mean any
CREATE PROCEDURE sp_svDiemThuongHocTap_Load(pID_lops VARCHAR(8000), pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT d.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, d.Hoc_ky, d.Nam_hoc, d.Diem, d.Ly_do, d.Locked
    FROM svDiemThuongHocTap d
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = d.ID_sv
    LEFT JOIN svDanhSach ds ON ds.ID_sv = d.ID_sv AND ds.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE (pID_sv IS NULL OR d.ID_sv = pID_sv)
      AND (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
      AND (pHoc_ky IS NULL OR pHoc_ky = 0 OR d.Hoc_ky = pHoc_ky)
      AND (pNam_hoc IS NULL OR pNam_hoc = '' OR d.Nam_hoc = pNam_hoc)
    ORDER BY l.Ten_lop, hs.Ho_ten, d.Nam_hoc, d.Hoc_ky;
END$$
-- Students of the classes, with their bonus in the term when given
CREATE PROCEDURE sp_svSinhVienDiemThuongHocTap_Load_List(pID_lops VARCHAR(8000), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, d.Hoc_ky, d.Nam_hoc, d.Diem, d.Ly_do, d.Locked
    FROM svDanhSach ds
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svDiemThuongHocTap d ON d.ID_sv = ds.ID_sv
        AND (pHoc_ky IS NULL OR d.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR d.Nam_hoc = pNam_hoc)
    WHERE ds.Active = 1 AND (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svSinhVienDiemThuongHocTap_Load(pID_lops VARCHAR(8000))
BEGIN
    CALL sp_svSinhVienDiemThuongHocTap_Load_List(pID_lops, NULL, NULL);
END$$
-- Fixes the bonus of a student's term: writes the value and marks it locked
CREATE PROCEDURE sp_svDiemThuongHocTap_Lock(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pDiem DOUBLE)
BEGIN
    INSERT INTO svDiemThuongHocTap (ID_sv, Hoc_ky, Nam_hoc, Diem, Locked) VALUES (pID_sv, pHoc_ky, pNam_hoc, IFNULL(pDiem, 0), 1)
    ON DUPLICATE KEY UPDATE Diem = IFNULL(pDiem, 0), Locked = 1;
END$$
CREATE PROCEDURE sp_svDiemThuongHocTap_Insert(pID_sv INT, pDiem DOUBLE, pHoc_ky INT, pNam_hoc VARCHAR(20), pLy_do VARCHAR(500))
BEGIN
    INSERT INTO svDiemThuongHocTap (ID_sv, Hoc_ky, Nam_hoc, Diem, Ly_do) VALUES (pID_sv, pHoc_ky, pNam_hoc, IFNULL(pDiem, 0), pLy_do);
END$$
CREATE PROCEDURE sp_svDiemThuongHocTap_Update(pID_sv INT, pDiem DOUBLE, pHoc_ky INT, pNam_hoc VARCHAR(20), pLy_do VARCHAR(500))
BEGIN
    UPDATE svDiemThuongHocTap SET Diem = IFNULL(pDiem, 0), Ly_do = pLy_do
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDiemThuongHocTap_Delete(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    DELETE FROM svDiemThuongHocTap WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDiemThuongHocTap_CheckExits(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT * FROM svDiemThuongHocTap WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
