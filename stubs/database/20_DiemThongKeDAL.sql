-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 DiemThongKeDAL: the academic rankings stored by the term, year and whole-course summaries (and
-- the graduation list) counted per class and ranking on the 4-point (ID_xep_loai4) and 10-point
-- (ID_xep_loai10) scales, which DiemThongke then adds up per group.
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHoc_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoaTichLuy_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_ThongKeXepLoaiLop_Load_List;
DELIMITER $$
-- Term rankings (svDiemHocKy, best sittings) of the students of the chosen classes, in their class's programme.
CREATE PROCEDURE sp_svDiemHocKy_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai4 AS ID_xep_loai4, h.ID_xep_loai10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemHocKy h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND h.Hoc_ky = pHoc_ky
      AND h.Nam_hoc = pNam_hoc
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai4, h.ID_xep_loai10;
END$$
-- The same from the first-sitting term summary (svDiemHocKyLan1).
CREATE PROCEDURE sp_svDiemHocKyLan1_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai4 AS ID_xep_loai4, h.ID_xep_loai10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemHocKyLan1 h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND h.Hoc_ky = pHoc_ky
      AND h.Nam_hoc = pNam_hoc
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai4, h.ID_xep_loai10;
END$$
-- Year rankings (svDiemNamHoc).
CREATE PROCEDURE sp_svDiemNamHoc_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai4 AS ID_xep_loai4, h.ID_xep_loai10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemNamHoc h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND h.Nam_hoc = pNam_hoc
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai4, h.ID_xep_loai10;
END$$
-- Year rankings from first sittings (svDiemNamHocLan1).
CREATE PROCEDURE sp_svDiemNamHocLan1_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai4 AS ID_xep_loai4, h.ID_xep_loai10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemNamHocLan1 h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND h.Nam_hoc = pNam_hoc
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai4, h.ID_xep_loai10;
END$$
-- Whole-course rankings (svDiemToanKhoa).
CREATE PROCEDURE sp_svDiemToanKhoa_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai4 AS ID_xep_loai4, h.ID_xep_loai10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemToanKhoa h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai4, h.ID_xep_loai10;
END$$
-- Whole-course cumulative rankings (the tich_luy rankings of svDiemToanKhoa).
CREATE PROCEDURE sp_svDiemToanKhoaTichLuy_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           h.ID_xep_loai_tich_luy4 AS ID_xep_loai4, h.ID_xep_loai_tich_luy10 AS ID_xep_loai10, COUNT(*) AS Tong_so_sv,
           IFNULL(MAX(h.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDiemToanKhoa h
    INNER JOIN svDanhSach d ON d.ID_sv = h.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop AND (l.ID_dt = 0 OR l.ID_dt = h.ID_dt)
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, h.ID_xep_loai_tich_luy4, h.ID_xep_loai_tich_luy10;
END$$
-- Graduation rankings of the year's graduation list ('' / NULL: every year; graduation lists are kept per
-- year, so the term is not used): the stored rank on the 4-point scale and, on the 10-point scale, the rank
-- whose band holds the 10-point graduation average.
CREATE PROCEDURE sp_svDanhSachTotNghiep_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           t.ID_xep_loai AS ID_xep_loai4,
           (SELECT x.ID_xep_hang FROM svXepHangTotNghiepThangDiem10 x
            WHERE t.TBCHT_Tot_nghiep10 >= x.Tu_diem AND t.TBCHT_Tot_nghiep10 <= x.Den_diem LIMIT 1) AS ID_xep_loai10,
           COUNT(*) AS Tong_so_sv, IFNULL(MAX(t.CreateDate), NOW()) AS Ngay_tong_hop
    FROM svDanhSachTotNghiep t
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pNam_hoc, '') = '' OR t.Nam_hoc = pNam_hoc)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, t.ID_xep_loai, ID_xep_loai10;
END$$
DELIMITER ;
