-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachHoTroSinhHoatPhi_DAL (monthly living-cost support and its approval).
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Load_ChuaDuyet;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Load_DaDuyet;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachHoTroSinhHoatPhi_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Load(IN pID_sv INT)
BEGIN
    SELECT * FROM svDanhSachHoTroSinhHoatPhi WHERE ID_sv = pID_sv ORDER BY Nam_hoc, Hoc_ky, Thang;
END$$
-- Students of the listed classes not yet approved for the month.
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Load_ChuaDuyet(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000), IN pThang INT)
BEGIN
    SELECT d.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, pHoc_ky AS Hoc_ky, pNam_hoc AS Nam_hoc, pThang AS Thang
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE d.Active = 1 AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND NOT EXISTS (SELECT 1 FROM svDanhSachHoTroSinhHoatPhi h WHERE h.ID_sv = d.ID_sv AND h.Hoc_ky = pHoc_ky
                      AND h.Nam_hoc = pNam_hoc AND h.Thang = pThang)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- The term's approved entries (those with an approver) of the listed classes.
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Load_DaDuyet(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT h.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop
    FROM svDanhSachHoTroSinhHoatPhi h
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = h.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc AND IFNULL(h.Nguoi_duyet, '') <> ''
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv, h.Thang;
END$$
-- Every entry of the term for the listed classes.
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Load_List(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT h.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop
    FROM svDanhSachHoTroSinhHoatPhi h
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = h.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv, h.Thang;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pThang INT,
    IN pSo_tien_sinh_hoat_phi DOUBLE, IN pNhan_tien BOOLEAN, IN pNguoi_duyet VARCHAR(50))
BEGIN
    INSERT INTO svDanhSachHoTroSinhHoatPhi (ID_sv, Hoc_ky, Nam_hoc, Thang, So_tien_sinh_hoat_phi, Nhan_tien, Nguoi_duyet, Ngay_duyet)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pThang, pSo_tien_sinh_hoat_phi, IFNULL(pNhan_tien, 0), pNguoi_duyet, NOW());
END$$
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Update(IN pID_ho_tro_SHP INT, IN pSo_tien_sinh_hoat_phi DOUBLE)
BEGIN
    UPDATE svDanhSachHoTroSinhHoatPhi SET So_tien_sinh_hoat_phi = pSo_tien_sinh_hoat_phi WHERE ID_ho_tro_SHP = pID_ho_tro_SHP;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pThang INT)
BEGIN
    DELETE FROM svDanhSachHoTroSinhHoatPhi WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND Thang = pThang;
END$$
CREATE PROCEDURE sp_svDanhSachHoTroSinhHoatPhi_CheckExist(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pThang INT)
BEGIN
    SELECT * FROM svDanhSachHoTroSinhHoatPhi WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND Thang = pThang;
END$$
DELIMITER ;
