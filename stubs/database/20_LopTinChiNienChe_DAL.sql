-- MariaDB stand-in for the product's SQL Server database (not part of the product): LopTinChiNienChe_DAL's
-- procedures (which administrative classes attend which credit class of a registration term
-- (tkbMonTinChi.Ky_dang_ky), the plans and timetables this gives per class, course, lecturer, room,
-- cohort and faculty, and notes per class and term). Filters given as 0 or NULL select everything.
DROP PROCEDURE IF EXISTS sp_svLop_Load_LopChuyenNganh;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_LopNienChe;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoachMon;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChi_Load_TKBChiTiet;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoKhoaHocKhoa;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoHocPhan;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoGiangVien;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoPhongHoc;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_LopTinChi;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_KeHoach;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_ChuyenNganh_Load_KeHoach;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_LopNienCheTinChi;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Load_LopNienCheMonTinChi;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Insert;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_Delete;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChiNienChe_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbLopNienCheGhiChu_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbLopNienCheGhiChu_Insert;
DROP PROCEDURE IF EXISTS sp_tkbLopNienCheGhiChu_Update;
DROP PROCEDURE IF EXISTS sp_tkbLopNienCheGhiChu_Delete;
DROP PROCEDURE IF EXISTS sp_tkbLopNienCheGhiChu_CheckExist;
DELIMITER $$
-- Classes (not graduated) of a training system / faculty / cohort / major / specialisation
CREATE PROCEDURE sp_svLop_Load_LopChuyenNganh(pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_nganh INT, pID_chuyen_nganh INT)
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, l.Nien_khoa, l.ID_chuyen_nganh, cn.Chuyen_nganh, cn.ID_nganh,
           l.ID_dt, l.So_sv
    FROM svLop l
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE l.Ra_truong = 0 AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc) AND (IFNULL(pID_nganh, 0) = 0 OR cn.ID_nganh = pID_nganh)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY l.Khoa_hoc, l.Ten_lop;
END$$
-- The filtered classes with how many credit classes of the term they attend
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_LopNienChe(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, l.ID_chuyen_nganh, l.ID_dt, l.So_sv,
           (SELECT COUNT(*) FROM tkbLopTinChiNienChe x JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
            JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
            WHERE x.ID_lop_nc = l.ID_lop AND mtc.Ky_dang_ky = pKy_dang_ky) AS So_lop_tc
    FROM svLop l
    WHERE l.Ra_truong = 0 AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY l.Khoa_hoc, l.Ten_lop;
END$$
-- Per class: the credit classes of the term it attends
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoachMon(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT l.ID_lop AS ID_lop_nc, l.Ten_lop, l.Khoa_hoc, ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon,
           ltc.ID_cb, gv.Ma_cb, gv.Ho_ten, ltc.Tu_ngay, ltc.Den_ngay
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY l.Ten_lop, m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- Per class: the sessions of the credit classes of the term it attends
CREATE PROCEDURE sp_tkbSukiensTinChi_Load_TKBChiTiet(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT l.ID_lop AS ID_lop_nc, l.Ten_lop, ltc.ID_lop_tc, ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon,
           s.ID_su_kien, s.Thu, s.Tu_tiet, s.Den_tiet, s.Tu_ngay_sk, s.Den_ngay_sk, s.ID_phong, p.Ten_phong, ltc.ID_cb, gv.Ho_ten
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    JOIN tkbSukiensTinChi s ON s.ID_lop_tc = ltc.ID_lop_tc
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = s.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY l.Ten_lop, s.Thu, s.Tu_tiet;
END$$
-- Per cohort and faculty: the courses of the term and how many classes / credit classes take them
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoKhoaHocKhoa(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT)
BEGIN
    SELECT l.Khoa_hoc, l.ID_khoa, k.Ten_khoa, m.ID_mon, m.Ky_hieu, m.Ten_mon,
           COUNT(DISTINCT l.ID_lop) AS So_lop_nc, COUNT(DISTINCT ltc.ID_lop_tc) AS So_lop_tc,
           GROUP_CONCAT(DISTINCT l.Ten_lop ORDER BY l.Ten_lop SEPARATOR ', ') AS Ten_lops
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY l.Khoa_hoc, l.ID_khoa, k.Ten_khoa, m.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY l.Khoa_hoc, k.Ten_khoa, m.Ky_hieu;
END$$
-- Per course: its credit classes of the term and the classes attending each
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoHocPhan(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT)
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_lop_tc, ltc.Ten_lop_tc, ltc.ID_cb, gv.Ho_ten,
           COUNT(DISTINCT l.ID_lop) AS So_lop_nc, SUM(l.So_sv) AS So_sv,
           GROUP_CONCAT(DISTINCT l.Ten_lop ORDER BY l.Ten_lop SEPARATOR ', ') AS Ten_lops
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_lop_tc, ltc.Ten_lop_tc, ltc.ID_cb, gv.Ho_ten
    ORDER BY m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- Per lecturer: the credit classes of the term he or she teaches to the filtered classes
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoGiangVien(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT)
BEGIN
    SELECT ltc.ID_cb, gv.Ma_cb, gv.Ho_ten, m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_lop_tc, ltc.Ten_lop_tc,
           GROUP_CONCAT(DISTINCT l.Ten_lop ORDER BY l.Ten_lop SEPARATOR ', ') AS Ten_lops
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY ltc.ID_cb, gv.Ma_cb, gv.Ho_ten, m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_lop_tc, ltc.Ten_lop_tc
    ORDER BY gv.Ho_ten, m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- Per room: the sessions of the term's credit classes the filtered classes attend
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoPhongHoc(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT)
BEGIN
    SELECT s.ID_phong, p.Ten_phong, s.Thu, s.Tu_tiet, s.Den_tiet, s.Tu_ngay_sk, s.Den_ngay_sk, ltc.ID_lop_tc, ltc.Ten_lop_tc,
           m.ID_mon, m.Ky_hieu, m.Ten_mon, gv.Ho_ten, GROUP_CONCAT(DISTINCT l.Ten_lop ORDER BY l.Ten_lop SEPARATOR ', ') AS Ten_lops
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    JOIN tkbSukiensTinChi s ON s.ID_lop_tc = ltc.ID_lop_tc
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = s.ID_phong
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa) AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR l.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY s.ID_su_kien, s.ID_phong, p.Ten_phong, s.Thu, s.Tu_tiet, s.Den_tiet, s.Tu_ngay_sk, s.Den_ngay_sk, ltc.ID_lop_tc,
             ltc.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, gv.Ho_ten
    ORDER BY p.Ten_phong, s.Thu, s.Tu_tiet;
END$$
-- The term's credit classes (of the training system when given) that class ID_lop_nc could attend,
-- Chon = 1 where it does
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_LopTinChi(pKy_dang_ky INT, pID_he INT, pID_khoa INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT, pID_lop_nc INT)
BEGIN
    SELECT ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_cb, gv.Ho_ten, ltc.So_sv_max,
           EXISTS (SELECT 1 FROM tkbLopTinChiNienChe x WHERE x.ID_lop_tc = ltc.ID_lop_tc AND x.ID_lop_nc = pID_lop_nc) AS Chon,
           (SELECT GROUP_CONCAT(l.Ten_lop ORDER BY l.Ten_lop SEPARATOR ', ') FROM tkbLopTinChiNienChe x
            JOIN svLop l ON l.ID_lop = x.ID_lop_nc WHERE x.ID_lop_tc = ltc.ID_lop_tc) AS Ten_lops
    FROM tkbLopTinChi ltc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE mtc.Ky_dang_ky = pKy_dang_ky AND (IFNULL(pID_he, 0) = 0 OR mtc.ID_he IS NULL OR mtc.ID_he = pID_he)
    ORDER BY m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- The credit classes of the term that class ID_lop_nc attends
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_KeHoach(pKy_dang_ky INT, pID_lop_nc INT)
BEGIN
    SELECT x.ID_lop_nc, ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_cb, gv.Ho_ten,
           ltc.Tu_ngay, ltc.Den_ngay
    FROM tkbLopTinChiNienChe x
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE x.ID_lop_nc = pID_lop_nc AND mtc.Ky_dang_ky = pKy_dang_ky
    ORDER BY m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- The credit classes of the term that the classes of ID_lop_nc's specialisation and cohort attend
CREATE PROCEDURE sp_tkbLopTinChiNienChe_ChuyenNganh_Load_KeHoach(pKy_dang_ky INT, pID_lop_nc INT)
BEGIN
    SELECT DISTINCT ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon, ltc.ID_cb, gv.Ho_ten
    FROM svLop me
    JOIN svLop l ON l.ID_chuyen_nganh = me.ID_chuyen_nganh AND l.Khoa_hoc = me.Khoa_hoc
    JOIN tkbLopTinChiNienChe x ON x.ID_lop_nc = l.ID_lop
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE me.ID_lop = pID_lop_nc AND mtc.Ky_dang_ky = pKy_dang_ky
    ORDER BY m.Ky_hieu, ltc.Ten_lop_tc;
END$$
-- Every link of the term
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_LopNienCheTinChi(pKy_dang_ky INT)
BEGIN
    SELECT x.ID_lop_tc, ltc.Ten_lop_tc, x.ID_lop_nc, l.Ten_lop, mtc.ID_mon_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    WHERE mtc.Ky_dang_ky = pKy_dang_ky
    ORDER BY m.Ky_hieu, ltc.Ten_lop_tc, l.Ten_lop;
END$$
-- The links of the credit classes of one offered course
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Load_LopNienCheMonTinChi(pID_mon_tc INT)
BEGIN
    SELECT x.ID_lop_tc, ltc.Ten_lop_tc, x.ID_lop_nc, l.Ten_lop, l.So_sv
    FROM tkbLopTinChiNienChe x
    JOIN svLop l ON l.ID_lop = x.ID_lop_nc
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = x.ID_lop_tc
    WHERE ltc.ID_mon_tc = pID_mon_tc
    ORDER BY ltc.Ten_lop_tc, l.Ten_lop;
END$$
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Insert(pID_lop_tc INT, pID_lop_nc INT)
BEGIN
    INSERT INTO tkbLopTinChiNienChe (ID_lop_tc, ID_lop_nc) VALUES (pID_lop_tc, pID_lop_nc);
END$$
CREATE PROCEDURE sp_tkbLopTinChiNienChe_Delete(pID_lop_tc INT, pID_lop_nc INT)
BEGIN
    DELETE FROM tkbLopTinChiNienChe WHERE ID_lop_tc = pID_lop_tc AND ID_lop_nc = pID_lop_nc;
END$$
CREATE PROCEDURE sp_tkbLopTinChiNienChe_CheckExist(pID_lop_tc INT, pID_lop_nc INT)
BEGIN
    SELECT * FROM tkbLopTinChiNienChe WHERE ID_lop_tc = pID_lop_tc AND ID_lop_nc = pID_lop_nc;
END$$
CREATE PROCEDURE sp_tkbLopNienCheGhiChu_Load_List(pKy_dang_ky INT)
BEGIN
    SELECT g.*, l.Ten_lop FROM tkbLopNienCheGhiChu g JOIN svLop l ON l.ID_lop = g.ID_lop
    WHERE g.Ky_dang_ky = pKy_dang_ky ORDER BY l.Ten_lop;
END$$
CREATE PROCEDURE sp_tkbLopNienCheGhiChu_Insert(pKy_dang_ky INT, pID_lop INT, pNoi_dung_ghi_chu VARCHAR(2000))
BEGIN
    INSERT INTO tkbLopNienCheGhiChu (Ky_dang_ky, ID_lop, Noi_dung_ghi_chu) VALUES (pKy_dang_ky, pID_lop, pNoi_dung_ghi_chu);
END$$
CREATE PROCEDURE sp_tkbLopNienCheGhiChu_Update(pKy_dang_ky INT, pID_lop INT, pNoi_dung_ghi_chu VARCHAR(2000))
BEGIN
    UPDATE tkbLopNienCheGhiChu SET Noi_dung_ghi_chu = pNoi_dung_ghi_chu WHERE Ky_dang_ky = pKy_dang_ky AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbLopNienCheGhiChu_Delete(pID_lop_nc_ghi_chu INT)
BEGIN
    DELETE FROM tkbLopNienCheGhiChu WHERE ID_lop_nc_ghi_chu = pID_lop_nc_ghi_chu;
END$$
CREATE PROCEDURE sp_tkbLopNienCheGhiChu_CheckExist(pKy_dang_ky INT, pID_lop INT)
BEGIN
    SELECT * FROM tkbLopNienCheGhiChu WHERE Ky_dang_ky = pKy_dang_ky AND ID_lop = pID_lop;
END$$
DELIMITER ;
