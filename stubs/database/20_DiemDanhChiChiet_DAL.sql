-- MariaDB stand-in for the product's SQL Server database (not part of the product): DiemDanhChiChiet_DAL's
-- procedures (absences recorded per session in svDiemDanhChiTiet, between two dates: per student and
-- course, per class, one student's detail, one class's detail for a course).
DROP PROCEDURE IF EXISTS sp_svDiemDanhChiChiet_TongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemDanhChiChiet_TongHop_TheoLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemDanhChiChiet_ChiTiet_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemDanhChiChiet_ChiTiet_SinhVien_Load_List;
DELIMITER $$
-- Per student of the given classes (comma-separated IDs) and course: sessions and periods missed
CREATE PROCEDURE sp_svDiemDanhChiChiet_TongHop_Load_List(pdsID_lop VARCHAR(8000), pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, dd.ID_mon, m.Ky_hieu, m.Ten_mon, COUNT(*) AS So_buoi_nghi,
           SUM(CASE WHEN dd.Thuc_hanh = 0 THEN dd.So_tiet_nghi ELSE 0 END) AS So_tiet_nghi,
           SUM(CASE WHEN dd.Thuc_hanh = 1 THEN dd.So_tiet_nghi ELSE 0 END) AS So_tiet_nghi_TH
    FROM svDiemDanhChiTiet dd
    JOIN vsvSinhVienLop v ON v.ID_sv = dd.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = dd.ID_mon
    WHERE DATE(dd.Ngay_nghi) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
      AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.ID_lop, v.Ten_lop, dd.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
-- Per class: students absent, sessions and periods missed
CREATE PROCEDURE sp_svDiemDanhChiChiet_TongHop_TheoLop_Load_List(pdsID_lop VARCHAR(8000), pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    SELECT v.ID_lop, v.Ten_lop, COUNT(DISTINCT dd.ID_sv) AS So_sv_nghi, COUNT(*) AS So_buoi_nghi, SUM(dd.So_tiet_nghi) AS So_tiet_nghi
    FROM svDiemDanhChiTiet dd
    JOIN vsvSinhVienLop v ON v.ID_sv = dd.ID_sv AND v.Active = 1
    WHERE DATE(dd.Ngay_nghi) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
      AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY v.ID_lop, v.Ten_lop
    ORDER BY v.Ten_lop;
END$$
-- One student's absences
CREATE PROCEDURE sp_svDiemDanhChiChiet_ChiTiet_Load_List(pID_sv INT, pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    SELECT dd.*, m.Ky_hieu, m.Ten_mon
    FROM svDiemDanhChiTiet dd
    JOIN svMonHoc m ON m.ID_mon = dd.ID_mon
    WHERE dd.ID_sv = pID_sv AND DATE(dd.Ngay_nghi) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
    ORDER BY dd.Ngay_nghi, m.Ky_hieu;
END$$
-- The absences of a class's students in a course
CREATE PROCEDURE sp_svDiemDanhChiChiet_ChiTiet_SinhVien_Load_List(pID_lop INT, pID_mon INT, pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    SELECT dd.*, v.Ma_sv, v.Ho_ten, v.Ten_lop
    FROM svDiemDanhChiTiet dd
    JOIN vsvSinhVienLop v ON v.ID_sv = dd.ID_sv AND v.ID_lop = pID_lop
    WHERE dd.ID_mon = pID_mon AND DATE(dd.Ngay_nghi) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
    ORDER BY v.HoTenOrder, dd.Ngay_nghi;
END$$
DELIMITER ;
