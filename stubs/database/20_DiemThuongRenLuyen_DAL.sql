-- MariaDB stand-in for the product's SQL Server database (not part of the product): DiemThuongRenLuyen_DAL's
-- procedures (conduct bonus points per student, term and school year).
DROP PROCEDURE IF EXISTS sp_svDiemThuongRenLuyen_Load_List;
DROP PROCEDURE IF EXISTS sp_svSinhVienDiemThuongRenLuyen_Load;
DROP PROCEDURE IF EXISTS sp_svDiemThuongRenLuyen_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThuongRenLuyen_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThuongRenLuyen_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThuongRenLuyen_CheckExits;
DELIMITER $$
-- Bonus rows of the classes' students in the term
CREATE PROCEDURE sp_svDiemThuongRenLuyen_Load_List(pID_lops VARCHAR(8000), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT d.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, d.Hoc_ky, d.Nam_hoc, d.Diem, d.Ly_do
    FROM svDiemThuongRenLuyen d
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = d.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = d.ID_sv AND ds.Active = 1
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
      AND (pHoc_ky IS NULL OR d.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR d.Nam_hoc = pNam_hoc)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
-- The classes' students, to pick from
CREATE PROCEDURE sp_svSinhVienDiemThuongRenLuyen_Load(pID_lops VARCHAR(8000))
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop
    FROM svDanhSach ds
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE ds.Active = 1 AND (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svDiemThuongRenLuyen_Insert(pID_sv INT, pDiem DOUBLE, pHoc_ky INT, pNam_hoc VARCHAR(20), pLy_do VARCHAR(500))
BEGIN
    INSERT INTO svDiemThuongRenLuyen (ID_sv, Hoc_ky, Nam_hoc, Diem, Ly_do) VALUES (pID_sv, pHoc_ky, pNam_hoc, IFNULL(pDiem, 0), pLy_do);
END$$
CREATE PROCEDURE sp_svDiemThuongRenLuyen_Update(pID_sv INT, pDiem DOUBLE, pHoc_ky INT, pNam_hoc VARCHAR(20), pLy_do VARCHAR(500))
BEGIN
    UPDATE svDiemThuongRenLuyen SET Diem = IFNULL(pDiem, 0), Ly_do = pLy_do
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDiemThuongRenLuyen_Delete(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    DELETE FROM svDiemThuongRenLuyen WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDiemThuongRenLuyen_CheckExits(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT * FROM svDiemThuongRenLuyen WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
