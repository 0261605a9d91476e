-- MariaDB stand-in for the product's SQL Server database (not part of the product): the term, year and
-- whole-course summaries of DiemTongHopDAL: the students of a class, their course grades chosen per
-- course (the term's, the first sitting's, the year's, the best of the course, the latest study), the exam and
-- component marks behind them, the stored summaries (svDiemHocKy, svDiemHocKyLan1, svDiemNamHoc,
-- svDiemNamHocLan1, svDiemToanKhoa) and the reports and graduation lists built on them.

-- Every course grade sitting (svDiemHocPhan) with its course's attributes, the exam and practical mark of the
-- same sitting, and the lowest component mark of the same study (-1: none). Flags come back as numbers (0/1).
CREATE OR REPLACE VIEW vsvDiemTongHopHP AS
SELECT d.ID_diem, d.ID_sv, d.ID_dt, d.ID_mon, hp.ID_diem_hp, hp.Lan_hoc_hp, hp.Lan_thi_hp, hp.Hoc_ky_hp, hp.Nam_hoc_hp,
       hp.TBCHP, IFNULL(hp.Diem_chu, '') AS Diem_chu, IFNULL(hp.Diem_so, 0) AS Diem_so, IFNULL(hp.Ghi_chu_hp, '') AS Ghi_chu_hp,
       (SELECT MAX(t.Diem_thi) FROM svDiemThi t WHERE t.ID_diem = d.ID_diem AND t.Lan_thi = hp.Lan_thi_hp
           AND t.Lan_hoc_thi = hp.Lan_hoc_hp) AS Diem_thi,
       (SELECT MAX(th.Diem_thuc_hanh) FROM svDiemThucHanh th WHERE th.ID_diem = d.ID_diem
           AND th.Lan_thi_thuc_hanh = hp.Lan_thi_hp AND th.Lan_hoc_thuc_hanh = hp.Lan_hoc_hp) AS Diem_thi_TH,
       (SELECT COUNT(*) FROM svDiemThucHanh th WHERE th.ID_diem = d.ID_diem AND th.Lan_hoc_thuc_hanh = hp.Lan_hoc_hp) AS So_lan_thi_TH,
       IFNULL((SELECT MIN(tp.Diem) FROM svDiemThanhPhan tp WHERE tp.ID_diem = d.ID_diem AND tp.Lan_hoc_TP = hp.Lan_hoc_hp), -1) AS Diem_thanh_phan_min,
       mh.Ky_hieu, mh.Ten_mon, IFNULL(ct.So_hoc_trinh, 0) AS So_hoc_trinh, IFNULL(ct.So_hoc_trinh_thuc_hanh, 0) AS So_hoc_trinh_thuc_hanh,
       IFNULL(ct.Ky_thu, 0) AS Ky_thu, IFNULL(ct.STT_mon, 0) AS STT_mon,
       CAST(IFNULL(ct.Tu_chon, 0) AS SIGNED) AS Tu_chon,
       CAST(IFNULL(ct.Khong_tinh_TBCHT, 0) AS SIGNED) AS Khong_tinh_TBCHT,
       CAST(IFNULL(ct.Mon_thuc_hanh, 0) AS SIGNED) AS Mon_thuc_hanh,
       CAST(IFNULL(ct.Mon_ly_thuyet_thuc_hanh, 0) AS SIGNED) AS Mon_ly_thuyet_thuc_hanh,
       CAST(IFNULL(ct.Mon_tot_nghiep, 0) AS SIGNED) AS Mon_tot_nghiep,
       CAST(IFNULL(ct.Mon_dieu_kien_tot_nghiep, 0) AS SIGNED) AS Mon_dk_tn,
       CAST(IFNULL(ct.Mon_khoa_luan, 0) AS SIGNED) AS Mon_khoa_luan,
       CAST(IFNULL(ct.Mon_chung_chi, 0) AS SIGNED) AS Mon_chung_chi,
       CAST(IFNULL(ct.Mon_chuyen_nganh, 0) AS SIGNED) AS Mon_chuyen_nganh,
       IFNULL(ct.Diem_TBCHP_dat, 0) AS Diem_TBCHP_dat, IFNULL(ct.Diem_thi_dat, 0) AS Diem_thi_dat,
       IFNULL(ct.ID_mon_cha, 0) AS ID_mon_cha
FROM svDiemHocPhan hp
INNER JOIN svDiem d ON d.ID_diem = hp.ID_diem
INNER JOIN svMonHoc mh ON mh.ID_mon = d.ID_mon
LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
WHERE hp.TBCHP IS NOT NULL;

-- The students of the classes (or, given dsID_dt, the second-major students of those programmes)
CREATE OR REPLACE VIEW vsvDiemTongHopSV AS
SELECT hs.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, l.ID_lop, l.Ten_lop, l.ID_dt, l.ID_he, l.ID_khoa, l.Khoa_hoc, l.Nien_khoa,
       IFNULL(ds.Active, 1) AS Active
FROM svDanhSach ds
INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
INNER JOIN svLop l ON l.ID_lop = ds.ID_lop;

DROP PROCEDURE IF EXISTS sp_svDiemTongHop_HocPhan_Chon;
DELIMITER $$
-- Fills tmp_svDiemTH with the course grades the summaries read. pKieu: 'HK' the term's grade of each course
-- (latest study, best sitting), 'NH' the same over a school year, 'TK' the best grade over the whole course,
-- 'LC' the latest study's grade. pLan1 keeps the first study only, and its first sitting. pTatCa keeps every
-- sitting. So_lan_thi counts the sittings of the chosen study; TBCHP1/Ghi_chu_hp1/Diem_thi1 are its first sitting (Diem_thi1
-- -1: no exam mark).
CREATE PROCEDURE sp_svDiemTongHop_HocPhan_Chon(IN pKieu VARCHAR(5), IN pLan1 BOOLEAN, IN pTatCa BOOLEAN, IN pHoc_ky INT,
                                               IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                               IN pdsID_lop VARCHAR(4000), IN pdsID_dt VARCHAR(4000), IN pID_sv INT)
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_svDiemTH;
    CREATE TEMPORARY TABLE tmp_svDiemTH AS
    SELECT x.ID_sv, x.ID_dt, x.ID_mon, x.ID_diem, x.ID_lop, x.Ky_hieu, x.Ten_mon, x.So_hoc_trinh, x.So_hoc_trinh_thuc_hanh,
           x.Ky_thu, x.STT_mon, x.Tu_chon, x.Khong_tinh_TBCHT, x.Mon_thuc_hanh, x.Mon_ly_thuyet_thuc_hanh, x.Mon_tot_nghiep,
           x.Mon_dk_tn, x.Mon_khoa_luan, x.Mon_chung_chi, x.Mon_chuyen_nganh, x.Diem_TBCHP_dat, x.Diem_thi_dat, x.ID_mon_cha,
           x.Hoc_ky_hp AS Hoc_ky, x.Nam_hoc_hp AS Nam_hoc, x.Hoc_ky_hp, x.Nam_hoc_hp, x.Lan_hoc_hp, x.Lan_thi_hp,
           x.Lan_thi_hp AS Lan_thi, x.TBCHP, x.Diem_chu, x.Diem_so, x.Ghi_chu_hp, x.TBCHP1, x.Ghi_chu_hp1,
           x.Diem_thi, x.Diem_thi1, x.Diem_thi_TH, x.So_lan_thi, x.So_lan_thi_TH, x.Diem_thanh_phan_min,
           CAST(IF(x.Lan_hoc_hp > 1, 1, 0) AS SIGNED) AS Hoc_lai
    FROM (
        SELECT v.*, s.ID_lop,
               COUNT(*) OVER (PARTITION BY v.ID_diem, v.Lan_hoc_hp) AS So_lan_thi,
               FIRST_VALUE(v.TBCHP) OVER (PARTITION BY v.ID_diem, v.Lan_hoc_hp ORDER BY v.Lan_thi_hp) AS TBCHP1,
               FIRST_VALUE(v.Ghi_chu_hp) OVER (PARTITION BY v.ID_diem, v.Lan_hoc_hp ORDER BY v.Lan_thi_hp) AS Ghi_chu_hp1,
               IFNULL(FIRST_VALUE(v.Diem_thi) OVER (PARTITION BY v.ID_diem, v.Lan_hoc_hp ORDER BY v.Lan_thi_hp), -1) AS Diem_thi1,
               ROW_NUMBER() OVER (PARTITION BY v.ID_sv, v.ID_dt, v.ID_mon
                   ORDER BY IF(pLan1, v.Lan_thi_hp, 0), IF(pKieu = 'TK', v.TBCHP, 0) DESC, v.Nam_hoc_hp DESC, v.Hoc_ky_hp DESC,
                            v.Lan_hoc_hp DESC, v.TBCHP DESC, v.Lan_thi_hp DESC) AS rn
        FROM vsvDiemTongHopHP v
        INNER JOIN (SELECT sv.ID_sv, MIN(sv.ID_lop) AS ID_lop, MIN(sv.ID_dt) AS ID_dt FROM vsvDiemTongHopSV sv
                    WHERE IFNULL(pdsID_dt, '') = ''
                      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
                    GROUP BY sv.ID_sv
                    UNION
                    SELECT n.ID_sv, 0, n.ID_dt FROM svDanhSachNganh2 n
                    WHERE IFNULL(pdsID_dt, '') <> '' AND FIND_IN_SET(n.ID_dt, REPLACE(pdsID_dt, ' ', '')) > 0) s
            ON s.ID_sv = v.ID_sv AND (IFNULL(pdsID_dt, '') = '' OR s.ID_dt = v.ID_dt)
        WHERE (IFNULL(pID_sv, 0) = 0 OR v.ID_sv = pID_sv)
          AND (NOT pLan1 OR v.Lan_hoc_hp = 1)
          AND CASE pKieu WHEN 'HK' THEN v.Hoc_ky_hp = pHoc_ky AND v.Nam_hoc_hp = pNam_hoc
                         WHEN 'NH' THEN v.Nam_hoc_hp = pNam_hoc
                         ELSE TRUE END
    ) x
    WHERE pTatCa OR x.rn = 1;
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------
-- Students
-- ---------------------------------------------------------------------------------------------------------
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Delete;
DROP PROCEDURE IF EXISTS sp_svKyLuatLop_Load;
DROP PROCEDURE IF EXISTS sp_svDiemThuongHocTap_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThuongToanKhoa_Load_List;
DELIMITER $$
-- The active students of the classes with their programme (its credits and years: two terms a year)
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, sv.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, sv.Nien_khoa, sv.Khoa_hoc,
           ct.So_ky_hoc, ct.So_hoc_trinh AS So_tin_chi, CEILING(IFNULL(ct.So_ky_hoc, 8) / 2) AS So_nam_dao_tao
    FROM vsvDiemTongHopSV sv
    LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = sv.ID_dt
    WHERE sv.Active = 1
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
-- The second-major students of the programmes: ID_dt the second programme, ID_dt1 the first
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_Nganh2_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_dt VARCHAR(4000))
BEGIN
    SELECT n.ID_sv, n.ID_dt, MIN(sv.ID_dt) AS ID_dt1, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, MIN(sv.ID_lop) AS ID_lop
    FROM svDanhSachNganh2 n
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = n.ID_sv
    LEFT JOIN vsvDiemTongHopSV sv ON sv.ID_sv = n.ID_sv
    WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
      AND IFNULL(n.Thoi_hoc, 0) = 0
    GROUP BY n.ID_sv, n.ID_dt, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh
    ORDER BY hs.Ma_sv;
END$$
-- The students reviewed for thesis / final exam: the year they started and the terms their programme allows
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, sv.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.ID_lop, sv.Ten_lop, sv.Nien_khoa, IFNULL(ct.So_ky_hoc, 8) AS So_ky_hoc,
           IFNULL((SELECT MIN(v.Nam_hoc_hp) FROM vsvDiemTongHopHP v WHERE v.ID_sv = sv.ID_sv),
                  CONCAT(sv.Khoa_hoc, '-', sv.Khoa_hoc + 1)) AS Nam_hoc_dau
    FROM vsvDiemTongHopSV sv
    LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = sv.ID_dt
    WHERE sv.Active = 1
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ma_sv;
END$$
-- Clears the unlocked thesis, final-exam and not-eligible lists of the classes' students before a new review
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Delete(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_svXetDA;
    CREATE TEMPORARY TABLE tmp_svXetDA AS
    SELECT DISTINCT sv.ID_sv FROM vsvDiemTongHopSV sv
    WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
    DELETE x FROM svDanhSachLuanVan x INNER JOIN tmp_svXetDA t ON t.ID_sv = x.ID_sv WHERE IFNULL(x.Locked, 0) = 0;
    DELETE x FROM svDanhSachThiTotNghiep x INNER JOIN tmp_svXetDA t ON t.ID_sv = x.ID_sv WHERE IFNULL(x.Locked, 0) = 0;
    DELETE x FROM svDanhSachNoTotNghiep x INNER JOIN tmp_svXetDA t ON t.ID_sv = x.ID_sv WHERE IFNULL(x.Locked, 0) = 0;
    DROP TEMPORARY TABLE tmp_svXetDA;
END$$
-- The disciplinary measures of the classes' students (Muc_xu_ly: the level)
CREATE PROCEDURE sp_svKyLuatLop_Load(IN pID_lops VARCHAR(4000))
BEGIN
    SELECT k.ID_ky_luat, k.ID_sv, k.Hoc_ky, k.Nam_hoc, k.Muc_xu_ly, k.Xu_ly, k.Ly_do, k.So_quyet_dinh, k.Ngay_quyet_dinh
    FROM svKyLuat k
    WHERE EXISTS (SELECT 1 FROM svDanhSach ds WHERE ds.ID_sv = k.ID_sv
                  AND (IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0));
END$$
-- The learning bonus of the term for the classes' students
CREATE PROCEDURE sp_svDiemThuongHocTap_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                 IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT t.ID_sv, t.Hoc_ky, t.Nam_hoc, t.Diem, t.Ly_do
    FROM svDiemThuongHocTap t
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
      AND t.ID_sv IN (SELECT sv.ID_sv FROM vsvDiemTongHopSV sv
                      WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                        AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                        AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0));
END$$
-- The whole-course bonus of the classes' students
CREATE PROCEDURE sp_svDiemThuongToanKhoa_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT t.ID_sv, t.Diem, t.Ly_do
    FROM svDiemThuongToanKhoa t
    WHERE t.ID_sv IN (SELECT sv.ID_sv FROM vsvDiemTongHopSV sv
                      WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                        AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                        AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0));
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------
-- Course grades
-- ---------------------------------------------------------------------------------------------------------
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHoc_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi_SinhVien;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_TatCa_LanDiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoaNganh2_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyNganh1VaNganh2_DiemHocPhan_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svDiemHocKy_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                      IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 0, 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                          IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 1, 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemNamHoc_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                       IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 0, 0, NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                           IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 1, 0, NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
-- The best grade of each course over the whole course (pTinh_diem_cai_thien = 0: an improvement study does not
-- replace the grade of the first study that passed)
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                         IN pdsID_lop VARCHAR(4000), IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                    IN pdsID_lop VARCHAR(4000), IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('LC', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi_SinhVien(IN pID_sv INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('LC', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, pID_sv);
    SELECT * FROM tmp_svDiemTH ORDER BY Ky_thu, STT_mon, Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_TatCa_LanDiem_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                       IN pdsID_lop VARCHAR(4000), IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 1, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu, Nam_hoc_hp, Hoc_ky_hp, Lan_hoc_hp, Lan_thi_hp;
END$$
CREATE PROCEDURE sp_svDiemToanKhoaNganh2_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                               IN pdsID_dt VARCHAR(4000), IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, pdsID_dt, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Ky_thu, STT_mon, Ky_hieu;
END$$
-- The term's grades of second-major students in both their programmes
CREATE PROCEDURE sp_svDiemHocKyNganh1VaNganh2_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                    IN pdsID_dt VARCHAR(4000), IN pTinh_diem_cai_thien INT,
                                                                    IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_svNganh2SV;
    CREATE TEMPORARY TABLE tmp_svNganh2SV AS
    SELECT DISTINCT n.ID_sv FROM svDanhSachNganh2 n WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0;
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 0, 0, pHoc_ky, pNam_hoc, NULL, NULL, NULL, NULL, NULL, NULL);
    SELECT t.* FROM tmp_svDiemTH t INNER JOIN tmp_svNganh2SV n ON n.ID_sv = t.ID_sv ORDER BY t.ID_sv, t.Ky_thu, t.STT_mon;
    DROP TEMPORARY TABLE tmp_svNganh2SV;
END$$
DELIMITER ;

-- Exam sittings (Lan_thi, So_lan_thi of the study), practical exam marks, component minima and the display forms
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_DiemThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DiemHocPhan_DiemThi_ThucHanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_HienThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_HienThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_DiemHocPhan_DiemThi_HienThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_Lis;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ThucHanh_Chon;
DELIMITER $$
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                  IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 1, 1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Lan_thi, So_lan_thi, Diem_thi, TBCHP, Diem_chu, Diem_so, Ghi_chu_hp
    FROM tmp_svDiemTH ORDER BY ID_sv, ID_mon, Lan_thi;
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                   IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 1, 1, NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Lan_thi, So_lan_thi, Diem_thi, TBCHP, Diem_chu, Diem_so, Ghi_chu_hp
    FROM tmp_svDiemTH ORDER BY ID_sv, ID_mon, Lan_thi;
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_DiemThi_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                 IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 1, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Lan_hoc_hp, Lan_thi, So_lan_thi, Diem_thi, TBCHP, Diem_chu, Diem_so, Ghi_chu_hp
    FROM tmp_svDiemTH ORDER BY ID_sv, ID_mon, Lan_hoc_hp, Lan_thi;
END$$
-- (A name longer than MariaDB's 64 characters stands cut to 64, as UDB calls it.)
-- Practical exam marks: one row per student, course and practical sitting, with the sittings of the study
CREATE PROCEDURE sp_svDiemTongHop_ThucHanh_Chon(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pLan1 BOOLEAN, IN pID_he INT,
                                                IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT t.ID_sv, t.ID_dt, t.ID_mon, t.So_hoc_trinh, t.Lan_thi, t.So_lan_thi, t.Diem_thuc_hanh, t.Ghi_chu FROM (
    SELECT d.ID_sv, d.ID_dt, d.ID_mon, IFNULL(ct.So_hoc_trinh, 0) AS So_hoc_trinh, th.Lan_thi_thuc_hanh AS Lan_thi, th.Lan_hoc_thuc_hanh,
           COUNT(*) OVER (PARTITION BY th.ID_diem, th.Lan_hoc_thuc_hanh) AS So_lan_thi, th.Diem_thuc_hanh, IFNULL(th.Ghi_chu, '') AS Ghi_chu
    FROM svDiemThucHanh th
    INNER JOIN svDiem d ON d.ID_diem = th.ID_diem
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE (pHoc_ky IS NULL OR th.Hoc_ky_thuc_hanh = pHoc_ky)
      AND (pNam_hoc IS NULL OR th.Nam_hoc_thuc_hanh = pNam_hoc)
      AND (NOT pLan1 OR th.Lan_hoc_thuc_hanh = 1)
      AND d.ID_sv IN (SELECT sv.ID_sv FROM vsvDiemTongHopSV sv
                      WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                        AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                        AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0))
    ) t
    ORDER BY t.ID_sv, t.ID_mon, t.Lan_hoc_thuc_hanh DESC, t.Lan_thi;
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                           IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThucHanh_Chon(pHoc_ky, pNam_hoc, 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                            IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThucHanh_Chon(NULL, pNam_hoc, 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DiemHocPhan_DiemThi_ThucHanh_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                          IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThucHanh_Chon(NULL, NULL, 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_Lis(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                                   IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThucHanh_Chon(pHoc_ky, pNam_hoc, 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemHocKy_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                               IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThucHanh_Chon(pHoc_ky, pNam_hoc, 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
-- The lowest component mark of each first-study course grade of the term
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                        IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 1, 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Diem_thanh_phan_min FROM tmp_svDiemTH WHERE Diem_thanh_phan_min >= 0;
END$$
-- Each component mark of the term's first-study course grades, for the pivot's component columns
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_HienThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                                IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT d.ID_sv, d.ID_dt, d.ID_mon, IFNULL(ct.So_hoc_trinh, 0) AS So_hoc_trinh, tp.ID_thanh_phan, tp.Lan_kiem_tra, tp.Diem
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = 1
      AND d.ID_sv IN (SELECT sv.ID_sv FROM vsvDiemTongHopSV sv
                      WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                        AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                        AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0))
    ORDER BY d.ID_sv, d.ID_mon, tp.ID_thanh_phan, tp.Lan_kiem_tra;
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_HienThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                          IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 1, 1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Lan_thi, So_lan_thi, Diem_thi, TBCHP, Diem_chu, Diem_so, Ghi_chu_hp, Ghi_chu_hp AS Ghi_chu
    FROM tmp_svDiemTH WHERE Diem_thi IS NOT NULL ORDER BY ID_sv, ID_mon, Lan_thi;
END$$
CREATE PROCEDURE sp_svDiemHocKy_DiemHocPhan_DiemThi_HienThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                      IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 0, 1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT ID_sv, ID_dt, ID_mon, So_hoc_trinh, Lan_hoc_hp, Lan_thi, So_lan_thi, Diem_thi, TBCHP, Diem_chu, Diem_so, Ghi_chu_hp, Ghi_chu_hp AS Ghi_chu
    FROM tmp_svDiemTH WHERE Diem_thi IS NOT NULL ORDER BY ID_sv, ID_mon, Lan_hoc_hp, Lan_thi;
END$$
DELIMITER ;

-- The courses of the pivots (one column per course and credit count)
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachHocPhan;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHoc_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoaNganh2_DanhSachHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiem_DanhSachHocPhan_Load_CTDT;
DELIMITER $$
CREATE PROCEDURE sp_svDiemTongHop_DanhSachHocPhan()
BEGIN
    SELECT MIN(ID_dt) AS ID_dt, ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh, MIN(Ky_thu) AS Ky_thu, MIN(STT_mon) AS STT_mon,
           MAX(Tu_chon) AS Tu_chon, MIN(Khong_tinh_TBCHT) AS Khong_tinh_TBCHT, MAX(Mon_thuc_hanh) AS Mon_thuc_hanh,
           MAX(Mon_ly_thuyet_thuc_hanh) AS Mon_ly_thuyet_thuc_hanh, MAX(Mon_tot_nghiep) AS Mon_tot_nghiep, MAX(Mon_dk_tn) AS Mon_dk_tn,
           MAX(Mon_khoa_luan) AS Mon_khoa_luan, MIN(Hoc_ky_hp) AS Hoc_ky_hp, MIN(Hoc_lai) AS Hoc_lai
    FROM tmp_svDiemTH
    GROUP BY ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh
    ORDER BY MIN(Ky_thu), MIN(STT_mon), Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemHocKy_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                          IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 0, 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                              IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 1, 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
CREATE PROCEDURE sp_svDiemNamHoc_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                           IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 0, 0, NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                               IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 1, 0, NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                             IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
CREATE PROCEDURE sp_svDiemToanKhoaNganh2_DanhSachHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                   IN pdsID_dt VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, pdsID_dt, NULL);
    CALL sp_svDiemTongHop_DanhSachHocPhan();
END$$
-- The courses of the classes' programmes planned for terms Ky_thu1..Ky_thu2
CREATE PROCEDURE sp_svDiem_DanhSachHocPhan_Load_CTDT(IN pID_dv VARCHAR(10), IN pKy_thu1 INT, IN pKy_thu2 INT, IN pID_he INT,
                                                     IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT ct.ID_dt, ct.ID_mon, mh.Ky_hieu, mh.Ten_mon, ct.So_hoc_trinh, IFNULL(ct.Ky_thu, 0) AS Ky_thu, IFNULL(ct.STT_mon, 0) AS STT_mon,
           CAST(IFNULL(ct.Tu_chon, 0) AS SIGNED) AS Tu_chon, CAST(IFNULL(ct.Khong_tinh_TBCHT, 0) AS SIGNED) AS Khong_tinh_TBCHT,
           CAST(IFNULL(ct.Mon_thuc_hanh, 0) AS SIGNED) AS Mon_thuc_hanh, CAST(IFNULL(ct.Mon_ly_thuyet_thuc_hanh, 0) AS SIGNED) AS Mon_ly_thuyet_thuc_hanh,
           CAST(IFNULL(ct.Mon_tot_nghiep, 0) AS SIGNED) AS Mon_tot_nghiep, CAST(IFNULL(ct.Mon_dieu_kien_tot_nghiep, 0) AS SIGNED) AS Mon_dk_tn,
           CAST(IFNULL(ct.Mon_khoa_luan, 0) AS SIGNED) AS Mon_khoa_luan, IFNULL(ct.Ky_thu, 0) AS Hoc_ky_hp, 0 AS Hoc_lai
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    WHERE ct.Ky_thu BETWEEN IFNULL(pKy_thu1, 0) AND IFNULL(pKy_thu2, 99)
      AND ct.ID_dt IN (SELECT l.ID_dt FROM svLop l
                       WHERE (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
                         AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa)
                         AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
                         AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0))
    ORDER BY ct.Ky_thu, ct.STT_mon, mh.Ky_hieu;
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------
-- Stored summaries: save (one row per key, a new summary replaces the old) and list with the students
-- ---------------------------------------------------------------------------------------------------------
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemNamHoc_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_Insert;
DELIMITER $$
CREATE PROCEDURE sp_svDiemHocKy_Insert(IN pID_sv INT, IN pID_dt INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pTBCHT4 DOUBLE,
    IN pTBCHT10_tich_luy DOUBLE, IN pTBCHT4_tich_luy DOUBLE, IN pTong_so_hoc_trinh DOUBLE, IN pTong_so_hoc_trinh_tich_luy DOUBLE,
    IN pTong_so_hoc_trinh_thi_lai DOUBLE, IN pTong_so_hoc_trinh_hoc_lai DOUBLE, IN pTong_so_mon INT, IN pTong_so_mon_thi_lai INT,
    IN pTong_so_mon_hoc_lai INT, IN pID_xep_loai10 INT, IN pID_xep_loai4 INT, IN pID_xep_loai_tich_luy10 INT, IN pID_xep_loai_tich_luy4 INT,
    IN pUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemHocKy WHERE ID_sv = pID_sv AND ID_dt = pID_dt AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemHocKy (ID_sv, ID_dt, Hoc_ky, Nam_hoc, TBCHT10, TBCHT4, TBCHT10_tich_luy, TBCHT4_tich_luy, Tong_so_hoc_trinh,
        Tong_so_hoc_trinh_tich_luy, Tong_so_hoc_trinh_thi_lai, Tong_so_hoc_trinh_hoc_lai, Tong_so_mon, Tong_so_mon_thi_lai, Tong_so_mon_hoc_lai,
        ID_xep_loai10, ID_xep_loai4, ID_xep_loai_tich_luy10, ID_xep_loai_tich_luy4, CreateUserName, CreateDate)
    VALUES (pID_sv, pID_dt, pHoc_ky, pNam_hoc, pTBCHT10, pTBCHT4, pTBCHT10_tich_luy, pTBCHT4_tich_luy, pTong_so_hoc_trinh,
        pTong_so_hoc_trinh_tich_luy, pTong_so_hoc_trinh_thi_lai, pTong_so_hoc_trinh_hoc_lai, pTong_so_mon, pTong_so_mon_thi_lai, pTong_so_mon_hoc_lai,
        pID_xep_loai10, pID_xep_loai4, pID_xep_loai_tich_luy10, pID_xep_loai_tich_luy4, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_Insert(IN pID_sv INT, IN pID_dt INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pTBCHT4 DOUBLE,
    IN pTBCHT10_tich_luy DOUBLE, IN pTBCHT4_tich_luy DOUBLE, IN pTong_so_hoc_trinh DOUBLE, IN pTong_so_hoc_trinh_tich_luy DOUBLE,
    IN pTong_so_hoc_trinh_thi_lai DOUBLE, IN pTong_so_hoc_trinh_hoc_lai DOUBLE, IN pTong_so_mon INT, IN pTong_so_mon_thi_lai INT,
    IN pTong_so_mon_hoc_lai INT, IN pID_xep_loai10 INT, IN pID_xep_loai4 INT, IN pID_xep_loai_tich_luy10 INT, IN pID_xep_loai_tich_luy4 INT,
    IN pUserName VARCHAR(50), IN pTong_so_hoc_trinh_khong_dat_tbchp DOUBLE, IN pTong_so_hoc_trinh_khong_dat_thi DOUBLE,
    IN pTong_so_hoc_trinh_khong_dat_kiem_tra DOUBLE, IN pTong_so_mon_khong_dat_tbchp INT, IN pTong_so_mon_khong_dat_thi INT,
    IN pTong_so_mon_khong_dat_kiem_tra INT, IN pTBCHT10_mon_chuyen_nganh DOUBLE, IN pTBCHT4_mon_chuyen_nganh DOUBLE, IN pDiem_thuong_hoc_bong DOUBLE)
BEGIN
    DELETE FROM svDiemHocKyLan1 WHERE ID_sv = pID_sv AND ID_dt = pID_dt AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemHocKyLan1 (ID_sv, ID_dt, Hoc_ky, Nam_hoc, TBCHT10, TBCHT4, TBCHT10_tich_luy, TBCHT4_tich_luy, Tong_so_hoc_trinh,
        Tong_so_hoc_trinh_tich_luy, Tong_so_hoc_trinh_thi_lai, Tong_so_hoc_trinh_hoc_lai, Tong_so_mon, Tong_so_mon_thi_lai, Tong_so_mon_hoc_lai,
        ID_xep_loai10, ID_xep_loai4, ID_xep_loai_tich_luy10, ID_xep_loai_tich_luy4, Tong_so_hoc_trinh_khong_dat_tbchp,
        Tong_so_hoc_trinh_khong_dat_thi, Tong_so_hoc_trinh_khong_dat_kiem_tra, Tong_so_mon_khong_dat_tbchp, Tong_so_mon_khong_dat_thi,
        Tong_so_mon_khong_dat_kiem_tra, TBCHT10_mon_chuyen_nganh, TBCHT4_mon_chuyen_nganh, Diem_thuong_hoc_bong, CreateUserName, CreateDate)
    VALUES (pID_sv, pID_dt, pHoc_ky, pNam_hoc, pTBCHT10, pTBCHT4, pTBCHT10_tich_luy, pTBCHT4_tich_luy, pTong_so_hoc_trinh,
        pTong_so_hoc_trinh_tich_luy, pTong_so_hoc_trinh_thi_lai, pTong_so_hoc_trinh_hoc_lai, pTong_so_mon, pTong_so_mon_thi_lai, pTong_so_mon_hoc_lai,
        pID_xep_loai10, pID_xep_loai4, pID_xep_loai_tich_luy10, pID_xep_loai_tich_luy4, pTong_so_hoc_trinh_khong_dat_tbchp,
        pTong_so_hoc_trinh_khong_dat_thi, pTong_so_hoc_trinh_khong_dat_kiem_tra, pTong_so_mon_khong_dat_tbchp, pTong_so_mon_khong_dat_thi,
        pTong_so_mon_khong_dat_kiem_tra, pTBCHT10_mon_chuyen_nganh, pTBCHT4_mon_chuyen_nganh, pDiem_thuong_hoc_bong, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemNamHoc_Insert(IN pID_sv INT, IN pID_dt INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pTBCHT4 DOUBLE,
    IN pTBCHT10_tich_luy DOUBLE, IN pTBCHT4_tich_luy DOUBLE, IN pTong_so_hoc_trinh DOUBLE, IN pTong_so_hoc_trinh_tich_luy DOUBLE,
    IN pTong_so_hoc_trinh_thi_lai DOUBLE, IN pTong_so_hoc_trinh_hoc_lai DOUBLE, IN pTong_so_mon INT, IN pTong_so_mon_thi_lai INT,
    IN pTong_so_mon_hoc_lai INT, IN pID_xep_loai10 INT, IN pID_xep_loai4 INT, IN pID_xep_loai_tich_luy10 INT, IN pID_xep_loai_tich_luy4 INT,
    IN pUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemNamHoc WHERE ID_sv = pID_sv AND ID_dt = pID_dt AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemNamHoc (ID_sv, ID_dt, Nam_hoc, TBCHT10, TBCHT4, TBCHT10_tich_luy, TBCHT4_tich_luy, Tong_so_hoc_trinh,
        Tong_so_hoc_trinh_tich_luy, Tong_so_hoc_trinh_thi_lai, Tong_so_hoc_trinh_hoc_lai, Tong_so_mon, Tong_so_mon_thi_lai, Tong_so_mon_hoc_lai,
        ID_xep_loai10, ID_xep_loai4, ID_xep_loai_tich_luy10, ID_xep_loai_tich_luy4, CreateUserName, CreateDate)
    VALUES (pID_sv, pID_dt, pNam_hoc, pTBCHT10, pTBCHT4, pTBCHT10_tich_luy, pTBCHT4_tich_luy, pTong_so_hoc_trinh,
        pTong_so_hoc_trinh_tich_luy, pTong_so_hoc_trinh_thi_lai, pTong_so_hoc_trinh_hoc_lai, pTong_so_mon, pTong_so_mon_thi_lai, pTong_so_mon_hoc_lai,
        pID_xep_loai10, pID_xep_loai4, pID_xep_loai_tich_luy10, pID_xep_loai_tich_luy4, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_Insert(IN pID_sv INT, IN pID_dt INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pTBCHT4 DOUBLE,
    IN pTBCHT10_tich_luy DOUBLE, IN pTBCHT4_tich_luy DOUBLE, IN pTong_so_hoc_trinh DOUBLE, IN pTong_so_hoc_trinh_tich_luy DOUBLE,
    IN pTong_so_hoc_trinh_thi_lai DOUBLE, IN pTong_so_hoc_trinh_hoc_lai DOUBLE, IN pTong_so_mon INT, IN pTong_so_mon_thi_lai INT,
    IN pTong_so_mon_hoc_lai INT, IN pID_xep_loai10 INT, IN pID_xep_loai4 INT, IN pID_xep_loai_tich_luy10 INT, IN pID_xep_loai_tich_luy4 INT,
    IN pUserName VARCHAR(50), IN pTong_so_hoc_trinh_khong_dat_tbchp DOUBLE, IN pTong_so_hoc_trinh_khong_dat_thi DOUBLE,
    IN pTong_so_hoc_trinh_khong_dat_kiem_tra DOUBLE, IN pTong_so_mon_khong_dat_tbchp INT, IN pTong_so_mon_khong_dat_thi INT,
    IN pTong_so_mon_khong_dat_kiem_tra INT, IN pTBCHT10_mon_chuyen_nganh DOUBLE, IN pTBCHT4_mon_chuyen_nganh DOUBLE)
BEGIN
    DELETE FROM svDiemNamHocLan1 WHERE ID_sv = pID_sv AND ID_dt = pID_dt AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemNamHocLan1 (ID_sv, ID_dt, Nam_hoc, TBCHT10, TBCHT4, TBCHT10_tich_luy, TBCHT4_tich_luy, Tong_so_hoc_trinh,
        Tong_so_hoc_trinh_tich_luy, Tong_so_hoc_trinh_thi_lai, Tong_so_hoc_trinh_hoc_lai, Tong_so_mon, Tong_so_mon_thi_lai, Tong_so_mon_hoc_lai,
        ID_xep_loai10, ID_xep_loai4, ID_xep_loai_tich_luy10, ID_xep_loai_tich_luy4, Tong_so_hoc_trinh_khong_dat_tbchp,
        Tong_so_hoc_trinh_khong_dat_thi, Tong_so_hoc_trinh_khong_dat_kiem_tra, Tong_so_mon_khong_dat_tbchp, Tong_so_mon_khong_dat_thi,
        Tong_so_mon_khong_dat_kiem_tra, TBCHT10_mon_chuyen_nganh, TBCHT4_mon_chuyen_nganh, CreateUserName, CreateDate)
    VALUES (pID_sv, pID_dt, pNam_hoc, pTBCHT10, pTBCHT4, pTBCHT10_tich_luy, pTBCHT4_tich_luy, pTong_so_hoc_trinh,
        pTong_so_hoc_trinh_tich_luy, pTong_so_hoc_trinh_thi_lai, pTong_so_hoc_trinh_hoc_lai, pTong_so_mon, pTong_so_mon_thi_lai, pTong_so_mon_hoc_lai,
        pID_xep_loai10, pID_xep_loai4, pID_xep_loai_tich_luy10, pID_xep_loai_tich_luy4, pTong_so_hoc_trinh_khong_dat_tbchp,
        pTong_so_hoc_trinh_khong_dat_thi, pTong_so_hoc_trinh_khong_dat_kiem_tra, pTong_so_mon_khong_dat_tbchp, pTong_so_mon_khong_dat_thi,
        pTong_so_mon_khong_dat_kiem_tra, pTBCHT10_mon_chuyen_nganh, pTBCHT4_mon_chuyen_nganh, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_Insert(IN pID_sv INT, IN pID_dt INT, IN pTBCHT10 DOUBLE, IN pTBCHT4 DOUBLE, IN pTBCHT10_tich_luy DOUBLE,
    IN pTBCHT4_tich_luy DOUBLE, IN pTBCHT10_mon_thuong DOUBLE, IN pTBCHT4_mon_thuong DOUBLE, IN pTBCHT10_mon_khoa_luan DOUBLE,
    IN pTBCHT4_mon_khoa_luan DOUBLE, IN pTBCHT10_mon_dieu_kien DOUBLE, IN pTBCHT4_mon_dieu_kien DOUBLE, IN pTBCHT10_mon_tot_nghiep DOUBLE,
    IN pTBCHT4_mon_tot_nghiep DOUBLE, IN pTBCHT10_mon_tot_nghiep_LT DOUBLE, IN pTBCHT4_mon_tot_nghiep_LT DOUBLE,
    IN pTBCHT10_mon_tot_nghiep_TH DOUBLE, IN pTBCHT4_mon_tot_nghiep_TH DOUBLE, IN pTBCHT10_mon_nam_cuoi DOUBLE, IN pTBCHT4_mon_nam_cuoi DOUBLE,
    IN pTong_so_hoc_trinh DOUBLE, IN pTong_so_hoc_trinh_tich_luy DOUBLE, IN pTong_so_hoc_trinh_thi_lai DOUBLE, IN pTong_so_hoc_trinh_hoc_lai DOUBLE,
    IN pTong_so_hoc_trinh_mon_thuong DOUBLE, IN pTong_so_hoc_trinh_mon_khoa_luan DOUBLE, IN pTong_so_hoc_trinh_mon_dieu_kien DOUBLE,
    IN pTong_so_hoc_trinh_mon_tot_nghiep DOUBLE, IN pTong_so_hoc_trinh_mon_tot_nghiep_LT DOUBLE, IN pTong_so_hoc_trinh_mon_tot_nghiep_TH DOUBLE,
    IN pTong_so_hoc_trinh_mon_nam_cuoi DOUBLE, IN pTong_so_mon INT, IN pTong_so_mon_thi_lai INT, IN pTong_so_mon_hoc_lai INT,
    IN pID_xep_loai10 INT, IN pID_xep_loai4 INT, IN pID_xep_loai_tich_luy10 INT, IN pID_xep_loai_tich_luy4 INT, IN pID_xep_hang INT,
    IN pNam_dao_tao INT, IN pUserName VARCHAR(50), IN pNganh2 BOOLEAN, IN pDanh_sach_hoc_phan_no VARCHAR(4000),
    IN pTong_so_tin_chi_no_chuyen_nganh DOUBLE, IN pTBCHT10_mon_chuyen_nganh DOUBLE, IN pTBCHT4_mon_chuyen_nganh DOUBLE)
BEGIN
    DELETE FROM svDiemToanKhoa WHERE ID_sv = pID_sv AND ID_dt = pID_dt;
    INSERT INTO svDiemToanKhoa (ID_sv, ID_dt, TBCHT10, TBCHT4, TBCHT10_tich_luy, TBCHT4_tich_luy, TBCHT10_mon_thuong, TBCHT4_mon_thuong,
        TBCHT10_mon_khoa_luan, TBCHT4_mon_khoa_luan, TBCHT10_mon_dieu_kien, TBCHT4_mon_dieu_kien, TBCHT10_mon_tot_nghiep, TBCHT4_mon_tot_nghiep,
        TBCHT10_mon_tot_nghiep_LT, TBCHT4_mon_tot_nghiep_LT, TBCHT10_mon_tot_nghiep_TH, TBCHT4_mon_tot_nghiep_TH, TBCHT10_mon_nam_cuoi,
        TBCHT4_mon_nam_cuoi, TBCHT10_mon_chuyen_nganh, TBCHT4_mon_chuyen_nganh, Tong_so_hoc_trinh, Tong_so_hoc_trinh_tich_luy,
        Tong_so_hoc_trinh_thi_lai, Tong_so_hoc_trinh_hoc_lai, Tong_so_hoc_trinh_mon_thuong, Tong_so_hoc_trinh_mon_khoa_luan,
        Tong_so_hoc_trinh_mon_dieu_kien, Tong_so_hoc_trinh_mon_tot_nghiep, Tong_so_hoc_trinh_mon_tot_nghiep_LT, Tong_so_hoc_trinh_mon_tot_nghiep_TH,
        Tong_so_hoc_trinh_mon_nam_cuoi, Tong_so_mon, Tong_so_mon_thi_lai, Tong_so_mon_hoc_lai, ID_xep_loai10, ID_xep_loai4,
        ID_xep_loai_tich_luy10, ID_xep_loai_tich_luy4, ID_xep_hang, Nam_dao_tao, Nganh2, Danh_sach_hoc_phan_no, Tong_so_tin_chi_no_chuyen_nganh,
        CreateUserName, CreateDate)
    VALUES (pID_sv, pID_dt, pTBCHT10, pTBCHT4, pTBCHT10_tich_luy, pTBCHT4_tich_luy, pTBCHT10_mon_thuong, pTBCHT4_mon_thuong,
        pTBCHT10_mon_khoa_luan, pTBCHT4_mon_khoa_luan, pTBCHT10_mon_dieu_kien, pTBCHT4_mon_dieu_kien, pTBCHT10_mon_tot_nghiep, pTBCHT4_mon_tot_nghiep,
        pTBCHT10_mon_tot_nghiep_LT, pTBCHT4_mon_tot_nghiep_LT, pTBCHT10_mon_tot_nghiep_TH, pTBCHT4_mon_tot_nghiep_TH, pTBCHT10_mon_nam_cuoi,
        pTBCHT4_mon_nam_cuoi, pTBCHT10_mon_chuyen_nganh, pTBCHT4_mon_chuyen_nganh, pTong_so_hoc_trinh, pTong_so_hoc_trinh_tich_luy,
        pTong_so_hoc_trinh_thi_lai, pTong_so_hoc_trinh_hoc_lai, pTong_so_hoc_trinh_mon_thuong, pTong_so_hoc_trinh_mon_khoa_luan,
        pTong_so_hoc_trinh_mon_dieu_kien, pTong_so_hoc_trinh_mon_tot_nghiep, pTong_so_hoc_trinh_mon_tot_nghiep_LT, pTong_so_hoc_trinh_mon_tot_nghiep_TH,
        pTong_so_hoc_trinh_mon_nam_cuoi, pTong_so_mon, pTong_so_mon_thi_lai, pTong_so_mon_hoc_lai, pID_xep_loai10, pID_xep_loai4,
        pID_xep_loai_tich_luy10, pID_xep_loai_tich_luy4, pID_xep_hang, pNam_dao_tao, IFNULL(pNganh2, 0), pDanh_sach_hoc_phan_no,
        pTong_so_tin_chi_no_chuyen_nganh, pUserName, NOW());
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemHocKy_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKyLan1_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemNamHocLan1_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbThongkeSinhvienDaDangky_TongHopDiemHocKy;
DELIMITER $$
-- The stored term summaries of the classes' students, with their rankings by name
CREATE PROCEDURE sp_svDiemHocKy_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                          IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pKhong_tinh_TBCHT INT)
BEGIN
    SELECT sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4,
           t10.Xep_loai AS Xep_loai_tich_luy10, t4.Xep_loai AS Xep_loai_tich_luy4
    FROM svDiemHocKy h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    LEFT JOIN svXepLoaiHocTapThangdiem10 t10 ON t10.ID_xep_loai = h.ID_xep_loai_tich_luy10
    LEFT JOIN svXepLoaiHocTap t4 ON t4.ID_xep_loai = h.ID_xep_loai_tich_luy4
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svDiemHocKyLan1_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                              IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pKhong_tinh_TBCHT INT)
BEGIN
    SELECT sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4
    FROM svDiemHocKyLan1 h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svDiemNamHoc_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                           IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4
    FROM svDiemNamHoc h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    WHERE h.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svDiemNamHocLan1_Load_List(IN pID_dv VARCHAR(10), IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                               IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4
    FROM svDiemNamHocLan1 h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    WHERE h.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
-- The stored whole-course summaries of the classes' students, with what the training-progress report reads: the
-- class's years (Nien_khoa), the programme's credits and years, the training year the credits reach
-- (Xep_hang_nam_dao_tao) and the credits registered in the student's latest term of registration
CREATE PROCEDURE sp_svDiemToanKhoa_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4,
           xh.Xep_hang, sv.Nien_khoa, ct.So_hoc_trinh AS So_tin_chi, CEILING(IFNULL(ct.So_ky_hoc, 8) / 2) AS So_nam_dao_tao,
           h.Nam_dao_tao AS Xep_hang_nam_dao_tao,
           (SELECT SUM(IFNULL(c.So_hoc_trinh, 0)) FROM svDanhSachLopTinChi x
            INNER JOIN tkbLopTinChi l ON l.ID_lop_tc = x.ID_lop_tc
            INNER JOIN tkbMonTinChi m ON m.ID_mon_tc = l.ID_mon_tc
            LEFT JOIN svChuongTrinhDaoTaoChiTiet c ON c.ID_dt = h.ID_dt AND c.ID_mon = m.ID_mon
            WHERE x.ID_sv = h.ID_sv AND x.Rut_bot = 0
              AND CONCAT(m.Nam_hoc, m.Hoc_ky) = (SELECT MAX(CONCAT(m2.Nam_hoc, m2.Hoc_ky)) FROM svDanhSachLopTinChi x2
                                                 INNER JOIN tkbLopTinChi l2 ON l2.ID_lop_tc = x2.ID_lop_tc
                                                 INNER JOIN tkbMonTinChi m2 ON m2.ID_mon_tc = l2.ID_mon_tc
                                                 WHERE x2.ID_sv = h.ID_sv AND x2.Rut_bot = 0)) AS So_tin_chi_dang_ky
    FROM svDiemToanKhoa h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv AND sv.ID_dt = h.ID_dt
    LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = h.ID_dt
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    LEFT JOIN svXepHangHocLuc xh ON xh.ID_xep_hang = h.ID_xep_hang
    WHERE h.Nganh2 = 0
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svDiemToanKhoa_Nganh2_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_dt VARCHAR(4000))
BEGIN
    SELECT hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, h.*, x10.Xep_loai AS Xep_loai10, x4.Xep_loai AS Xep_loai4
    FROM svDiemToanKhoa h
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = h.ID_sv
    LEFT JOIN svXepLoaiHocTapThangdiem10 x10 ON x10.ID_xep_loai = h.ID_xep_loai10
    LEFT JOIN svXepLoaiHocTap x4 ON x4.ID_xep_loai = h.ID_xep_loai4
    WHERE FIND_IN_SET(h.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
      AND EXISTS (SELECT 1 FROM svDanhSachNganh2 n WHERE n.ID_sv = h.ID_sv AND n.ID_dt = h.ID_dt)
    ORDER BY hs.Ma_sv;
END$$
-- Credits each student registered for in the term (credit classes joined)
CREATE PROCEDURE sp_tkbThongkeSinhvienDaDangky_TongHopDiemHocKy(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                 IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT x.ID_sv, SUM(IFNULL(ct.So_hoc_trinh, 0)) AS Tong_so_tin_chi_dang_ky
    FROM svDanhSachLopTinChi x
    INNER JOIN tkbLopTinChi l ON l.ID_lop_tc = x.ID_lop_tc
    INNER JOIN tkbMonTinChi m ON m.ID_mon_tc = l.ID_mon_tc
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = x.ID_sv
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = sv.ID_dt AND ct.ID_mon = m.ID_mon
    WHERE m.Hoc_ky = pHoc_ky AND m.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY x.ID_sv;
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------
-- Reports: credits per knowledge block, mark-entry progress
-- ---------------------------------------------------------------------------------------------------------
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_KhoiKienThucTheoChuongTrinhDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_TongHopTinChiTichLuyTheoKhoiKienThuc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ThongKeNhapDiem;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_ThongkeNhapDiem_LopKeHoach_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_ThongkeNhapDiem_LopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThi_ThongkeNhapDiem_LopKeHoach_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThi_ThongkeNhapDiem_LopTinChi_Load_List;
DELIMITER $$
-- The knowledge blocks of the programmes of the system / faculty / intake / specialisation, with their credits
CREATE PROCEDURE sp_svDiemHocPhan_KhoiKienThucTheoChuongTrinhDaoTao_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pID_chuyen_nganh INT)
BEGIN
    SELECT k.ID_kien_thuc, k.Ma_kien_thuc, k.Ten_kien_thuc, SUM(ct.So_hoc_trinh) AS So_tin_chi
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    INNER JOIN svKhoiKienThuc k ON k.ID_kien_thuc = ct.ID_kien_thuc
    WHERE (IFNULL(pID_he, 0) = 0 OR dt.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR dt.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR dt.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR dt.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY k.ID_kien_thuc, k.Ma_kien_thuc, k.Ten_kien_thuc
    ORDER BY k.ID_kien_thuc;
END$$
-- Credits each student has accumulated (best grade at or above the system's pass mark) per knowledge block
CREATE PROCEDURE sp_svDiemHocPhan_TongHopTinChiTichLuyTheoKhoiKienThuc_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    DECLARE vDat DOUBLE DEFAULT 4;
    SELECT IFNULL(MAX(CAST(q.Gia_tri AS DOUBLE)), 4) INTO vDat FROM svThamSoQuyChe q INNER JOIN svHe h ON h.Quy_che = q.Quy_che
    WHERE h.ID_he = pID_he AND q.Ma_tham_so = 'Diem_hoc_phan_dat';
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT t.ID_sv, ct.ID_kien_thuc, SUM(t.So_hoc_trinh) AS So_tin_chi_tich_luy
    FROM tmp_svDiemTH t
    INNER JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = t.ID_dt AND ct.ID_mon = t.ID_mon
    WHERE ct.ID_kien_thuc IS NOT NULL AND t.TBCHP >= vDat AND t.Diem_chu <> 'F'
    GROUP BY t.ID_sv, ct.ID_kien_thuc;
END$$
-- Mark-entry progress of the term per class and course: the students, and how many have component (pLoai 'TP')
-- or exam (pLoai 'THI') marks. pTinChi groups by credit class (its registered students; the credit classes some
-- student of the given classes joined), otherwise by administrative class (its active students, for each course
-- some of them have a mark of the term in).
CREATE PROCEDURE sp_svDiemTongHop_ThongKeNhapDiem(IN pLoai VARCHAR(5), IN pTinChi BOOLEAN, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                  IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    IF pTinChi THEN
        SELECT l.ID_lop_tc, l.Ten_lop_tc AS Ten_lop, m.ID_mon, mh.Ky_hieu, mh.Ten_mon, COUNT(DISTINCT x.ID_sv) AS So_sv,
               COUNT(DISTINCT CASE WHEN (pLoai = 'TP' AND EXISTS (SELECT 1 FROM svDiemThanhPhan tp WHERE tp.ID_diem = d.ID_diem AND tp.Diem IS NOT NULL))
                                     OR (pLoai = 'THI' AND EXISTS (SELECT 1 FROM svDiemThi th WHERE th.ID_diem = d.ID_diem AND th.Diem_thi IS NOT NULL))
                                   THEN x.ID_sv END) AS So_sv_da_nhap
        FROM tkbMonTinChi m
        INNER JOIN tkbLopTinChi l ON l.ID_mon_tc = m.ID_mon_tc
        INNER JOIN svMonHoc mh ON mh.ID_mon = m.ID_mon
        LEFT JOIN svDanhSachLopTinChi x ON x.ID_lop_tc = l.ID_lop_tc AND x.Rut_bot = 0
        LEFT JOIN svDiem d ON d.ID_sv = x.ID_sv AND d.ID_mon = m.ID_mon
        WHERE m.Hoc_ky = pHoc_ky AND m.Nam_hoc = pNam_hoc AND (IFNULL(pID_he, 0) = 0 OR m.ID_he = pID_he)
          AND (IFNULL(pID_khoa, 0) = 0 AND IFNULL(pKhoa_hoc, 0) = 0 AND IFNULL(pdsID_lop, '') = ''
               OR EXISTS (SELECT 1 FROM svDanhSachLopTinChi x3 INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = x3.ID_sv
                          WHERE x3.ID_lop_tc = l.ID_lop_tc
                            AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                            AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                            AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)))
        GROUP BY l.ID_lop_tc, l.Ten_lop_tc, m.ID_mon, mh.Ky_hieu, mh.Ten_mon
        ORDER BY mh.Ky_hieu, l.Ten_lop_tc;
    ELSE
        SELECT sv.ID_lop, sv.Ten_lop, d.ID_mon, mh.Ky_hieu, mh.Ten_mon,
               (SELECT COUNT(*) FROM vsvDiemTongHopSV s WHERE s.ID_lop = sv.ID_lop AND s.Active = 1) AS So_sv,
               COUNT(DISTINCT CASE WHEN (pLoai = 'TP' AND EXISTS (SELECT 1 FROM svDiemThanhPhan tp WHERE tp.ID_diem = d.ID_diem AND tp.Diem IS NOT NULL))
                                     OR (pLoai = 'THI' AND EXISTS (SELECT 1 FROM svDiemThi th WHERE th.ID_diem = d.ID_diem AND th.Diem_thi IS NOT NULL))
                                   THEN d.ID_sv END) AS So_sv_da_nhap
        FROM svDiem d
        INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = d.ID_sv
        INNER JOIN svMonHoc mh ON mh.ID_mon = d.ID_mon
        WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc
          AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
          AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
          AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
          AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        GROUP BY sv.ID_lop, sv.Ten_lop, d.ID_mon, mh.Ky_hieu, mh.Ten_mon
        ORDER BY sv.Ten_lop, mh.Ky_hieu;
    END IF;
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_ThongkeNhapDiem_LopKeHoach_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                         IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThongKeNhapDiem('TP', 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_ThongkeNhapDiem_LopTinChi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                        IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThongKeNhapDiem('TP', 1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemThi_ThongkeNhapDiem_LopKeHoach_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                   IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThongKeNhapDiem('THI', 0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemThi_ThongkeNhapDiem_LopTinChi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                  IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_ThongKeNhapDiem('THI', 1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------
-- Graduation review lists
-- ---------------------------------------------------------------------------------------------------------
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTao_XetTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTao_XetTotNghiep_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLopTinChi_DangKyTinChiXetHocVu_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_NoSuaChuaLuanVan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepDangKy_Load_XetTN;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiepNganh2_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_NoChungChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_NoChungChi_HetHieuLuc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_NoChungChi_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_NoGiayTo_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachXetTotNghiep_NoKhac_Load_List;
DELIMITER $$
-- The courses of the classes' programmes (or of the given programmes), for the graduation review
CREATE PROCEDURE sp_svChuongTrinhDaoTao_XetTotNghiep_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT ct.ID_dt, ct.ID_mon, mh.Ky_hieu, mh.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.So_hoc_trinh, ct.Ky_thu,
           CAST(IFNULL(ct.Tu_chon, 0) AS SIGNED) AS Tu_chon, CAST(IFNULL(ct.Khong_tinh_TBCHT, 0) AS SIGNED) AS Khong_tinh_TBCHT,
           CAST(IFNULL(ct.Mon_chung_chi, 0) AS SIGNED) AS Mon_chung_chi, CAST(IFNULL(ct.Mon_tot_nghiep, 0) AS SIGNED) AS Mon_tot_nghiep,
           CAST(IFNULL(ct.Mon_khoa_luan, 0) AS SIGNED) AS Mon_khoa_luan, CAST(IFNULL(ct.Mon_dieu_kien_tot_nghiep, 0) AS SIGNED) AS Mon_dk_tn,
           ct.ID_kien_thuc
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    WHERE ct.ID_dt IN (SELECT l.ID_dt FROM svLop l
                       WHERE (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
                         AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa)
                         AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
                         AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0))
    ORDER BY ct.ID_dt, ct.Ky_thu, ct.STT_mon;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTao_XetTotNghiep_Nganh2_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_dt VARCHAR(4000))
BEGIN
    SELECT ct.ID_dt, ct.ID_mon, mh.Ky_hieu, mh.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.So_hoc_trinh, ct.Ky_thu,
           CAST(IFNULL(ct.Tu_chon, 0) AS SIGNED) AS Tu_chon, CAST(IFNULL(ct.Khong_tinh_TBCHT, 0) AS SIGNED) AS Khong_tinh_TBCHT,
           CAST(IFNULL(ct.Mon_chung_chi, 0) AS SIGNED) AS Mon_chung_chi, CAST(IFNULL(ct.Mon_tot_nghiep, 0) AS SIGNED) AS Mon_tot_nghiep,
           CAST(IFNULL(ct.Mon_khoa_luan, 0) AS SIGNED) AS Mon_khoa_luan, CAST(IFNULL(ct.Mon_dieu_kien_tot_nghiep, 0) AS SIGNED) AS Mon_dk_tn,
           ct.ID_kien_thuc
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    WHERE FIND_IN_SET(ct.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
    ORDER BY ct.ID_dt, ct.Ky_thu, ct.STT_mon;
END$$
-- Credits each student of the classes registered for in the term
CREATE PROCEDURE sp_svDanhSachLopTinChi_DangKyTinChiXetHocVu_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                       IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT x.ID_sv, m.Hoc_ky, m.Nam_hoc, COUNT(*) AS So_mon_dang_ky, SUM(IFNULL(ct.So_hoc_trinh, 0)) AS So_tin_chi_dang_ky
    FROM svDanhSachLopTinChi x
    INNER JOIN tkbLopTinChi l ON l.ID_lop_tc = x.ID_lop_tc
    INNER JOIN tkbMonTinChi m ON m.ID_mon_tc = l.ID_mon_tc
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = x.ID_sv
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = sv.ID_dt AND ct.ID_mon = m.ID_mon
    WHERE (pHoc_ky IS NULL OR m.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR m.Nam_hoc = pNam_hoc) AND IFNULL(x.Rut_bot, 0) = 0
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY x.ID_sv, m.Hoc_ky, m.Nam_hoc;
END$$
-- Theses of the classes' students whose required corrections are not finished
CREATE PROCEDURE sp_svDanhSachLuanVan_NoSuaChuaLuanVan_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT lv.ID_sv, lv.Nam_hoc, lv.Lan_xet, lv.Ten_de_tai, 'Chưa hoàn thành sửa chữa luận văn' AS Ly_do
    FROM svDanhSachLuanVan lv
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = lv.ID_sv
    WHERE IFNULL(lv.Hoan_thanh_sua_chua, 0) = 0 AND lv.Ngay_bao_ve IS NOT NULL
      AND (IFNULL(pNam_hoc, '') = '' OR lv.Nam_hoc = pNam_hoc)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
-- The classes' students who registered for the graduation review of the year and round
CREATE PROCEDURE sp_svDanhSachTotNghiepDangKy_Load_XetTN(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
                                                         IN pNganh INT, IN pNam_hoc VARCHAR(10), IN pDot_xet INT)
BEGIN
    SELECT r.ID_sv, sv.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.ID_lop, sv.Ten_lop, r.Dot_xet, r.Nam_hoc, r.Ngay_dang_ky
    FROM svDanhSachTotNghiepDangKy r
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = r.ID_sv
    WHERE (IFNULL(pNam_hoc, '') = '' OR r.Nam_hoc = pNam_hoc) AND (IFNULL(pDot_xet, 0) = 0 OR r.Dot_xet = pDot_xet)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
-- Removes the unlocked graduation results of the classes' students in the given major (1 first, 2 second)
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_Delete(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNganh INT)
BEGIN
    DELETE t FROM svDanhSachTotNghiep t
    WHERE IFNULL(t.Locked, 0) = 0 AND (IFNULL(pNganh, 0) = 0 OR t.Nganh = pNganh)
      AND t.ID_sv IN (SELECT sv.ID_sv FROM vsvDiemTongHopSV sv
                      WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                        AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                        AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0));
END$$
CREATE PROCEDURE sp_svDanhSachXetTotNghiepNganh2_Delete(IN pdsID_dt VARCHAR(4000), IN pNganh INT)
BEGIN
    DELETE t FROM svDanhSachTotNghiep t
    WHERE IFNULL(t.Locked, 0) = 0 AND t.Nganh = IFNULL(pNganh, 2)
      AND t.ID_sv IN (SELECT n.ID_sv FROM svDanhSachNganh2 n WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0);
END$$
-- The students reviewed for graduation, with their whole-course conduct score, its band and their discipline
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT sv.ID_sv, sv.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, sv.Nien_khoa, rl.Tong_diem_RL,
           rl.ID_xep_loai, xl.Xep_loai, IFNULL(rl.Ky_luat, '') AS Ky_luat
    FROM vsvDiemTongHopSV sv
    LEFT JOIN svDiemRenLuyenToanKhoa rl ON rl.ID_sv = sv.ID_sv
    LEFT JOIN svXepLoaiRenLuyen xl ON xl.ID_xep_loai = rl.ID_xep_loai
    WHERE sv.Active = 1
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_Nganh2_Load_List(IN pdsID_dt VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT n.ID_sv, n.ID_dt, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, rl.Tong_diem_RL, rl.ID_xep_loai, xl.Xep_loai, IFNULL(rl.Ky_luat, '') AS Ky_luat
    FROM svDanhSachNganh2 n
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = n.ID_sv
    LEFT JOIN svDiemRenLuyenToanKhoa rl ON rl.ID_sv = n.ID_sv
    LEFT JOIN svXepLoaiRenLuyen xl ON xl.ID_xep_loai = rl.ID_xep_loai
    WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0 AND IFNULL(n.Thoi_hoc, 0) = 0
    ORDER BY hs.Ma_sv;
END$$
-- Certificates required for graduation that a student of the classes has not been granted
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_NoChungChi_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, c.ID_chung_chi, IFNULL(c.Loai_chung_chi, c.Ten_chung_chi) AS Loai_chung_chi
    FROM vsvDiemTongHopSV sv
    CROSS JOIN svChungChi c
    WHERE c.Bat_buoc_tot_nghiep = 1
      AND NOT EXISTS (SELECT 1 FROM svChungChiSinhVien s WHERE s.ID_sv = sv.ID_sv AND s.ID_chung_chi = c.ID_chung_chi)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
-- Granted certificates that expire before the date of the graduation decision
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_NoChungChi_HetHieuLuc_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                          IN pdsID_lop VARCHAR(4000), IN pNgay_quyet_dinh_xet_tn DATETIME)
BEGIN
    SELECT s.ID_sv, c.ID_chung_chi, IFNULL(c.Loai_chung_chi, c.Ten_chung_chi) AS Loai_chung_chi, s.Ngay_het_han
    FROM svChungChiSinhVien s
    INNER JOIN svChungChi c ON c.ID_chung_chi = s.ID_chung_chi
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = s.ID_sv
    WHERE s.Ngay_het_han IS NOT NULL AND s.Ngay_het_han < IFNULL(pNgay_quyet_dinh_xet_tn, NOW())
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_NoChungChi_Nganh2_Load_List(IN pdsID_dt VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT n.ID_sv, c.ID_chung_chi, IFNULL(c.Loai_chung_chi, c.Ten_chung_chi) AS Loai_chung_chi
    FROM svDanhSachNganh2 n
    CROSS JOIN svChungChi c
    WHERE c.Bat_buoc_tot_nghiep = 1 AND FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
      AND NOT EXISTS (SELECT 1 FROM svChungChiSinhVien s WHERE s.ID_sv = n.ID_sv AND s.ID_chung_chi = c.ID_chung_chi);
END$$
-- Required documents (svLoaiGiayTo.Bat_buoc of the system) a student of the classes has not handed in
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_NoGiayTo_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, g.ID_giay_to, g.Ten_giay_to
    FROM vsvDiemTongHopSV sv
    INNER JOIN svLoaiGiayTo g ON IFNULL(g.Bat_buoc, 0) = 1 AND (g.ID_he IS NULL OR g.ID_he = 0 OR g.ID_he = sv.ID_he)
    WHERE NOT EXISTS (SELECT 1 FROM svHoSoNop n WHERE n.ID_sv = sv.ID_sv AND n.ID_giay_to = g.ID_giay_to AND IFNULL(n.Da_tra, 0) = 0)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
-- Other debts recorded against the classes' students (svDanhSachNoTotNghiepKhac)
CREATE PROCEDURE sp_svDanhSachXetTotNghiep_NoKhac_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT k.ID_sv, k.ID_loai_no_khac, k.Noi_dung, IFNULL(k.Ly_do, k.Noi_dung) AS Ly_do
    FROM svDanhSachNoTotNghiepKhac k
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = k.ID_sv
    WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
DELIMITER ;
