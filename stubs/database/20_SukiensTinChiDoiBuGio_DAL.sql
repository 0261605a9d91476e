-- MariaDB stand-in for the product's SQL Server database (not part of the product): SukiensTinChiDoiBuGio_DAL's
-- procedures (changed credit-class sessions: a cancelled session (Day_bu = 0, Doi_phong = 0), its
-- make-up session (Day_bu = 1) or a room change (Doi_phong = 1); the checks that a new session does
-- not clash with the lecturer's, the room's or the students' timetable).
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_LichHienTai_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_KyDangKy_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Insert;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Update;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_Delete;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichGiangVien;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichPhongHoc;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichSinhVien;
DELIMITER $$
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Load_List()
BEGIN
    SELECT d.*, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, mtc.Hoc_ky, mtc.Nam_hoc, p.Ten_phong, gv.Ma_cb, gv.Ho_ten
    FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = d.ID_cb
    ORDER BY d.Ngay_doi_bu_gio, d.Tu_tiet;
END$$
-- The class's timetable as it stands (its regular sessions; in the given room when one is given)
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_LichHienTai_Load_List(pID_lop_tc INT, pID_phong INT)
BEGIN
    SELECT s.*, ltc.Ten_lop_tc, ltc.ID_cb, p.Ten_phong, m.Ky_hieu, m.Ten_mon
    FROM tkbSukiensTinChi s
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = s.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = s.ID_phong
    WHERE s.ID_lop_tc = pID_lop_tc AND (IFNULL(pID_phong, 0) = 0 OR s.ID_phong = pID_phong)
    ORDER BY s.Thu, s.Tu_tiet;
END$$
-- Changes of the credit classes of a registration term, taught by the lecturers of a faculty
-- (0 = every faculty)
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_KyDangKy_Load_List(pKy_dang_ky INT, pID_khoa INT)
BEGIN
    SELECT d.*, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, mtc.Hoc_ky, mtc.Nam_hoc, p.Ten_phong, gv.Ma_cb, gv.Ho_ten
    FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(NULLIF(d.ID_cb, 0), ltc.ID_cb)
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_khoa, 0) = 0 OR gv.ID_khoa = pID_khoa)
    ORDER BY d.Ngay_doi_bu_gio, d.Tu_tiet;
END$$
-- The week's cancelled sessions
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_Load_List(pTu_ngay DATETIME, pDen_ngay DATETIME, pID_khoa INT)
BEGIN
    SELECT d.*, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, p.Ten_phong, gv.Ma_cb, gv.Ho_ten
    FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(NULLIF(d.ID_cb, 0), ltc.ID_cb)
    WHERE d.Day_bu = 0 AND d.Doi_phong = 0 AND DATE(d.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
      AND (IFNULL(pID_khoa, 0) = 0 OR gv.ID_khoa = pID_khoa)
    ORDER BY d.Ngay_doi_bu_gio, d.Tu_tiet;
END$$
-- The week's make-up sessions
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_Load_List(pTu_ngay DATETIME, pDen_ngay DATETIME, pID_khoa INT)
BEGIN
    SELECT d.*, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, p.Ten_phong, gv.Ma_cb, gv.Ho_ten
    FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(NULLIF(d.ID_cb, 0), ltc.ID_cb)
    WHERE d.Day_bu = 1 AND DATE(d.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
      AND (IFNULL(pID_khoa, 0) = 0 OR gv.ID_khoa = pID_khoa)
    ORDER BY d.Ngay_doi_bu_gio, d.Tu_tiet;
END$$
-- The week's room changes
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_Load_List(pTu_ngay DATETIME, pDen_ngay DATETIME, pID_khoa INT)
BEGIN
    SELECT d.*, d.ID_phong AS ID_phong_doi, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, p.Ten_phong, gv.Ma_cb, gv.Ho_ten
    FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = d.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = IFNULL(NULLIF(d.ID_cb, 0), ltc.ID_cb)
    WHERE d.Doi_phong = 1 AND DATE(d.Ngay_doi_bu_gio) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay)
      AND (IFNULL(pID_khoa, 0) = 0 OR gv.ID_khoa = pID_khoa)
    ORDER BY d.Ngay_doi_bu_gio, d.Tu_tiet;
END$$
-- pID_doi_bu_gio is the key the table gives itself
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Insert(pID_doi_bu_gio INT, pID_lop_tc INT, pID_phong INT, pID_cb INT,
    pNgay_doi_bu_gio DATETIME, pCa_hoc INT, pTu_tiet INT, pDen_tiet INT, pGhi_chu VARCHAR(500), pID_nghi_bu INT,
    pDateModify DATETIME, pUserName VARCHAR(50), pDay_bu BOOLEAN, pDoi_phong BOOLEAN, pID_hinh_thuc_hoc INT)
BEGIN
    INSERT INTO tkbSukiensTinChiDoiBuGio (ID_lop_tc, ID_phong, ID_cb, Ngay_doi_bu_gio, Ca_hoc, Tu_tiet, Den_tiet, Ghi_chu,
        ID_nghi_bu, DateModify, UserName, Day_bu, Doi_phong, ID_hinh_thuc_hoc)
    VALUES (pID_lop_tc, pID_phong, pID_cb, pNgay_doi_bu_gio, pCa_hoc, pTu_tiet, pDen_tiet, pGhi_chu, pID_nghi_bu,
        IFNULL(pDateModify, NOW()), pUserName, IFNULL(pDay_bu, 0), IFNULL(pDoi_phong, 0), pID_hinh_thuc_hoc);
END$$
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Update(pID_doi_bu_gio INT, pID_lop_tc INT, pID_phong INT, pID_cb INT,
    pNgay_doi_bu_gio DATETIME, pCa_hoc INT, pTu_tiet INT, pDen_tiet INT, pGhi_chu VARCHAR(500), pID_nghi_bu INT,
    pDateModify DATETIME, pUserName VARCHAR(50), pDay_bu BOOLEAN, pDoi_phong BOOLEAN, pID_hinh_thuc_hoc INT)
BEGIN
    UPDATE tkbSukiensTinChiDoiBuGio SET ID_lop_tc = pID_lop_tc, ID_phong = pID_phong, ID_cb = pID_cb,
        Ngay_doi_bu_gio = pNgay_doi_bu_gio, Ca_hoc = pCa_hoc, Tu_tiet = pTu_tiet, Den_tiet = pDen_tiet, Ghi_chu = pGhi_chu,
        ID_nghi_bu = pID_nghi_bu, DateModify = IFNULL(pDateModify, NOW()), UserName = pUserName, Day_bu = IFNULL(pDay_bu, 0),
        Doi_phong = IFNULL(pDoi_phong, 0), ID_hinh_thuc_hoc = pID_hinh_thuc_hoc
    WHERE ID_doi_bu_gio = pID_doi_bu_gio;
END$$
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_Delete(pID_doi_bu_gio INT)
BEGIN
    DELETE FROM tkbSukiensTinChiDoiBuGio WHERE ID_doi_bu_gio = pID_doi_bu_gio;
END$$
-- A change of the class on that day whose periods overlap the given ones
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_CheckExist(pID_lop_tc INT, pNgay_doi_bu_gio DATETIME, pTu_tiet INT, pDen_tiet INT)
BEGIN
    SELECT * FROM tkbSukiensTinChiDoiBuGio
    WHERE ID_lop_tc = pID_lop_tc AND DATE(Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio)
      AND Tu_tiet <= pDen_tiet AND Den_tiet >= pTu_tiet;
END$$
-- The lecturer already teaches then: a regular session on that weekday within its dates (not
-- cancelled that day) or a make-up / moved session that day
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichGiangVien(pID_cb INT, pNgay_doi_bu_gio DATETIME, pTu_tiet INT,
    pDen_tiet INT, pThu INT)
BEGIN
    SELECT s.ID_lop_tc, s.Thu, s.Tu_tiet, s.Den_tiet, s.ID_phong FROM tkbSukiensTinChi s
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = s.ID_lop_tc
    WHERE ltc.ID_cb = pID_cb AND s.Thu = pThu AND s.Tu_tiet <= pDen_tiet AND s.Den_tiet >= pTu_tiet
      AND DATE(pNgay_doi_bu_gio) BETWEEN DATE(IFNULL(s.Tu_ngay_sk, pNgay_doi_bu_gio)) AND DATE(IFNULL(s.Den_ngay_sk, pNgay_doi_bu_gio))
      AND NOT EXISTS (SELECT 1 FROM tkbSukiensTinChiDoiBuGio n WHERE n.ID_lop_tc = s.ID_lop_tc AND n.Day_bu = 0 AND n.Doi_phong = 0
          AND DATE(n.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND n.Tu_tiet <= s.Den_tiet AND n.Den_tiet >= s.Tu_tiet)
    UNION ALL
    SELECT d.ID_lop_tc, pThu, d.Tu_tiet, d.Den_tiet, d.ID_phong FROM tkbSukiensTinChiDoiBuGio d
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = d.ID_lop_tc
    WHERE IFNULL(NULLIF(d.ID_cb, 0), ltc.ID_cb) = pID_cb AND (d.Day_bu = 1 OR d.Doi_phong = 1)
      AND DATE(d.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND d.Tu_tiet <= pDen_tiet AND d.Den_tiet >= pTu_tiet;
END$$
-- The room is already taken then
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichPhongHoc(pID_phong INT, pNgay_doi_bu_gio DATETIME, pTu_tiet INT,
    pDen_tiet INT, pThu INT)
BEGIN
    SELECT s.ID_lop_tc, s.Thu, s.Tu_tiet, s.Den_tiet, s.ID_phong FROM tkbSukiensTinChi s
    WHERE s.ID_phong = pID_phong AND s.Thu = pThu AND s.Tu_tiet <= pDen_tiet AND s.Den_tiet >= pTu_tiet
      AND DATE(pNgay_doi_bu_gio) BETWEEN DATE(IFNULL(s.Tu_ngay_sk, pNgay_doi_bu_gio)) AND DATE(IFNULL(s.Den_ngay_sk, pNgay_doi_bu_gio))
      AND NOT EXISTS (SELECT 1 FROM tkbSukiensTinChiDoiBuGio n WHERE n.ID_lop_tc = s.ID_lop_tc AND n.Day_bu = 0 AND n.Doi_phong = 0
          AND DATE(n.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND n.Tu_tiet <= s.Den_tiet AND n.Den_tiet >= s.Tu_tiet)
    UNION ALL
    SELECT d.ID_lop_tc, pThu, d.Tu_tiet, d.Den_tiet, d.ID_phong FROM tkbSukiensTinChiDoiBuGio d
    WHERE d.ID_phong = pID_phong AND (d.Day_bu = 1 OR d.Doi_phong = 1)
      AND DATE(d.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND d.Tu_tiet <= pDen_tiet AND d.Den_tiet >= pTu_tiet;
END$$
-- Some student of the class already has another class then
CREATE PROCEDURE sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichSinhVien(pID_lop_tc INT, pNgay_doi_bu_gio DATETIME, pTu_tiet INT,
    pDen_tiet INT, pThu INT)
BEGIN
    SELECT DISTINCT s.ID_lop_tc, s.Thu, s.Tu_tiet, s.Den_tiet, s.ID_phong FROM tkbSukiensTinChi s
    JOIN svDanhSachLopTinChi o ON o.ID_lop_tc = s.ID_lop_tc
    JOIN svDanhSachLopTinChi me ON me.ID_sv = o.ID_sv AND me.ID_lop_tc = pID_lop_tc
    WHERE s.ID_lop_tc <> pID_lop_tc AND s.Thu = pThu AND s.Tu_tiet <= pDen_tiet AND s.Den_tiet >= pTu_tiet
      AND DATE(pNgay_doi_bu_gio) BETWEEN DATE(IFNULL(s.Tu_ngay_sk, pNgay_doi_bu_gio)) AND DATE(IFNULL(s.Den_ngay_sk, pNgay_doi_bu_gio))
      AND NOT EXISTS (SELECT 1 FROM tkbSukiensTinChiDoiBuGio n WHERE n.ID_lop_tc = s.ID_lop_tc AND n.Day_bu = 0 AND n.Doi_phong = 0
          AND DATE(n.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND n.Tu_tiet <= s.Den_tiet AND n.Den_tiet >= s.Tu_tiet)
    UNION
    SELECT d.ID_lop_tc, pThu, d.Tu_tiet, d.Den_tiet, d.ID_phong FROM tkbSukiensTinChiDoiBuGio d
    JOIN svDanhSachLopTinChi o ON o.ID_lop_tc = d.ID_lop_tc
    JOIN svDanhSachLopTinChi me ON me.ID_sv = o.ID_sv AND me.ID_lop_tc = pID_lop_tc
    WHERE d.ID_lop_tc <> pID_lop_tc AND (d.Day_bu = 1 OR d.Doi_phong = 1)
      AND DATE(d.Ngay_doi_bu_gio) = DATE(pNgay_doi_bu_gio) AND d.Tu_tiet <= pDen_tiet AND d.Den_tiet >= pTu_tiet;
END$$
DELIMITER ;
