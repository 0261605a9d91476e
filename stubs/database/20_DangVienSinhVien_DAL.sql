-- MariaDB stand-in for the product's SQL Server database (not part of the product): DangVienSinhVien_DAL's
-- procedures (students who are party members, one row per student).
DROP PROCEDURE IF EXISTS sp_svDanhSachDangVienSinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachDangVienSinhVien_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDanhSachDangVienSinhVien_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachDangVienSinhVien_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachDangVienSinhVien_Delete;
DELIMITER $$
-- Party members among the students of the classes in the comma-separated list
CREATE PROCEDURE sp_svDanhSachDangVienSinhVien_Load_List(pID_lops VARCHAR(8000))
BEGIN
    SELECT dv.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, l.ID_lop, l.Ten_lop, dv.Doi_tuong_dang, dv.Ngay_ket_nap_dang
    FROM svDanhSachDangVienSinhVien dv
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = dv.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = dv.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svDanhSachDangVienSinhVien_CheckExist(pID_sv INT)
BEGIN
    SELECT * FROM svDanhSachDangVienSinhVien WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachDangVienSinhVien_Insert(pID_sv INT, pDoi_tuong_dang VARCHAR(100), pNgay_ket_nap_dang DATETIME)
BEGIN
    INSERT INTO svDanhSachDangVienSinhVien (ID_sv, Doi_tuong_dang, Ngay_ket_nap_dang)
    VALUES (pID_sv, pDoi_tuong_dang, pNgay_ket_nap_dang);
END$$
CREATE PROCEDURE sp_svDanhSachDangVienSinhVien_Update(pID_sv INT, pDoi_tuong_dang VARCHAR(100), pNgay_ket_nap_dang DATETIME)
BEGIN
    UPDATE svDanhSachDangVienSinhVien SET Doi_tuong_dang = pDoi_tuong_dang, Ngay_ket_nap_dang = pNgay_ket_nap_dang
    WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachDangVienSinhVien_Delete(pID_sv INT)
BEGIN
    DELETE FROM svDanhSachDangVienSinhVien WHERE ID_sv = pID_sv;
END$$
DELIMITER ;
