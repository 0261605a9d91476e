-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- ThongKeBieuMauTheoQD5363_DAL, which ThongKeBieuMauTheoQDBGDDT_DAL calls too (the Education ministry's
-- university report forms: size 02, 02A, 02.1 and graduates 4.1.1, 4.1.2), over the cohorts Tu_khoa..Den_khoa.
DROP PROCEDURE IF EXISTS sp_svThongKe_BieuMauSo02DH_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_BieuMauSo02ADH_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_BieuMauSo02_1DH_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_BieuMauSo411TNDH_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_BieuMauSo412TNDHNganh_Load_List;
DELIMITER $$
-- Form 02: students on roll per faculty and cohort.
CREATE PROCEDURE sp_svThongKe_BieuMauSo02DH_Load_List(IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT pNam_hoc AS Nam_hoc, l.ID_khoa, k.Ma_khoa, k.Ten_khoa, l.Khoa_hoc,
           COUNT(DISTINCT l.ID_lop) AS So_lop, COUNT(d.ID_sv) AS So_sv
    FROM svLop l
    INNER JOIN svDanhSach d ON d.ID_lop = l.ID_lop AND d.Active = 1
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    WHERE (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY l.ID_khoa, k.Ma_khoa, k.Ten_khoa, l.Khoa_hoc
    ORDER BY k.Ma_khoa, l.Khoa_hoc;
END$$
-- Form 02A: students on roll per major and cohort.
CREATE PROCEDURE sp_svThongKe_BieuMauSo02ADH_Load_List(IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT pNam_hoc AS Nam_hoc, n.ID_nganh, n.Ma_nganh, n.Ten_nganh, l.Khoa_hoc,
           COUNT(DISTINCT l.ID_lop) AS So_lop, COUNT(d.ID_sv) AS So_sv
    FROM svLop l
    INNER JOIN svDanhSach d ON d.ID_lop = l.ID_lop AND d.Active = 1
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY n.ID_nganh, n.Ma_nganh, n.Ten_nganh, l.Khoa_hoc
    ORDER BY n.Ma_nganh, l.Khoa_hoc;
END$$
-- Form 02.1: per training system, students on roll and those who entered in the school year.
CREATE PROCEDURE sp_svThongKe_BieuMauSo02_1DH_Load_List(IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT pNam_hoc AS Nam_hoc, l.ID_he, h.Ma_he, h.Ten_he,
           COUNT(d.ID_sv) AS So_sv,
           SUM(CASE WHEN s.Nam_nhap_hoc = CAST(LEFT(pNam_hoc, 4) AS UNSIGNED) THEN 1 ELSE 0 END) AS So_tuyen_moi
    FROM svLop l
    INNER JOIN svDanhSach d ON d.ID_lop = l.ID_lop AND d.Active = 1
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    WHERE (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY l.ID_he, h.Ma_he, h.Ten_he
    ORDER BY h.Ma_he;
END$$
-- Form 4.1.1: graduates per training system and cohort.
CREATE PROCEDURE sp_svThongKe_BieuMauSo411TNDH_Load_List(IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT pNam_hoc AS Nam_hoc, l.ID_he, h.Ma_he, h.Ten_he, l.Khoa_hoc, COUNT(d.ID_sv) AS So_tot_nghiep
    FROM svLop l
    INNER JOIN svDanhSach d ON d.ID_lop = l.ID_lop AND d.Da_tot_nghiep = 1
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    WHERE (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY l.ID_he, h.Ma_he, h.Ten_he, l.Khoa_hoc
    ORDER BY h.Ma_he, l.Khoa_hoc;
END$$
-- Form 4.1.2: graduates per major and cohort.
CREATE PROCEDURE sp_svThongKe_BieuMauSo412TNDHNganh_Load_List(IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT pNam_hoc AS Nam_hoc, n.ID_nganh, n.Ma_nganh, n.Ten_nganh, l.Khoa_hoc, COUNT(d.ID_sv) AS So_tot_nghiep
    FROM svLop l
    INNER JOIN svDanhSach d ON d.ID_lop = l.ID_lop AND d.Da_tot_nghiep = 1
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY n.ID_nganh, n.Ma_nganh, n.Ten_nganh, l.Khoa_hoc
    ORDER BY n.Ma_nganh, l.Khoa_hoc;
END$$
DELIMITER ;
