-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedure of
-- XetLenLop_DAL (promotion summary per class).
DROP PROCEDURE IF EXISTS sp_svThongKeXetLenLop;
DELIMITER $$
-- Per listed class: its students and, from the year's decisions (svQuyetDinhThoiHoc), how many were
-- withdrawn, allowed to continue, moved out or moved in; the rest go up a year.
CREATE PROCEDURE sp_svThongKeXetLenLop(IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.Khoa_hoc, pNam_hoc AS Nam_hoc,
           (SELECT COUNT(*) FROM svDanhSach d WHERE d.ID_lop = l.ID_lop) AS So_sv,
           (SELECT COUNT(DISTINCT c.ID_sv) FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
             WHERE c.ID_lop_cu = l.ID_lop AND q.Nam_hoc = pNam_hoc AND c.Thoi_hoc_ngung_hoc = 1) AS So_thoi_hoc,
           (SELECT COUNT(DISTINCT c.ID_sv) FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
             WHERE c.ID_lop_cu = l.ID_lop AND q.Nam_hoc = pNam_hoc AND c.Xet_hoc_tiep = 1) AS So_xet_hoc_tiep,
           (SELECT COUNT(DISTINCT c.ID_sv) FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
             WHERE c.ID_lop_cu = l.ID_lop AND q.Nam_hoc = pNam_hoc AND c.Chuyen_lop = 1) AS So_chuyen_di,
           (SELECT COUNT(DISTINCT c.ID_sv) FROM svQuyetDinhThoiHocChiTiet c INNER JOIN svQuyetDinhThoiHoc q ON q.ID_qd = c.ID_qd
             WHERE c.ID_lop_moi = l.ID_lop AND q.Nam_hoc = pNam_hoc AND c.Chuyen_lop = 1) AS So_chuyen_den
    FROM svLop l
    WHERE FIND_IN_SET(l.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop;
END$$
DELIMITER ;
