-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- TongHopThongKe_DAL (class size and withdrawal reports).
DROP PROCEDURE IF EXISTS sp_svTK_SiSo_Lop;
DROP PROCEDURE IF EXISTS sp_svTK_SiSo_TheoHe;
DROP PROCEDURE IF EXISTS sp_svTK_DSSVThoiHoc_NEW;
DELIMITER $$
-- Class size per listed class (cohorts Tu_khoa..Den_khoa when given): all students, those still
-- studying, graduated, and withdrawn by a decision of the school year.
CREATE PROCEDURE sp_svTK_SiSo_Lop(IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.Khoa_hoc, h.Ten_he, k.Ten_khoa,
           COUNT(d.ID_sv) AS Tong_so,
           SUM(CASE WHEN d.Active = 1 THEN 1 ELSE 0 END) AS Dang_hoc,
           SUM(CASE WHEN d.Da_tot_nghiep = 1 THEN 1 ELSE 0 END) AS Da_tot_nghiep,
           SUM(CASE WHEN EXISTS (SELECT 1 FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
                    WHERE c.ID_sv = d.ID_sv AND c.ID_lop_cu = l.ID_lop AND c.Thoi_hoc_ngung_hoc = 1
                      AND (pNam_hoc IS NULL OR q.Nam_hoc = pNam_hoc)) THEN 1 ELSE 0 END) AS Thoi_hoc
    FROM svLop l
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svDanhSach d ON d.ID_lop = l.ID_lop
    WHERE FIND_IN_SET(l.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY l.ID_lop, l.Ten_lop, l.Khoa_hoc, h.Ten_he, k.Ten_khoa
    ORDER BY l.Khoa_hoc, l.Ten_lop;
END$$
-- The same counts summed per training system (svHe) and cohort.
CREATE PROCEDURE sp_svTK_SiSo_TheoHe(IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT l.ID_he, h.Ten_he, l.Khoa_hoc, COUNT(DISTINCT l.ID_lop) AS So_lop,
           COUNT(d.ID_sv) AS Tong_so,
           SUM(CASE WHEN d.Active = 1 THEN 1 ELSE 0 END) AS Dang_hoc,
           SUM(CASE WHEN d.Da_tot_nghiep = 1 THEN 1 ELSE 0 END) AS Da_tot_nghiep,
           SUM(CASE WHEN EXISTS (SELECT 1 FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
                    WHERE c.ID_sv = d.ID_sv AND c.ID_lop_cu = l.ID_lop AND c.Thoi_hoc_ngung_hoc = 1
                      AND (pNam_hoc IS NULL OR q.Nam_hoc = pNam_hoc)) THEN 1 ELSE 0 END) AS Thoi_hoc
    FROM svLop l
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svDanhSach d ON d.ID_lop = l.ID_lop
    WHERE FIND_IN_SET(l.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    GROUP BY l.ID_he, h.Ten_he, l.Khoa_hoc
    ORDER BY h.Ten_he, l.Khoa_hoc;
END$$
-- The students of the listed classes withdrawn by a decision of the term (Hoc_ky 0 or NULL: whole year).
CREATE PROCEDURE sp_svTK_DSSVThoiHoc_NEW(IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pTu_khoa INT, IN pDen_khoa INT)
BEGIN
    SELECT c.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, l.Khoa_hoc,
           q.ID_qd, q.So_qd, q.Ngay_qd, q.Hoc_ky, q.Nam_hoc, q.Ly_do
    FROM svQuyetDinhThoiHocChiTiet c
    INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = c.ID_sv
    INNER JOIN svLop l ON l.ID_lop = c.ID_lop_cu
    WHERE c.Thoi_hoc_ngung_hoc = 1
      AND FIND_IN_SET(l.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pHoc_ky IS NULL OR pHoc_ky = 0 OR q.Hoc_ky = pHoc_ky)
      AND (pNam_hoc IS NULL OR q.Nam_hoc = pNam_hoc)
      AND (pTu_khoa IS NULL OR pTu_khoa = 0 OR l.Khoa_hoc >= pTu_khoa)
      AND (pDen_khoa IS NULL OR pDen_khoa = 0 OR l.Khoa_hoc <= pDen_khoa)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
DELIMITER ;
