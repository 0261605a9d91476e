-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 GiayToNhanTongHopDAL: the students admitted in a year (or in chosen classes), the documents their
-- system requires (svLoaiGiayTo with Bat_buoc), and the documents each handed in (svHoSoNop).
DROP PROCEDURE IF EXISTS sp_svLoaiGiayTo_DanhSachSinhVien_TongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svLoaiGiayTo_DanhSachGiayTo_QuyDinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svLoaiGiayTo_DanhSachGiayTo_SinhVien_Nop_Load_List;
DELIMITER $$
-- Students in classes of the Lop filter, narrowed by admission year, admitted system and major when given
-- (0/NULL: any; these need the student's admission record); Ngay_nhap_hoc is 1900-01-01 when unknown.
CREATE PROCEDURE sp_svLoaiGiayTo_DanhSachSinhVien_TongHop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pNam_tuyen_sinh INT, IN pID_he_tuyen_sinh INT, IN pID_nganh_tuyen_sinh INT)
BEGIN
    SELECT s.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop,
           IFNULL(s.Ngay_nhap_hoc, IFNULL(t.Ngay_tiep_nhan, '1900-01-01')) AS Ngay_nhap_hoc,
           IFNULL(t.id_he_nhap_hoc, l.ID_he) AS id_he_nhap_hoc, IFNULL(t.Khoa_nhap_hoc, l.Khoa_hoc) AS Khoa_hoc_nhap_hoc,
           t.Nam_tuyen_sinh, t.ID_nganh_nhap_hoc
    FROM svDanhSach d
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    LEFT JOIN svHoSoTuyenSinh t ON t.ID_sv = s.ID_sv
    WHERE d.Active = 1
      AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pNam_tuyen_sinh, 0) = 0 OR t.Nam_tuyen_sinh = pNam_tuyen_sinh)
      AND (IFNULL(pID_he_tuyen_sinh, 0) = 0 OR t.id_he_nhap_hoc = pID_he_tuyen_sinh)
      AND (IFNULL(pID_nganh_tuyen_sinh, 0) = 0 OR t.ID_nganh_nhap_hoc = pID_nganh_tuyen_sinh)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- The documents a student of the system must hand in (types of the system or of every system; the intake
-- is accepted for callers, the catalog holds no per-intake rules).
CREATE PROCEDURE sp_svLoaiGiayTo_DanhSachGiayTo_QuyDinh_Load_List(IN pID_he INT, IN pKhoa_hoc INT)
BEGIN
    SELECT g.ID_giay_to, g.Ma_giay_to, g.Ten_giay_to, g.ID_he, g.Bat_buoc
    FROM svLoaiGiayTo g
    WHERE g.Bat_buoc = 1 AND (g.ID_he IS NULL OR IFNULL(pID_he, 0) = 0 OR g.ID_he = pID_he)
    ORDER BY g.ID_giay_to;
END$$
-- The documents handed in (and not given back) by the students the list above chooses.
CREATE PROCEDURE sp_svLoaiGiayTo_DanhSachGiayTo_SinhVien_Nop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pNam_tuyen_sinh INT, IN pID_he_tuyen_sinh INT, IN pID_nganh_tuyen_sinh INT)
BEGIN
    SELECT n.ID_sv, n.ID_giay_to, g.Ten_giay_to, n.Ngay_nop, n.Nguoi_nhan, n.Ghi_chu_nop
    FROM svHoSoNop n
    INNER JOIN svLoaiGiayTo g ON g.ID_giay_to = n.ID_giay_to
    INNER JOIN svDanhSach d ON d.ID_sv = n.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHoSoTuyenSinh t ON t.ID_sv = n.ID_sv
    WHERE n.Da_tra = 0
      AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pNam_tuyen_sinh, 0) = 0 OR t.Nam_tuyen_sinh = pNam_tuyen_sinh)
      AND (IFNULL(pID_he_tuyen_sinh, 0) = 0 OR t.id_he_nhap_hoc = pID_he_tuyen_sinh)
      AND (IFNULL(pID_nganh_tuyen_sinh, 0) = 0 OR t.ID_nganh_nhap_hoc = pID_nganh_tuyen_sinh);
END$$
DELIMITER ;
