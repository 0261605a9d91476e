-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- ThongKeBieuMauTheoQDBLDTBXH_DAL (the Labour ministry's report forms 01 and 02).
DROP PROCEDURE IF EXISTS sp_svThongKe_BLDTBXH_BieuMauSo01_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_BLDTBXH_BieuMauSo02_Load_List;
DELIMITER $$
-- Form 01, enrolment: students who entered between Tu_ngay and Den_ngay (or in the year Nam when no
-- dates are given), per training system and major.
CREATE PROCEDURE sp_svThongKe_BLDTBXH_BieuMauSo01_Load_List(IN pNam INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT pNam AS Nam, l.ID_he, h.Ten_he, n.ID_nganh, n.Ma_nganh, n.Ten_nganh,
           COUNT(DISTINCT s.ID_sv) AS So_tuyen_moi, COUNT(DISTINCT l.ID_lop) AS So_lop
    FROM svHoSoSinhVien s
    INNER JOIN svDanhSach d ON d.ID_sv = s.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE (pTu_ngay IS NULL OR s.Ngay_nhap_hoc >= pTu_ngay)
      AND (pDen_ngay IS NULL OR s.Ngay_nhap_hoc < DATE_ADD(DATE(pDen_ngay), INTERVAL 1 DAY))
      AND (pTu_ngay IS NOT NULL OR pDen_ngay IS NOT NULL OR pNam IS NULL OR YEAR(s.Ngay_nhap_hoc) = pNam OR s.Nam_nhap_hoc = pNam)
    GROUP BY l.ID_he, h.Ten_he, n.ID_nganh, n.Ma_nganh, n.Ten_nganh
    ORDER BY h.Ten_he, n.Ma_nganh;
END$$
-- Form 02, size: per training system and major, the students on roll at Den_ngay, those graduated,
-- and those withdrawn by a decision dated between Tu_ngay and Den_ngay.
CREATE PROCEDURE sp_svThongKe_BLDTBXH_BieuMauSo02_Load_List(IN pNam INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT pNam AS Nam, l.ID_he, h.Ten_he, n.ID_nganh, n.Ma_nganh, n.Ten_nganh,
           SUM(CASE WHEN d.Active = 1 THEN 1 ELSE 0 END) AS So_dang_hoc,
           SUM(CASE WHEN d.Da_tot_nghiep = 1 THEN 1 ELSE 0 END) AS So_tot_nghiep,
           SUM(CASE WHEN EXISTS (SELECT 1 FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
                    WHERE c.ID_sv = d.ID_sv AND c.Thoi_hoc_ngung_hoc = 1
                      AND (pTu_ngay IS NULL OR q.Ngay_qd >= pTu_ngay)
                      AND (pDen_ngay IS NULL OR q.Ngay_qd < DATE_ADD(DATE(pDen_ngay), INTERVAL 1 DAY))) THEN 1 ELSE 0 END) AS So_thoi_hoc
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE (pDen_ngay IS NULL OR s.Ngay_nhap_hoc IS NULL OR s.Ngay_nhap_hoc < DATE_ADD(DATE(pDen_ngay), INTERVAL 1 DAY))
    GROUP BY l.ID_he, h.Ten_he, n.ID_nganh, n.Ma_nganh, n.Ten_nganh
    ORDER BY h.Ten_he, n.Ma_nganh;
END$$
DELIMITER ;
