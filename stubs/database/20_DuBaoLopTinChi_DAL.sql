-- MariaDB stand-in for the product's SQL Server database (not part of the product): DuBaoLopTinChi_DAL's
-- procedures (forecast of the credit classes to open in a term: per administrative class and course of
-- its training programme, how many students take the course for the first time, again (failed,
-- below the pass mark 4 of the 10-point scale), late (due in an earlier semester, not yet taken) or
-- as their second major).
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Tonghop_HocLan1;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Tonghop_HocLai;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Tonghop_ChuaHoc;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Tonghop_HocNganh2;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Load;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Load_Lop;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Insert;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Update;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Update_HocLan1;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Update_ChuaHoc;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Update_HocLai;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Update_HocNganh2;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_Delete;
DROP PROCEDURE IF EXISTS sp_tkbDuBaoLopTinChi_CheckExist;
DELIMITER $$
-- Courses of semester Ky_thu of the programme with the class's students who have no mark in them yet
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Tonghop_HocLan1(pID_lop INT, pID_dt INT, pKy_thu INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap,
           pID_lop AS ID_lop, COUNT(ds.ID_sv) AS So_sv
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    JOIN svDanhSach ds ON ds.ID_lop = pID_lop AND ds.Active = 1
    WHERE ct.ID_dt = pID_dt AND ct.Ky_thu = pKy_thu
      AND NOT EXISTS (SELECT 1 FROM svDiem d WHERE d.ID_sv = ds.ID_sv AND d.ID_mon = ct.ID_mon)
    GROUP BY ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap
    ORDER BY m.Ky_hieu;
END$$
-- ... with the class's students who took them and failed (best course mark below 4)
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Tonghop_HocLai(pID_lop INT, pID_dt INT, pKy_thu INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap,
           pID_lop AS ID_lop, COUNT(DISTINCT ds.ID_sv) AS So_sv
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    JOIN svDanhSach ds ON ds.ID_lop = pID_lop AND ds.Active = 1
    JOIN svDiem d ON d.ID_sv = ds.ID_sv AND d.ID_mon = ct.ID_mon
    WHERE ct.ID_dt = pID_dt AND ct.Ky_thu = pKy_thu
      AND (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) < 4
    GROUP BY ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap
    ORDER BY m.Ky_hieu;
END$$
-- Courses due in an earlier semester with the class's students who have not taken them yet
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Tonghop_ChuaHoc(pID_lop INT, pID_dt INT, pKy_thu INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap,
           pID_lop AS ID_lop, COUNT(ds.ID_sv) AS So_sv
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    JOIN svDanhSach ds ON ds.ID_lop = pID_lop AND ds.Active = 1
    WHERE ct.ID_dt = pID_dt AND ct.Ky_thu < pKy_thu
      AND NOT EXISTS (SELECT 1 FROM svDiem d WHERE d.ID_sv = ds.ID_sv AND d.ID_mon = ct.ID_mon)
    GROUP BY ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap
    ORDER BY m.Ky_hieu;
END$$
-- Courses of semester Ky_thu of the programme with the students of the class's cohort who study
-- it as their second major (not stopped) and have no mark in them yet
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Tonghop_HocNganh2(pID_lop INT, pID_dt INT, pKy_thu INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh AS So_tin_chi, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap,
           pID_lop AS ID_lop, COUNT(n2.ID_sv) AS So_sv
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    JOIN svDanhSachNganh2 n2 ON n2.ID_dt = ct.ID_dt AND n2.Ngung_hoc = 0 AND n2.Thoi_hoc = 0
    JOIN svLop l ON l.ID_lop = pID_lop
    WHERE ct.ID_dt = pID_dt AND ct.Ky_thu = pKy_thu AND IFNULL(n2.Khoa_hoc2, l.Khoa_hoc) = l.Khoa_hoc
      AND NOT EXISTS (SELECT 1 FROM svDiem d WHERE d.ID_sv = n2.ID_sv AND d.ID_mon = ct.ID_mon)
    GROUP BY ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ly_thuyet, ct.Thuc_hanh, ct.Bai_tap
    ORDER BY m.Ky_hieu;
END$$
-- The term's forecast per course over the given classes (comma-separated IDs)
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Load(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000))
BEGIN
    SELECT f.Hoc_ky, f.Nam_hoc, f.ID_mon, m.Ky_hieu, m.Ten_mon, f.So_tin_chi,
           SUM(f.So_sv_hoc_lan1) AS So_sv_hoc_lan1, SUM(f.So_sv_hoc_lai) AS So_sv_hoc_lai,
           SUM(f.So_sv_hoc_nganh2) AS So_sv_hoc_nganh2, SUM(f.So_sv_chua_hoc) AS So_sv_chua_hoc,
           SUM(f.So_sv_hoc_lan1 + f.So_sv_hoc_lai + f.So_sv_hoc_nganh2 + f.So_sv_chua_hoc) AS Tong_so_sv,
           MAX(f.Ly_thuyet) AS Ly_thuyet, MAX(f.Thuc_hanh) AS Thuc_hanh, MAX(f.Bai_tap) AS Bai_tap,
           MAX(f.Bai_tap_lon) AS Bai_tap_lon, MAX(f.He_so) AS He_so, COUNT(*) AS So_lop
    FROM tkbDuBaoLopTinChi f
    JOIN svMonHoc m ON m.ID_mon = f.ID_mon
    WHERE f.Hoc_ky = pHoc_ky AND f.Nam_hoc = pNam_hoc
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(f.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY f.Hoc_ky, f.Nam_hoc, f.ID_mon, m.Ky_hieu, m.Ten_mon, f.So_tin_chi
    ORDER BY m.Ky_hieu;
END$$
-- ... per course and class
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Load_Lop(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000))
BEGIN
    SELECT f.*, m.Ky_hieu, m.Ten_mon, l.Ten_lop,
           f.So_sv_hoc_lan1 + f.So_sv_hoc_lai + f.So_sv_hoc_nganh2 + f.So_sv_chua_hoc AS Tong_so_sv
    FROM tkbDuBaoLopTinChi f
    JOIN svMonHoc m ON m.ID_mon = f.ID_mon
    LEFT JOIN svLop l ON l.ID_lop = f.ID_lop
    WHERE f.Hoc_ky = pHoc_ky AND f.Nam_hoc = pNam_hoc
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(f.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY m.Ky_hieu, l.Ten_lop;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Insert(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_hoc_lan1 INT, pSo_sv_hoc_lai INT, pSo_sv_hoc_nganh2 INT, pSo_sv_chua_hoc INT, pLy_thuyet INT, pThuc_hanh INT,
    pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    INSERT INTO tkbDuBaoLopTinChi (Hoc_ky, Nam_hoc, ID_mon, So_tin_chi, ID_lop, So_sv_hoc_lan1, So_sv_hoc_lai,
        So_sv_hoc_nganh2, So_sv_chua_hoc, Ly_thuyet, Thuc_hanh, Bai_tap, Bai_tap_lon, He_so)
    VALUES (pHoc_ky, pNam_hoc, pID_mon, pSo_tin_chi, pID_lop, IFNULL(pSo_sv_hoc_lan1, 0), IFNULL(pSo_sv_hoc_lai, 0),
        IFNULL(pSo_sv_hoc_nganh2, 0), IFNULL(pSo_sv_chua_hoc, 0), pLy_thuyet, pThuc_hanh, pBai_tap, pBai_tap_lon, pHe_so);
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Update(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_hoc_lan1 INT, pSo_sv_hoc_lai INT, pSo_sv_hoc_nganh2 INT, pSo_sv_chua_hoc INT, pLy_thuyet INT, pThuc_hanh INT,
    pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    UPDATE tkbDuBaoLopTinChi SET So_sv_hoc_lan1 = IFNULL(pSo_sv_hoc_lan1, 0), So_sv_hoc_lai = IFNULL(pSo_sv_hoc_lai, 0),
        So_sv_hoc_nganh2 = IFNULL(pSo_sv_hoc_nganh2, 0), So_sv_chua_hoc = IFNULL(pSo_sv_chua_hoc, 0), Ly_thuyet = pLy_thuyet,
        Thuc_hanh = pThuc_hanh, Bai_tap = pBai_tap, Bai_tap_lon = pBai_tap_lon, He_so = pHe_so
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Update_HocLan1(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_hoc_lan1 INT, pLy_thuyet INT, pThuc_hanh INT, pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    UPDATE tkbDuBaoLopTinChi SET So_sv_hoc_lan1 = IFNULL(pSo_sv_hoc_lan1, 0), Ly_thuyet = pLy_thuyet, Thuc_hanh = pThuc_hanh,
        Bai_tap = pBai_tap, Bai_tap_lon = pBai_tap_lon, He_so = pHe_so
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Update_ChuaHoc(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_chua_hoc INT, pLy_thuyet INT, pThuc_hanh INT, pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    UPDATE tkbDuBaoLopTinChi SET So_sv_chua_hoc = IFNULL(pSo_sv_chua_hoc, 0), Ly_thuyet = pLy_thuyet, Thuc_hanh = pThuc_hanh,
        Bai_tap = pBai_tap, Bai_tap_lon = pBai_tap_lon, He_so = pHe_so
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Update_HocLai(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_hoc_lai INT, pLy_thuyet INT, pThuc_hanh INT, pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    UPDATE tkbDuBaoLopTinChi SET So_sv_hoc_lai = IFNULL(pSo_sv_hoc_lai, 0), Ly_thuyet = pLy_thuyet, Thuc_hanh = pThuc_hanh,
        Bai_tap = pBai_tap, Bai_tap_lon = pBai_tap_lon, He_so = pHe_so
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Update_HocNganh2(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT,
    pSo_sv_hoc_nganh2 INT, pLy_thuyet INT, pThuc_hanh INT, pBai_tap INT, pBai_tap_lon INT, pHe_so DOUBLE)
BEGIN
    UPDATE tkbDuBaoLopTinChi SET So_sv_hoc_nganh2 = IFNULL(pSo_sv_hoc_nganh2, 0), Ly_thuyet = pLy_thuyet, Thuc_hanh = pThuc_hanh,
        Bai_tap = pBai_tap, Bai_tap_lon = pBai_tap_lon, He_so = pHe_so
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
-- The course's forecast for every class of the term
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_Delete(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE)
BEGIN
    DELETE FROM tkbDuBaoLopTinChi WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi;
END$$
CREATE PROCEDURE sp_tkbDuBaoLopTinChi_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pSo_tin_chi DOUBLE, pID_lop INT)
BEGIN
    SELECT * FROM tkbDuBaoLopTinChi
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon AND So_tin_chi = pSo_tin_chi AND ID_lop = pID_lop;
END$$
DELIMITER ;
