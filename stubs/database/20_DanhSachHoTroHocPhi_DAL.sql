-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachHoTroHocPhi_DAL (tuition support requests, their approval, and the provinces of each quota type).
DROP PROCEDURE IF EXISTS sp_svLoaiChiTieuTinh_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_ChuaDangKy_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_Update_Duyet;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_HuyDuyet;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroHocPhi_CheckExist;
DROP PROCEDURE IF EXISTS sp_svLoaiChiTieuTinh_Insert;
DROP PROCEDURE IF EXISTS sp_svLoaiChiTieuTinh_Delete;
DELIMITER $$
CREATE PROCEDURE sp_svLoaiChiTieuTinh_Load(IN pID_loai_chi_tieu INT)
BEGIN
    SELECT c.ID_loai_chi_tieu, c.ID_tinh, t.Ten_tinh
    FROM svLoaiChiTieuTinh c
    LEFT JOIN svTinh t ON t.ID_tinh = c.ID_tinh
    WHERE c.ID_loai_chi_tieu = pID_loai_chi_tieu
    ORDER BY t.Ten_tinh;
END$$
-- The requests of the listed classes' students, of one priority when Thu_tu_uu_tien is given.
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_Load_List(IN pdsID_lop VARCHAR(4000), IN pThu_tu_uu_tien INT)
BEGIN
    SELECT h.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, c.Ten_loai_chi_tieu, t.Ten_tinh AS Ten_tinh_dau_thau
    FROM svDanhSachHoTroHocPhi h
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = h.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svLoaiChiTieu c ON c.ID_loai_chi_tieu = h.ID_loai_chi_tieu
    LEFT JOIN svTinh t ON t.ID_tinh = h.ID_tinh_dau_thau
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pThu_tu_uu_tien IS NULL OR h.Thu_tu_uu_tien = pThu_tu_uu_tien)
    ORDER BY l.Ten_lop, s.Ma_sv, h.Thu_tu_uu_tien;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_Load_List_All(IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDanhSachHoTroHocPhi_Load_List(pdsID_lop, NULL);
END$$
-- Students of the listed classes with no request yet.
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_ChuaDangKy_Load_List(IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT d.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE d.Active = 1 AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND NOT EXISTS (SELECT 1 FROM svDanhSachHoTroHocPhi h WHERE h.ID_sv = d.ID_sv)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_Insert(IN pID_sv INT, IN pID_loai_chi_tieu INT, IN pID_tinh_dau_thau INT,
    IN pNguoi_dang_ky VARCHAR(50), IN pThu_tu_uu_tien INT)
BEGIN
    INSERT INTO svDanhSachHoTroHocPhi (ID_sv, ID_loai_chi_tieu, ID_tinh_dau_thau, Nguoi_dang_ky, Ngay_dang_ky, Thu_tu_uu_tien)
    VALUES (pID_sv, pID_loai_chi_tieu, pID_tinh_dau_thau, pNguoi_dang_ky, NOW(), IFNULL(pThu_tu_uu_tien, 1));
END$$
-- Approval of the request addressed by student and priority.
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_Update_Duyet(IN pID_ho_tro INT, IN pID_sv INT, IN pID_loai_chi_tieu INT, IN pID_tinh_dau_thau INT,
    IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pTrang_thai INT, IN pSo_quyet_dinh VARCHAR(50), IN pNgay_quyet_dinh DATETIME,
    IN pNoi_dung VARCHAR(500), IN pNguoi_duyet VARCHAR(50), IN pThu_tu_uu_tien INT)
BEGIN
    UPDATE svDanhSachHoTroHocPhi SET ID_loai_chi_tieu = pID_loai_chi_tieu, ID_tinh_dau_thau = pID_tinh_dau_thau, Hoc_ky = pHoc_ky,
        Nam_hoc = pNam_hoc, Trang_thai = IFNULL(pTrang_thai, 1), So_quyet_dinh = pSo_quyet_dinh, Ngay_quyet_dinh = pNgay_quyet_dinh,
        Noi_dung = pNoi_dung, Nguoi_duyet = pNguoi_duyet
    WHERE ID_sv = pID_sv AND Thu_tu_uu_tien = pThu_tu_uu_tien;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_HuyDuyet(IN pID_sv INT, IN pThu_tu_uu_tien INT)
BEGIN
    UPDATE svDanhSachHoTroHocPhi SET Trang_thai = 0, So_quyet_dinh = NULL, Ngay_quyet_dinh = NULL, Nguoi_duyet = NULL,
        Hoc_ky = NULL, Nam_hoc = NULL
    WHERE ID_sv = pID_sv AND Thu_tu_uu_tien = pThu_tu_uu_tien;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_Delete(IN pID_sv INT, IN pThu_tu_uu_tien INT)
BEGIN
    DELETE FROM svDanhSachHoTroHocPhi WHERE ID_sv = pID_sv AND Thu_tu_uu_tien = pThu_tu_uu_tien;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroHocPhi_CheckExist(IN pID_sv INT, IN pThu_tu_uu_tien INT)
BEGIN
    SELECT * FROM svDanhSachHoTroHocPhi WHERE ID_sv = pID_sv AND Thu_tu_uu_tien = pThu_tu_uu_tien;
END$$
CREATE PROCEDURE sp_svLoaiChiTieuTinh_Insert(IN pID_loai_chi_tieu INT, IN pID_tinh VARCHAR(10))
BEGIN
    INSERT INTO svLoaiChiTieuTinh (ID_loai_chi_tieu, ID_tinh) VALUES (pID_loai_chi_tieu, pID_tinh);
END$$
CREATE PROCEDURE sp_svLoaiChiTieuTinh_Delete(IN pID_loai_chi_tieu INT, IN pID_tinh VARCHAR(10))
BEGIN
    DELETE FROM svLoaiChiTieuTinh WHERE ID_loai_chi_tieu = pID_loai_chi_tieu AND ID_tinh = pID_tinh;
END$$
DELIMITER ;
