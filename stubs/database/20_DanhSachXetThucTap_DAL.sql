-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachXetThucTap_DAL (who may take the internship course).
DROP PROCEDURE IF EXISTS sp_svDanhSachXetThucTap_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetThucTap_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetThucTap_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetThucTap_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetThucTap_CheckExits;
DELIMITER $$
-- The students of the listed classes (comma-separated ID_lop) with their decision for the course, if any.
CREATE PROCEDURE sp_svDanhSachXetThucTap_Load(IN pID_lop VARCHAR(4000), IN pID_mon INT)
BEGIN
    SELECT d.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop,
           t.ID_thuc_tap, t.Hoc_ky, t.Nam_hoc, IFNULL(t.ID_mon, pID_mon) AS ID_mon, m.Ten_mon,
           t.So_tin_chi_tich_luy, t.Du_dieu_kien_thuc_tap, t.Ly_do, t.Ghi_chu
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svDanhSachXetThucTap t ON t.ID_sv = d.ID_sv AND (pID_mon IS NULL OR t.ID_mon = pID_mon)
    LEFT JOIN svMonHoc m ON m.ID_mon = IFNULL(t.ID_mon, pID_mon)
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachXetThucTap_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_mon INT,
    IN pSo_tin_chi_tich_luy INT, IN pDu_dieu_kien_thuc_tap BOOLEAN, IN pLy_do VARCHAR(500), IN pGhi_chu VARCHAR(500))
BEGIN
    INSERT INTO svDanhSachXetThucTap (ID_sv, Hoc_ky, Nam_hoc, ID_mon, So_tin_chi_tich_luy, Du_dieu_kien_thuc_tap, Ly_do, Ghi_chu)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_mon, pSo_tin_chi_tich_luy, IFNULL(pDu_dieu_kien_thuc_tap, 0), pLy_do, pGhi_chu);
END$$
CREATE PROCEDURE sp_svDanhSachXetThucTap_Update(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_mon INT,
    IN pSo_tin_chi_tich_luy INT, IN pDu_dieu_kien_thuc_tap BOOLEAN, IN pLy_do VARCHAR(500), IN pGhi_chu VARCHAR(500), IN pID_thuc_tap INT)
BEGIN
    UPDATE svDanhSachXetThucTap SET ID_sv = pID_sv, Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_mon = pID_mon,
        So_tin_chi_tich_luy = pSo_tin_chi_tich_luy, Du_dieu_kien_thuc_tap = IFNULL(pDu_dieu_kien_thuc_tap, 0), Ly_do = pLy_do, Ghi_chu = pGhi_chu
    WHERE ID_thuc_tap = pID_thuc_tap;
END$$
CREATE PROCEDURE sp_svDanhSachXetThucTap_Delete(IN pID_thuc_tap INT)
BEGIN
    DELETE FROM svDanhSachXetThucTap WHERE ID_thuc_tap = pID_thuc_tap;
END$$
CREATE PROCEDURE sp_svDanhSachXetThucTap_CheckExits(IN pID_sv INT)
BEGIN
    SELECT * FROM svDanhSachXetThucTap WHERE ID_sv = pID_sv;
END$$
DELIMITER ;
