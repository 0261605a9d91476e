-- MariaDB stand-in for the product's SQL Server database (not part of the product):
-- ThongKeSinhVienThieuDiemThanhPhanVaDiemThi_DAL's
-- procedures (for the students of the given classes, or of a training system / faculty / cohort when no class
-- is given ('' or '0'), who study a course (0 = every course) in the term: the component marks the course uses that term
-- (the components any of its students has), who lacks one of them, who lacks an exam mark; and who took
-- more than one elective course of a knowledge block of their programme).
DROP PROCEDURE IF EXISTS sp_svThongKe_SinhVienHocVuot_NhomTuChon_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_SinhVienThieuDiemThanhPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_SinhVienThanhPhanMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_SinhVienThieuDiemThi_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svThongKe_SinhVienHocVuot_NhomTuChon_Load_List(pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pdsID_lop VARCHAR(8000))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, ct.ID_kien_thuc, COUNT(DISTINCT ct.ID_mon) AS So_mon_da_hoc,
           SUM(ct.So_hoc_trinh) AS So_tin_chi_da_hoc,
               GROUP_CONCAT(m.Ky_hieu ORDER BY m.Ky_hieu SEPARATOR ', ') AS Ky_hieu_mons
    FROM vsvSinhVienLop v
    JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = v.ID_dt AND ct.Tu_chon = 1
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    WHERE v.Active = 1 AND EXISTS (SELECT 1 FROM svDiem d WHERE d.ID_sv = v.ID_sv AND d.ID_mon = ct.ID_mon)
      AND (IFNULL(pdsID_lop, '') NOT IN ('', '0') AND FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
           OR IFNULL(pdsID_lop, '') IN ('', '0') AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
               AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
              AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc))
    GROUP BY v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.ID_lop, v.Ten_lop, ct.ID_kien_thuc
    HAVING COUNT(DISTINCT ct.ID_mon) > 1
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
-- Each student still without a mark in one of the course's components
CREATE PROCEDURE sp_svThongKe_SinhVienThieuDiemThanhPhan_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT,
    pID_khoa INT, pKhoa_hoc INT, pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, d.ID_diem, m.ID_mon, m.Ky_hieu, m.Ten_mon, u.ID_thanh_phan,
           pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    JOIN (SELECT DISTINCT d2.ID_mon, tp2.ID_thanh_phan FROM svDiem d2 JOIN svDiemThanhPhan tp2 ON tp2.ID_diem = d2.ID_diem
           WHERE d2.Hoc_ky = pHoc_ky AND d2.Nam_hoc = pNam_hoc) u ON u.ID_mon = d.ID_mon
    JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = u.ID_thanh_phan
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pdsID_lop, '') NOT IN ('', '0') AND FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
           OR IFNULL(pdsID_lop, '') IN ('', '0') AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
               AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
              AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc))
      AND NOT EXISTS (SELECT 1 FROM svDiemThanhPhan tp WHERE tp.ID_diem = d.ID_diem AND tp.ID_thanh_phan = u.ID_thanh_phan
          AND tp.Diem IS NOT NULL)
    ORDER BY m.Ky_hieu, v.Ten_lop, v.HoTenOrder, pm.STT;
END$$
-- The course's components: how many of the students have a mark in each
CREATE PROCEDURE sp_svThongKe_SinhVienThanhPhanMon_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT, pID_khoa INT,
    pKhoa_hoc INT, pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon, u.ID_thanh_phan, pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan, pm.Ty_le,
           COUNT(DISTINCT d.ID_sv) AS So_sv,
           COUNT(DISTINCT CASE WHEN EXISTS (SELECT 1 FROM svDiemThanhPhan tp WHERE tp.ID_diem = d.ID_diem
                 AND tp.ID_thanh_phan = u.ID_thanh_phan AND tp.Diem IS NOT NULL) THEN d.ID_sv END) AS So_sv_co_diem
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    JOIN (SELECT DISTINCT d2.ID_mon, tp2.ID_thanh_phan FROM svDiem d2 JOIN svDiemThanhPhan tp2 ON tp2.ID_diem = d2.ID_diem
           WHERE d2.Hoc_ky = pHoc_ky AND d2.Nam_hoc = pNam_hoc) u ON u.ID_mon = d.ID_mon
    JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = u.ID_thanh_phan
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pdsID_lop, '') NOT IN ('', '0') AND FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
           OR IFNULL(pdsID_lop, '') IN ('', '0') AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
               AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
              AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc))
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon, u.ID_thanh_phan, pm.Ky_hieu, pm.Ten_thanh_phan, pm.Ty_le, pm.STT
    ORDER BY m.Ky_hieu, pm.STT;
END$$
-- Each student without an exam mark in the course
CREATE PROCEDURE sp_svThongKe_SinhVienThieuDiemThi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT, pID_khoa INT,
    pKhoa_hoc INT, pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, d.ID_diem, m.ID_mon, m.Ky_hieu, m.Ten_mon
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pdsID_lop, '') NOT IN ('', '0') AND FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
           OR IFNULL(pdsID_lop, '') IN ('', '0') AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
               AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
              AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc))
      AND NOT EXISTS (SELECT 1 FROM svDiemThi t WHERE t.ID_diem = d.ID_diem AND t.Diem_thi IS NOT NULL)
    ORDER BY m.Ky_hieu, v.Ten_lop, v.HoTenOrder;
END$$
DELIMITER ;
