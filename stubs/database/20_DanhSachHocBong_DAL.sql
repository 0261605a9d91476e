-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachHocBong_DAL (scholarship results per fund and method, grading bands per system).
DROP PROCEDURE IF EXISTS sp_svDanhSachHocBong_DaXet_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepLoaiHocBong_Load_List;
DROP PROCEDURE IF EXISTS sp_svHocBongSinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocBong_SinhVien_Delete;
DELIMITER $$
-- Students already granted a scholarship of the term by the method, filtered by the class selection.
CREATE PROCEDURE sp_svDanhSachHocBong_DaXet_Load_List(IN pPhuong_an_xet INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
    IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT b.ID_phan_bo, p.Ten_phan_bo, b.Hoc_ky, b.Nam_hoc, b.Phuong_an_xet, b.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh,
           l.ID_lop, l.Ten_lop, b.ID_xep_loai_hb, x.Ten_xep_loai, b.Diem_TBC, b.Diem_ren_luyen, b.So_tien, b.HB_HT, b.HB_CS, b.Ghi_chu
    FROM svDanhSachHocBong b
    LEFT JOIN svPhanBoHocBong p ON p.ID_phan_bo = b.ID_phan_bo
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = b.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = b.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepLoaiHocBong x ON x.ID_xep_loai_hb = b.ID_xep_loai_hb
    WHERE b.Hoc_ky = pHoc_ky AND b.Nam_hoc = pNam_hoc
      AND (pPhuong_an_xet IS NULL OR b.Phuong_an_xet = pPhuong_an_xet)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svXepLoaiHocBong_Load_List(IN pID_he INT)
BEGIN
    SELECT * FROM svXepLoaiHocBong WHERE pID_he IS NULL OR ID_he = pID_he ORDER BY ID_xep_loai_hb;
END$$
-- A student's scholarships over the terms.
CREATE PROCEDURE sp_svHocBongSinhVien_Load(IN pID_sv INT)
BEGIN
    SELECT b.ID_phan_bo, p.Ten_phan_bo, b.Hoc_ky, b.Nam_hoc, b.Phuong_an_xet, b.ID_sv, b.ID_xep_loai_hb, x.Ten_xep_loai,
           b.Diem_TBC, b.Diem_ren_luyen, b.So_tien, b.HB_HT, b.HB_CS, b.Ghi_chu
    FROM svDanhSachHocBong b
    LEFT JOIN svPhanBoHocBong p ON p.ID_phan_bo = b.ID_phan_bo
    LEFT JOIN svXepLoaiHocBong x ON x.ID_xep_loai_hb = b.ID_xep_loai_hb
    WHERE b.ID_sv = pID_sv
    ORDER BY b.Nam_hoc, b.Hoc_ky;
END$$
CREATE PROCEDURE sp_svDanhSachHocBong_SinhVien_Delete(IN pID_phan_bo INT, IN pID_sv INT, IN pPhuong_an_xet INT)
BEGIN
    DELETE FROM svDanhSachHocBong
    WHERE ID_phan_bo = pID_phan_bo AND ID_sv = pID_sv AND (pPhuong_an_xet IS NULL OR Phuong_an_xet = pPhuong_an_xet);
END$$
DELIMITER ;
