-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 DiemHocPhanThongKeDAL that DiemHocPhanThongke reads: the course grades and final-exam marks of a
-- term counted per class, course and grade (letter Diem_chu, 4-point Diem_so, 10-point band Diem_muoi).
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThiHocPhan_ThongKeXepLoaiLop_Load_List;
DELIMITER $$
-- Each mark of the term (svDiem Hoc_ky/Nam_hoc) of the students of the chosen classes counts once, with
-- its best course grade.
CREATE PROCEDURE sp_svDiemHocPhan_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT g.ID_lop, g.ID_he, g.ID_khoa, g.Khoa_hoc, g.ID_nganh, g.ID_mon, g.Diem_so, g.Diem_chu,
           (SELECT p.ID_pho_diem FROM svXepLoaiPhoDiemThang10 p WHERE ROUND(g.TBCHP, 1) BETWEEN p.Tu_diem AND p.Den_diem LIMIT 1) AS Diem_muoi,
           COUNT(*) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM (SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, x.ID_mon,
                 hp.TBCHP, hp.Diem_so, hp.Diem_chu,
                 ROW_NUMBER() OVER (PARTITION BY hp.ID_diem, l.ID_lop ORDER BY hp.TBCHP DESC, hp.Lan_hoc_hp DESC, hp.Lan_thi_hp DESC) AS n
          FROM svDiem x
          INNER JOIN svDiemHocPhan hp ON hp.ID_diem = x.ID_diem
          INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
          INNER JOIN svLop l ON l.ID_lop = d.ID_lop
          LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
          WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
            AND x.Hoc_ky = pHoc_ky AND x.Nam_hoc = pNam_hoc) g
    WHERE g.n = 1
    GROUP BY g.ID_lop, g.ID_he, g.ID_khoa, g.Khoa_hoc, g.ID_nganh, g.ID_mon, g.Diem_so, g.Diem_chu, Diem_muoi;
END$$
-- Each mark of the term counts once, with its last final-exam mark, graded on the system's letter and
-- 4-point scale (svDiemQuyDoi) and the 10-point bands.
CREATE PROCEDURE sp_svDiemThiHocPhan_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT g.ID_lop, g.ID_he, g.ID_khoa, g.Khoa_hoc, g.ID_nganh, g.ID_mon, q.Diem_so, q.Diem_chu,
           (SELECT p.ID_pho_diem FROM svXepLoaiPhoDiemThang10 p WHERE ROUND(g.Diem_thi, 1) BETWEEN p.Tu_diem AND p.Den_diem LIMIT 1) AS Diem_muoi,
           COUNT(*) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM (SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, x.ID_mon, t.Diem_thi,
                 ROW_NUMBER() OVER (PARTITION BY t.ID_diem, l.ID_lop ORDER BY t.Lan_hoc_thi DESC, t.Lan_thi DESC) AS n
          FROM svDiem x
          INNER JOIN svDiemThi t ON t.ID_diem = x.ID_diem AND t.Diem_thi IS NOT NULL
          INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
          INNER JOIN svLop l ON l.ID_lop = d.ID_lop
          LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
          WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
            AND x.Hoc_ky = pHoc_ky AND x.Nam_hoc = pNam_hoc) g
    LEFT JOIN svDiemQuyDoi q ON q.ID_he = g.ID_he AND ROUND(g.Diem_thi, 1) BETWEEN q.Tu_diem AND q.Den_diem
    WHERE g.n = 1
    GROUP BY g.ID_lop, g.ID_he, g.ID_khoa, g.Khoa_hoc, g.ID_nganh, g.ID_mon, q.Diem_so, q.Diem_chu, Diem_muoi;
END$$
DELIMITER ;
