-- MariaDB stand-in for the product's SQL Server database (not part of the product): DiemThuongToanKhoa_DAL's
-- procedures (course-wide bonus points, one row per student).
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_Load;
DROP PROCEDURE IF EXISTS sp_svSinhVienDiemThuongToanKhoa_Load;
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_CheckExits;
DELIMITER $$
CREATE PROCEDURE sp_svDiemThuongToanKhoa_Load(pID_lops VARCHAR(8000))
BEGIN
    SELECT d.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, d.Diem, d.Ly_do
    FROM svDiemThuongToanKhoa d
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = d.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = d.ID_sv AND ds.Active = 1
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
-- The classes' students with their course-wide bonus, if any
CREATE PROCEDURE sp_svSinhVienDiemThuongToanKhoa_Load(pID_lops VARCHAR(8000))
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, d.Diem, d.Ly_do
    FROM svDanhSach ds
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svDiemThuongToanKhoa d ON d.ID_sv = ds.ID_sv
    WHERE ds.Active = 1 AND (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svDiemThuongToanKhoa_Insert(pID_sv INT, pDiem DOUBLE, pLy_do VARCHAR(500))
BEGIN
    INSERT INTO svDiemThuongToanKhoa (ID_sv, Diem, Ly_do) VALUES (pID_sv, IFNULL(pDiem, 0), pLy_do);
END$$
CREATE PROCEDURE sp_svDiemThuongToanKhoa_Update(pID_sv INT, pDiem DOUBLE, pLy_do VARCHAR(500))
BEGIN
    UPDATE svDiemThuongToanKhoa SET Diem = IFNULL(pDiem, 0), Ly_do = pLy_do WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDiemThuongToanKhoa_Delete(pID_sv INT)
BEGIN
    DELETE FROM svDiemThuongToanKhoa WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDiemThuongToanKhoa_CheckExits(pID_sv INT)
BEGIN
    SELECT * FROM svDiemThuongToanKhoa WHERE ID_sv = pID_sv;
END$$
DELIMITER ;
