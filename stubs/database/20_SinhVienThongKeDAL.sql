-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 SinhVienThongKeDAL, the groups every statistics report (DiemThongke, DiemHocPhanThongke,
-- HoSoSinhVienThongke, KhenThuongThongke, KyLuatThongke, TuyenSinhThongke) counts in: the classes a Lop
-- filter chooses, grouped by class, faculty/intake/major, system, course, province, district or commune,
-- with the number of students in each (Tong_so, and Tong_so_sv, which the reports that count their own
-- categories overwrite). fn_svLopChon is the Lop filter they all share.
DROP FUNCTION IF EXISTS fn_svLopChon;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoKhoaKhoaHocNganh_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoKhoaKhoaHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoKhoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoKhoaHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoNganh_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoHeDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoTinhTP_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoQuanHuyen_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_ThongKeSinhVienTheoXaPhuong_Load_List;
DELIMITER $$
-- Whether a class is in a Lop filter: its system, faculty and intake when given (0 or NULL: any) and
-- its ID in the comma list dsID_lop when that names classes ('', '0' or NULL: any).
CREATE FUNCTION fn_svLopChon(vID_lop INT, vID_he INT, vID_khoa INT, vKhoa_hoc INT,
    pID_he INT, pID_khoa INT, pKhoa_hoc INT, pdsID_lop VARCHAR(4000)) RETURNS BOOLEAN DETERMINISTIC
BEGIN
    RETURN (IFNULL(pID_he, 0) = 0 OR vID_he = pID_he)
       AND (IFNULL(pID_khoa, 0) = 0 OR vID_khoa = pID_khoa)
       AND (IFNULL(pKhoa_hoc, 0) = 0 OR vKhoa_hoc = pKhoa_hoc)
       AND (IFNULL(REPLACE(pdsID_lop, ' ', ''), '') IN ('', '0')
            OR FIND_IN_SET(vID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, l.ID_chuyen_nganh,
           (SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1) AS Tong_so,
           (SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    ORDER BY l.Ten_lop;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoKhoaKhoaHocNganh_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, CONCAT(IFNULL(k.Ten_khoa, ''), ' - K', l.Khoa_hoc, ' - ', IFNULL(n.Ten_nganh, '')) AS Ten_lop,
           MIN(l.ID_he) AS ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0), k.Ten_khoa, n.Ten_nganh
    ORDER BY k.Ten_khoa, l.Khoa_hoc, n.Ten_nganh;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoKhoaKhoaHoc_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, CONCAT(IFNULL(k.Ten_khoa, ''), ' - K', l.Khoa_hoc) AS Ten_lop,
           MIN(l.ID_he) AS ID_he, l.ID_khoa, l.Khoa_hoc, 0 AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_khoa, l.Khoa_hoc, k.Ten_khoa
    ORDER BY k.Ten_khoa, l.Khoa_hoc;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoKhoa_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, IFNULL(k.Ten_khoa, '') AS Ten_lop,
           MIN(l.ID_he) AS ID_he, l.ID_khoa, 0 AS Khoa_hoc, 0 AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_khoa, k.Ten_khoa
    ORDER BY k.Ten_khoa;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoKhoaHoc_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, CONCAT('K', l.Khoa_hoc) AS Ten_lop,
           MIN(l.ID_he) AS ID_he, 0 AS ID_khoa, l.Khoa_hoc, 0 AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.Khoa_hoc
    ORDER BY l.Khoa_hoc;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoNganh_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, IFNULL(n.Ten_nganh, '') AS Ten_lop,
           MIN(l.ID_he) AS ID_he, 0 AS ID_khoa, 0 AS Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY IFNULL(cn.ID_nganh, 0), n.Ten_nganh
    ORDER BY n.Ten_nganh;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoHeDaoTao_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT 0 AS ID_lop, IFNULL(h.Ten_he, '') AS Ten_lop,
           l.ID_he, 0 AS ID_khoa, 0 AS Khoa_hoc, 0 AS ID_nganh, 0 AS ID_chuyen_nganh,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so,
           SUM((SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop AND d.Active = 1)) AS Tong_so_sv
    FROM svLop l
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_he, h.Ten_he
    ORDER BY h.Ten_he;
END$$
-- One group per course the students of the chosen classes have marks in.
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoHocPhan_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon AS Ten_lop, MIN(l.ID_he) AS ID_he, COUNT(DISTINCT x.ID_sv) AS Tong_so, COUNT(DISTINCT x.ID_sv) AS Tong_so_sv
    FROM svDiem x
    INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svMonHoc m ON m.ID_mon = x.ID_mon
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY m.Ten_mon;
END$$
-- Groups by the province, district or commune of the students' permanent address.
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoTinhTP_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT CAST(s.ID_tinh_tt AS CHAR) AS ID, IFNULL(t.Ten_tinh, CAST(s.ID_tinh_tt AS CHAR)) AS Ten_lop, IFNULL(pID_he, 0) AS ID_he,
           COUNT(*) AS Tong_so, COUNT(*) AS Tong_so_sv
    FROM svDanhSach d
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    LEFT JOIN svTinh t ON t.ID_tinh = CAST(s.ID_tinh_tt AS CHAR)
    WHERE d.Active = 1 AND s.ID_tinh_tt IS NOT NULL
      AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY s.ID_tinh_tt, t.Ten_tinh
    ORDER BY Ten_lop;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoQuanHuyen_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT CAST(s.ID_huyen_tt AS CHAR) AS ID, IFNULL(h.Ten_huyen, CAST(s.ID_huyen_tt AS CHAR)) AS Ten_lop, IFNULL(pID_he, 0) AS ID_he,
           COUNT(*) AS Tong_so, COUNT(*) AS Tong_so_sv
    FROM svDanhSach d
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    LEFT JOIN svHuyen h ON h.ID_huyen = s.ID_huyen_tt
    WHERE d.Active = 1 AND s.ID_huyen_tt IS NOT NULL
      AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY s.ID_huyen_tt, h.Ten_huyen
    ORDER BY Ten_lop;
END$$
CREATE PROCEDURE sp_svLop_ThongKeSinhVienTheoXaPhuong_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT s.Xa_phuong_tt AS ID, s.Xa_phuong_tt AS Ten_lop, IFNULL(pID_he, 0) AS ID_he,
           COUNT(*) AS Tong_so, COUNT(*) AS Tong_so_sv
    FROM svDanhSach d
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    WHERE d.Active = 1 AND IFNULL(s.Xa_phuong_tt, '') <> ''
      AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY s.Xa_phuong_tt
    ORDER BY s.Xa_phuong_tt;
END$$
DELIMITER ;
