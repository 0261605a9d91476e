-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 LichGiangDayDAL, a teacher's (Ma_cb) schedule between two dates: the weekly events of the credit
-- classes the teacher teaches, the sessions called off, made up or moved to another room
-- (tkbSukiensTinChiDoiBuGio), and the weekly events of year-system classes (tkbSukiensNienChe).
-- Thu is the weekday as the schedule numbers it: 2 = Monday ... 7 = Saturday, 8 = Sunday. ID_hinh_thuc_hoc
-- is 1 (the usual way of teaching; the schedule names only those above 1) where an event names none.
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChi_LichGiang_Tuan_GiangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_GiangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_GiangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_GiangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensNienChe_LichGiang_Tuan_GiangVien_Load_List;
DELIMITER $$
-- The weekly events that overlap the dates, cut to them: Tu_ngay_sk is the first day taught within the
-- dates and Den_ngay_sk the day after the last (the schedule walks the days before it).
CREATE PROCEDURE sp_tkbSukiensTinChi_LichGiang_Tuan_GiangVien_Load_List(IN pMa_cb VARCHAR(20), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT sk.Thu, sk.Ca_hoc, c.Ten_ca, sk.Tu_tiet, sk.Den_tiet, c.Tu_gio, c.Den_gio,
           GREATEST(DATE(sk.Tu_ngay_sk), DATE(pTu_ngay)) AS Tu_ngay_sk,
           LEAST(DATE(sk.Den_ngay_sk), DATE(pDen_ngay)) + INTERVAL 1 DAY AS Den_ngay_sk,
           lt.ID_lop_tc, lt.Ten_lop_tc, mt.ID_mon, m.Ky_hieu, m.Ten_mon, IFNULL(sk.ID_phong, 0) AS ID_phong, p.Ten_phong,
           IFNULL(sk.ID_hinh_thuc_hoc, 1) AS ID_hinh_thuc_hoc, ht.Ten_hinh_thuc_hoc, g.ID_cb, g.Ho_ten, mt.Hoc_ky, mt.Nam_hoc
    FROM tkbGiaoVien g
    INNER JOIN tkbLopTinChi lt ON lt.ID_cb = g.ID_cb
    INNER JOIN tkbMonTinChi mt ON mt.ID_mon_tc = lt.ID_mon_tc
    INNER JOIN svMonHoc m ON m.ID_mon = mt.ID_mon
    INNER JOIN tkbSukiensTinChi sk ON sk.ID_lop_tc = lt.ID_lop_tc
    LEFT JOIN tkbCaHoc c ON c.ID_ca = sk.Ca_hoc
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = sk.ID_phong
    LEFT JOIN tkbHinhThucHoc ht ON ht.ID_hinh_thuc_hoc = sk.ID_hinh_thuc_hoc
    WHERE g.Ma_cb = pMa_cb AND DATE(sk.Tu_ngay_sk) <= DATE(pDen_ngay) AND DATE(sk.Den_ngay_sk) >= DATE(pTu_ngay)
    ORDER BY sk.Thu, sk.Tu_tiet;
END$$
-- Sessions of the teacher's credit classes called off on a day within the dates (neither a make-up nor a
-- room change).
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_GiangVien_Load_List(IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pMa_cb VARCHAR(20))
BEGIN
    SELECT b.ID_doi_bu_gio, b.ID_lop_tc, CAST(DATE(b.Ngay_doi_bu_gio) AS DATETIME) AS Ngay_doi_bu_gio, b.Ca_hoc, b.Tu_tiet, b.Den_tiet, b.Ghi_chu
    FROM tkbSukiensTinChiDoiBuGio b
    INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = b.ID_lop_tc
    INNER JOIN tkbGiaoVien g ON g.ID_cb = lt.ID_cb
    WHERE g.Ma_cb = pMa_cb AND b.Day_bu = 0 AND b.Doi_phong = 0
      AND DATE(b.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay);
END$$
-- Make-up sessions the teacher gives on a day within the dates, each as a one-day event.
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_GiangVien_Load_List(IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pMa_cb VARCHAR(20))
BEGIN
    SELECT DAYOFWEEK(b.Ngay_doi_bu_gio) + IF(DAYOFWEEK(b.Ngay_doi_bu_gio) = 1, 7, 0) AS Thu,
           b.Ca_hoc, c.Ten_ca, b.Tu_tiet, b.Den_tiet, c.Tu_gio, c.Den_gio,
           CAST(DATE(b.Ngay_doi_bu_gio) AS DATETIME) AS Tu_ngay_sk, DATE(b.Ngay_doi_bu_gio) + INTERVAL 1 DAY AS Den_ngay_sk,
           lt.ID_lop_tc, lt.Ten_lop_tc, mt.ID_mon, m.Ky_hieu, m.Ten_mon, IFNULL(b.ID_phong, 0) AS ID_phong, p.Ten_phong,
           IFNULL(b.ID_hinh_thuc_hoc, 1) AS ID_hinh_thuc_hoc, ht.Ten_hinh_thuc_hoc, g.ID_cb, g.Ho_ten, mt.Hoc_ky, mt.Nam_hoc
    FROM tkbSukiensTinChiDoiBuGio b
    INNER JOIN tkbGiaoVien g ON g.ID_cb = IFNULL(b.ID_cb, (SELECT x.ID_cb FROM tkbLopTinChi x WHERE x.ID_lop_tc = b.ID_lop_tc))
    INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = b.ID_lop_tc
    INNER JOIN tkbMonTinChi mt ON mt.ID_mon_tc = lt.ID_mon_tc
    INNER JOIN svMonHoc m ON m.ID_mon = mt.ID_mon
    LEFT JOIN tkbCaHoc c ON c.ID_ca = b.Ca_hoc
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = b.ID_phong
    LEFT JOIN tkbHinhThucHoc ht ON ht.ID_hinh_thuc_hoc = b.ID_hinh_thuc_hoc
    WHERE g.Ma_cb = pMa_cb AND b.Day_bu = 1
      AND DATE(b.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
    ORDER BY b.Ngay_doi_bu_gio, b.Tu_tiet;
END$$
-- Sessions moved to another room on a day within the dates: ID_phong is the room of the weekly event,
-- ID_phong_doi and Ten_phong the room it moves to.
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_GiangVien_Load_List(IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pMa_cb VARCHAR(20))
BEGIN
    SELECT b.ID_lop_tc, IFNULL(sk.ID_phong, 0) AS ID_phong, IFNULL(b.ID_phong, IFNULL(sk.ID_phong, 0)) AS ID_phong_doi, p.Ten_phong,
           IFNULL(b.ID_hinh_thuc_hoc, IFNULL(sk.ID_hinh_thuc_hoc, 1)) AS ID_hinh_thuc_hoc, ht.Ten_hinh_thuc_hoc, CAST(DATE(b.Ngay_doi_bu_gio) AS DATETIME) AS Ngay_doi_bu_gio,
           b.Ca_hoc, b.Tu_tiet
    FROM tkbSukiensTinChiDoiBuGio b
    INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = b.ID_lop_tc
    INNER JOIN tkbGiaoVien g ON g.ID_cb = lt.ID_cb
    LEFT JOIN tkbSukiensTinChi sk ON sk.ID_lop_tc = b.ID_lop_tc AND sk.Tu_tiet = b.Tu_tiet
         AND sk.Thu = DAYOFWEEK(b.Ngay_doi_bu_gio) + IF(DAYOFWEEK(b.Ngay_doi_bu_gio) = 1, 7, 0)
         AND DATE(b.Ngay_doi_bu_gio) BETWEEN DATE(sk.Tu_ngay_sk) AND DATE(sk.Den_ngay_sk)
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = b.ID_phong
    LEFT JOIN tkbHinhThucHoc ht ON ht.ID_hinh_thuc_hoc = IFNULL(b.ID_hinh_thuc_hoc, sk.ID_hinh_thuc_hoc)
    WHERE g.Ma_cb = pMa_cb AND b.Doi_phong = 1
      AND DATE(b.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay);
END$$
-- Year-system teaching: the teacher's weekly events whose week (starting on Tu_ngay_sk, a Monday) begins
-- within the dates; ID_lop_tc / Ten_lop_tc name the administrative class.
CREATE PROCEDURE sp_tkbSukiensNienChe_LichGiang_Tuan_GiangVien_Load_List(IN pMa_cb VARCHAR(20), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT sk.Thu, sk.Ca_hoc, c.Ten_ca, sk.Tu_tiet, sk.Den_tiet, c.Tu_gio, c.Den_gio, sk.Tu_ngay_sk, sk.Den_ngay_sk,
           l.ID_lop AS ID_lop_tc, l.Ten_lop AS Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, IFNULL(sk.ID_phong, 0) AS ID_phong,
           p.Ten_phong, IFNULL(sk.ID_hinh_thuc_hoc, 1) AS ID_hinh_thuc_hoc, ht.Ten_hinh_thuc_hoc, g.ID_cb, g.Ho_ten, sk.Hoc_ky, sk.Nam_hoc
    FROM tkbSukiensNienChe sk
    INNER JOIN tkbGiaoVien g ON g.ID_cb = sk.ID_cb
    INNER JOIN svLop l ON l.ID_lop = sk.ID_lop
    INNER JOIN svMonHoc m ON m.ID_mon = sk.ID_mon
    LEFT JOIN tkbCaHoc c ON c.ID_ca = sk.Ca_hoc
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = sk.ID_phong
    LEFT JOIN tkbHinhThucHoc ht ON ht.ID_hinh_thuc_hoc = sk.ID_hinh_thuc_hoc
    WHERE g.Ma_cb = pMa_cb AND DATE(sk.Tu_ngay_sk) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
    ORDER BY sk.Tu_ngay_sk, sk.Thu, sk.Tu_tiet;
END$$
DELIMITER ;
