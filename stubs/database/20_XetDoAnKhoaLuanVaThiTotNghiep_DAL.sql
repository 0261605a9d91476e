-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- XetDoAnKhoaLuanVaThiTotNghiep_DAL (who writes a thesis, who sits the graduation exam, who is not admitted).
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_Locked_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiTotNghiep_Locked_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiep_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svDanhSachLuanVan_Locked_Update(IN pID_sv INT, IN pLocked BOOLEAN)
BEGIN
    UPDATE svDanhSachLuanVan SET Locked = IFNULL(pLocked, 0) WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachThiTotNghiep_Locked_Update(IN pID_sv INT, IN pLocked BOOLEAN)
BEGIN
    UPDATE svDanhSachThiTotNghiep SET Locked = IFNULL(pLocked, 0) WHERE ID_sv = pID_sv;
END$$
-- The year's thesis list of the selected classes (the class list, or else system / faculty / cohort).
CREATE PROCEDURE sp_svDanhSachLuanVan_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, x4.Xep_hang AS Xep_loai4, x10.Xep_hang AS Xep_loai10
    FROM svDanhSachLuanVan v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepHangTotNghiep x4 ON x4.ID_xep_hang = v.ID_xep_loai4
    LEFT JOIN svXepHangTotNghiepThangDiem10 x10 ON x10.ID_xep_hang = v.ID_xep_loai10
    WHERE (pNam_hoc IS NULL OR v.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachThiTotNghiep_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, x4.Xep_hang AS Xep_loai4, x10.Xep_hang AS Xep_loai10
    FROM svDanhSachThiTotNghiep v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepHangTotNghiep x4 ON x4.ID_xep_hang = v.ID_xep_loai4
    LEFT JOIN svXepHangTotNghiepThangDiem10 x10 ON x10.ID_xep_hang = v.ID_xep_loai10
    WHERE (pNam_hoc IS NULL OR v.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiep_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, x4.Xep_hang AS Xep_loai4, x10.Xep_hang AS Xep_loai10
    FROM svDanhSachNoTotNghiep v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = v.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepHangTotNghiep x4 ON x4.ID_xep_hang = v.ID_xep_loai4
    LEFT JOIN svXepHangTotNghiepThangDiem10 x10 ON x10.ID_xep_hang = v.ID_xep_loai10
    WHERE (pNam_hoc IS NULL OR v.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
DELIMITER ;
