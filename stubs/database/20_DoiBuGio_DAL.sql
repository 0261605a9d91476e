-- MariaDB stand-in for the product's SQL Server database (not part of the product): DoiBuGio_DAL's
-- procedures (lecturers' requests to cancel and make up a credit-class session: lists, approval,
-- and the mark that the approved change was carried into the timetable).
DROP PROCEDURE IF EXISTS sp_tkbDoiBuGio_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbDoiBuGio_Load_List_All_TKB;
DROP PROCEDURE IF EXISTS sp_tkbDoiBuGio_Duyet_Update;
DROP PROCEDURE IF EXISTS sp_tkbDoiBuGio_DaChuyenTKB_Update;
DELIMITER $$
-- Requests of the lecturers of one faculty
CREATE PROCEDURE sp_tkbDoiBuGio_Load_List(pID_khoa INT)
BEGIN
    SELECT d.*, gv.Ma_cb, gv.Ho_ten, ltc.Ten_lop_tc, m.Ky_hieu, m.Ten_mon, mtc.Hoc_ky, mtc.Nam_hoc, p.Ten_phong AS Ten_phong_bu
    FROM tkbDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(d.ID_cb, ltc.ID_cb)
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong_bu
    WHERE pID_khoa IS NULL OR pID_khoa = 0 OR gv.ID_khoa = pID_khoa
    ORDER BY d.Ngay_nghi DESC, d.ID_doi_gio;
END$$
-- Approved requests of a term for the credit classes that the given administrative classes attend
-- (pID_lops: comma-separated class IDs; empty = all classes) and the subjects of the department pID_bm (0 = all),
-- as the timetable shows them
CREATE PROCEDURE sp_tkbDoiBuGio_Load_List_All_TKB(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lops VARCHAR(8000), pID_bm INT)
BEGIN
    SELECT d.*, gv.Ma_cb, gv.Ho_ten, ltc.Ten_lop_tc, m.Ky_hieu, m.Ten_mon, mtc.Hoc_ky, mtc.Nam_hoc, p.Ten_phong AS Ten_phong_bu
    FROM tkbDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(d.ID_cb, ltc.ID_cb)
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong_bu
    WHERE mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc AND d.Duyet = 1 AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_lops, '') = '' OR EXISTS (SELECT 1 FROM tkbLopTinChiNienChe ln WHERE ln.ID_lop_tc = d.ID_lop_tc
           AND FIND_IN_SET(ln.ID_lop_nc, REPLACE(pID_lops, ' ', '')) > 0))
    ORDER BY d.Ngay_nghi, d.ID_doi_gio;
END$$
-- Approve (Duyet = 1) or refuse (any other value, with its reason)
CREATE PROCEDURE sp_tkbDoiBuGio_Duyet_Update(pID_doi_gio INT, pDuyet INT, pLy_do_huy_duyet VARCHAR(500), pUser_duyet VARCHAR(50),
    pNgay_duyet DATETIME)
BEGIN
    UPDATE tkbDoiBuGio SET Duyet = pDuyet, Ly_do_huy_duyet = pLy_do_huy_duyet, User_duyet = pUser_duyet, Ngay_duyet = pNgay_duyet
    WHERE ID_doi_gio = pID_doi_gio;
END$$
CREATE PROCEDURE sp_tkbDoiBuGio_DaChuyenTKB_Update(pID_doi_gio INT, pDa_chuyen_TKB BOOLEAN)
BEGIN
    UPDATE tkbDoiBuGio SET Da_chuyen_TKB = IFNULL(pDa_chuyen_TKB, 0) WHERE ID_doi_gio = pID_doi_gio;
END$$
DELIMITER ;
