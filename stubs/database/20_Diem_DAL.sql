-- MariaDB stand-in for the product's SQL Server database (not part of the product): Diem_DAL's procedures that
-- 001 does not share (those it shares with 001's DiemMonHoc_DAL and others are in 20_DiemMonHoc.sql etc.):
-- lists of course, component, exam and practical marks of classes / students / credit classes, the
-- summaries by fragment term or by study term, locks, moving a mark record to another term, Excel-import
-- look-ups, graduation checks, component sets, conduct-score bands. Filters given as 0 / '' / NULL
-- select everything; ID_dv (unit) only narrows where a record names one.
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietDiem_ThoiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietDiemSVThoiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_GetKy_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiTotNghiep_Check_MonBatBuoc_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Check_MonBatBuoc_List;
DROP PROCEDURE IF EXISTS sp_svDiem_Excel_GetDiemSinhVien;
DROP PROCEDURE IF EXISTS sp_svDiem_Excel_GetDiemThucHanhSinhVien;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Excel_GetDiemSinhVien;
DROP PROCEDURE IF EXISTS sp_svDiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiem_Load_SinhVienMonHoc;
DROP PROCEDURE IF EXISTS sp_svDiemChuyenKy_Check;
DROP PROCEDURE IF EXISTS sp_svDiemChuyenKy_Update;
DROP PROCEDURE IF EXISTS sp_svDiemLock_Update;
DROP PROCEDURE IF EXISTS sp_svDiemLocked_Update;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenQuyDoi_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepLoaiRenLuyen_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanBangDiem_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanExcel_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanID_diem_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanLock_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThiLock_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanhLock_Update;
DROP PROCEDURE IF EXISTS sp_svDiemTinChiTongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DiemDanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_TheoKyGoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_KhongThanhPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_KhongThanhPhan_TheoKyGoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHopSVThoiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ThucHanh_Load_List;
DROP PROCEDURE IF EXISTS sp_svGetID_DT2;
DROP PROCEDURE IF EXISTS sp_svGetSinhVienInfor;
DROP PROCEDURE IF EXISTS sp_svKhongDuDKDuThiDiemTPTongHop_List;
DROP PROCEDURE IF EXISTS sp_svLoaiChungChi_DSMonChungChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svMucKyLuat_Check_HaLoaiTotNghiep;
DROP PROCEDURE IF EXISTS sp_svPhanLoaiKetQuaHocTap_Lop_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMon_TheoLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonTinChiDiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonTinChiDiem_New_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongTinChiTietDiemThucHanhSinhVien;
DROP PROCEDURE IF EXISTS sp_svTongHopThiLai_Load_List;
DELIMITER $$
-- The courses the classes' students (current and dropped out), or one student, have marks in (of a department / programme /
-- term when given)
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietDiem_ThoiHoc_Load_List(pdsID_lop VARCHAR(8000), pHoc_ky INT,
    pNam_hoc VARCHAR(10), pID_bm INT, pID_sv INT, pID_dv VARCHAR(10), pID_dt VARCHAR(200))
BEGIN
    SELECT d.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm, MAX(ct.So_hoc_trinh) AS So_hoc_trinh, MIN(ct.Ky_thu) AS Ky_thu,
           COUNT(DISTINCT d.ID_sv) AS So_sv
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pID_sv, 0) = 0 OR d.ID_sv = pID_sv) AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
          AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
          AND (IFNULL(pHoc_ky, 0) = 0 OR d.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR d.Nam_hoc = pNam_hoc)
    GROUP BY d.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm
    ORDER BY Ky_thu, m.Ky_hieu;
END$$
-- ... of the classes' dropped-out students only (no longer active in the class)
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietDiemSVThoiHoc_Load_List(pdsID_lop VARCHAR(8000), pHoc_ky INT,
    pNam_hoc VARCHAR(10), pID_bm INT, pID_sv INT, pID_dv VARCHAR(10), pID_dt VARCHAR(200))
BEGIN
    SELECT d.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm, MAX(ct.So_hoc_trinh) AS So_hoc_trinh, MIN(ct.Ky_thu) AS Ky_thu,
           COUNT(DISTINCT d.ID_sv) AS So_sv
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 0
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pID_sv, 0) = 0 OR d.ID_sv = pID_sv) AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
          AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
          AND (IFNULL(pHoc_ky, 0) = 0 OR d.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR d.Nam_hoc = pNam_hoc)
    GROUP BY d.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm
    ORDER BY Ky_thu, m.Ky_hieu;
END$$
-- The terms in which the student has marks, per programme (Nganh2 = the second major's)
CREATE PROCEDURE sp_svDanhSachNganh2_GetKy_List(pID_sv INT)
BEGIN
    SELECT d.Hoc_ky, d.Nam_hoc, d.ID_dt, (n2.ID_sv IS NOT NULL) AS Nganh2, COUNT(*) AS So_mon
    FROM svDiem d
    LEFT JOIN svDanhSachNganh2 n2 ON n2.ID_sv = d.ID_sv AND n2.ID_dt = d.ID_dt
    WHERE d.ID_sv = pID_sv AND d.Hoc_ky IS NOT NULL AND d.Nam_hoc IS NOT NULL
    GROUP BY d.Hoc_ky, d.Nam_hoc, d.ID_dt, n2.ID_sv
    ORDER BY d.Nam_hoc, d.Hoc_ky;
END$$
-- The programme's compulsory courses, other than the graduation and thesis courses, the student has not passed (best course
-- mark below the course's pass mark, 4 when none): they bar the graduation exam / thesis
CREATE PROCEDURE sp_svDanhSachThiTotNghiep_Check_MonBatBuoc_List(pID_SV INT, pID_dt INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ky_thu,
        (SELECT MAX(h.TBCHP) FROM svDiem dd JOIN svDiemHocPhan h ON h.ID_diem = dd.ID_diem WHERE dd.ID_sv = pID_SV
        AND dd.ID_mon = ct.ID_mon) AS TBCHP
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    WHERE ct.ID_dt = pID_dt AND ct.Tu_chon = 0 AND ct.Mon_tot_nghiep = 0 AND ct.Mon_khoa_luan = 0
      AND IFNULL((SELECT MAX(h.TBCHP) FROM svDiem dd JOIN svDiemHocPhan h ON h.ID_diem = dd.ID_diem WHERE dd.ID_sv = pID_SV
          AND dd.ID_mon = ct.ID_mon), -1) < IFNULL(NULLIF(ct.Diem_TBCHP_dat, 0), 4)
    ORDER BY ct.Ky_thu, m.Ky_hieu;
END$$
-- Every compulsory course of the programme the student has not passed: they bar graduation
CREATE PROCEDURE sp_svDanhSachTotNghiep_Check_MonBatBuoc_List(pID_SV INT, pID_dt INT)
BEGIN
    SELECT ct.ID_mon, m.Ky_hieu, m.Ten_mon, ct.So_hoc_trinh, ct.Ky_thu,
        (SELECT MAX(h.TBCHP) FROM svDiem dd JOIN svDiemHocPhan h ON h.ID_diem = dd.ID_diem WHERE dd.ID_sv = pID_SV
        AND dd.ID_mon = ct.ID_mon) AS TBCHP
    FROM svChuongTrinhDaoTaoChiTiet ct
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    WHERE ct.ID_dt = pID_dt AND ct.Tu_chon = 0
      AND IFNULL((SELECT MAX(h.TBCHP) FROM svDiem dd JOIN svDiemHocPhan h ON h.ID_diem = dd.ID_diem WHERE dd.ID_sv = pID_SV
          AND dd.ID_mon = ct.ID_mon), -1) < IFNULL(NULLIF(ct.Diem_TBCHP_dat, 0), 4)
    ORDER BY ct.Ky_thu, m.Ky_hieu;
END$$
-- The student's exam marks in the course (for the Excel import)
CREATE PROCEDURE sp_svDiem_Excel_GetDiemSinhVien(pID_sv INT, pID_mon INT, pID_dv VARCHAR(10))
BEGIN
    SELECT d.ID_diem, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, d.Locked AS Locked_diem, t.ID_diem_thi, t.Lan_thi,
        t.Lan_hoc_thi,
           t.Hoc_ky_thi, t.Nam_hoc_thi, t.Diem_thi, t.Diem_chu, t.TBCMH, t.Ghi_chu, t.Locked
    FROM svDiem d LEFT JOIN svDiemThi t ON t.ID_diem = d.ID_diem
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
    ORDER BY d.ID_diem, t.Lan_hoc_thi, t.Lan_thi;
END$$
-- The student's practical marks in the course
CREATE PROCEDURE sp_svDiem_Excel_GetDiemThucHanhSinhVien(pID_sv INT, pID_mon INT, pID_dv VARCHAR(10))
BEGIN
    SELECT d.ID_diem, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, th.ID_diem_thuc_hanh, th.Lan_thi_thuc_hanh,
        th.Lan_hoc_thuc_hanh,
           th.Hoc_ky_thuc_hanh, th.Nam_hoc_thuc_hanh, th.Diem_thuc_hanh, th.Ghi_chu, th.Locked
    FROM svDiem d LEFT JOIN svDiemThucHanh th ON th.ID_diem = d.ID_diem
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
    ORDER BY d.ID_diem, th.Lan_hoc_thuc_hanh, th.Lan_thi_thuc_hanh;
END$$
-- The student's marks in one component of the course
CREATE PROCEDURE sp_svDiemThanhPhan_Excel_GetDiemSinhVien(pID_sv INT, pID_mon INT, pID_thanh_phan INT, pID_dv VARCHAR(10))
BEGIN
    SELECT d.ID_diem, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, tp.ID_diem_tp, tp.ID_thanh_phan, tp.Lan_kiem_tra,
        tp.Lan_hoc_TP,
           tp.Hoc_ky_TP, tp.Nam_hoc_TP, tp.Diem, tp.Ty_le, tp.Locked_tp
    FROM svDiem d LEFT JOIN svDiemThanhPhan tp ON tp.ID_diem = d.ID_diem AND tp.ID_thanh_phan = pID_thanh_phan
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
    ORDER BY d.ID_diem, tp.Lan_hoc_TP, tp.Lan_kiem_tra;
END$$
-- The course mark records of the classes' / listed students (term, course when given)
CREATE PROCEDURE sp_svDiem_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_dv VARCHAR(10), pdsID_lop VARCHAR(8000),
    pdsID_sv VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT d.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pHoc_ky, 0) = 0 OR d.Hoc_ky = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR d.Nam_hoc = pNam_hoc)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
-- The student's course mark records of the course
CREATE PROCEDURE sp_svDiem_Load_SinhVienMonHoc(pID_sv INT, pID_mon INT)
BEGIN
    SELECT d.*, (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) AS TBCHP
    FROM svDiem d WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon ORDER BY d.ID_diem;
END$$
-- The student's course mark record(s) of the course, before moving it to another term
CREATE PROCEDURE sp_svDiemChuyenKy_Check(pID_mon INT, pID_sv INT, pID_dv VARCHAR(10))
BEGIN
    SELECT d.* FROM svDiem d WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv));
END$$
-- Moves the student's course mark record to another term (and programme when given); returns its ID_diem
CREATE PROCEDURE sp_svDiemChuyenKy_Update(pID_dv VARCHAR(10), pID_sv INT, pID_mon INT, pID_dt INT, pHoc_ky INT,
    pNam_hoc VARCHAR(10))
BEGIN
    UPDATE svDiem d SET d.Hoc_ky = pHoc_ky, d.Nam_hoc = pNam_hoc, d.ID_dt = IFNULL(NULLIF(pID_dt, 0), d.ID_dt),
        d.Ngay_cap_nhat = NOW()
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv));
    SELECT d.ID_diem FROM svDiem d WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv)) ORDER BY d.ID_diem LIMIT 1;
END$$
-- Locks / unlocks the student's exam marks of the course (of one sitting when given)
CREATE PROCEDURE sp_svDiemLock_Update(pID_sv INT, pID_mon INT, pLan_thi INT, pLocked INT)
BEGIN
    UPDATE svDiemThi t JOIN svDiem d ON d.ID_diem = t.ID_diem SET t.Locked = pLocked
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND (IFNULL(pLan_thi, 0) = 0 OR t.Lan_thi = pLan_thi);
END$$
-- Locks / unlocks every course mark record of the course in the programme
CREATE PROCEDURE sp_svDiemLocked_Update(pID_mon INT, pID_dt INT, pLocked INT)
BEGIN
    UPDATE svDiem SET Locked = pLocked WHERE ID_mon = pID_mon AND ID_dt = pID_dt;
END$$
CREATE PROCEDURE sp_svDiemRenLuyenQuyDoi_Load_List()
BEGIN
    SELECT * FROM svDiemRenLuyenQuyDoi ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepLoaiRenLuyen_Load_List()
BEGIN
    SELECT * FROM svXepLoaiRenLuyen ORDER BY Tu_diem DESC;
END$$
-- Component marks: one student's in a course (pID_sv given), or those of the classes' / listed students in the term
CREATE PROCEDURE sp_svDiemThanhPhan_Load_List(pID_sv INT, pID_mon INT, pID_dv VARCHAR(10), pHoc_ky INT, pNam_hoc VARCHAR(10),
    pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000))
BEGIN
    SELECT tp.*, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan,
        v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop
    FROM svDiemThanhPhan tp
    JOIN svDiem d ON d.ID_diem = tp.ID_diem
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND (IFNULL(pID_sv, 0) <> 0 OR v.Active = 1)
    WHERE (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv)) AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
      AND (IFNULL(pID_sv, 0) <> 0 AND d.ID_sv = pID_sv
           OR IFNULL(pID_sv, 0) = 0
               AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
               AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
               AND (IFNULL(pHoc_ky, 0) = 0 OR tp.Hoc_ky_TP = pHoc_ky)
               AND (IFNULL(pNam_hoc, '') = '' OR tp.Nam_hoc_TP = pNam_hoc))
    GROUP BY tp.ID_diem_tp
    ORDER BY v.Ten_lop, v.HoTenOrder, d.ID_mon, pm.STT, tp.Lan_hoc_TP, tp.Lan_kiem_tra;
END$$
-- Exam marks: one student's in a course (pID_sv given), or those of the classes' / listed students in the term
CREATE PROCEDURE sp_svDiemThi_Load_List(pID_sv INT, pID_mon INT, pID_dv VARCHAR(10), pHoc_ky INT, pNam_hoc VARCHAR(10),
    pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000))
BEGIN
    SELECT t.*, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop,
        v.Ten_lop
    FROM svDiemThi t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND (IFNULL(pID_sv, 0) <> 0 OR v.Active = 1)
    WHERE (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv)) AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
      AND (IFNULL(pID_sv, 0) <> 0 AND d.ID_sv = pID_sv
           OR IFNULL(pID_sv, 0) = 0
               AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
               AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
               AND (IFNULL(pHoc_ky, 0) = 0 OR t.Hoc_ky_thi = pHoc_ky)
               AND (IFNULL(pNam_hoc, '') = '' OR t.Nam_hoc_thi = pNam_hoc))
    GROUP BY t.ID_diem_thi
    ORDER BY v.Ten_lop, v.HoTenOrder, d.ID_mon, t.Lan_hoc_thi, t.Lan_thi;
END$$
-- Removes a component from the student's mark sheet for the term: every test and study of it
CREATE PROCEDURE sp_svDiemThanhPhanBangDiem_Delete(pID_diem INT, pID_thanh_phan INT, pHoc_ky_TP INT, pNam_hoc_TP VARCHAR(10),
    pUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemThanhPhan WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP
      AND Nam_hoc_TP = pNam_hoc_TP;
END$$
CREATE PROCEDURE sp_svDiemThanhPhanExcel_Load_List(pID_diem INT)
BEGIN
    SELECT tp.*, pm.STT, pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan
    FROM svDiemThanhPhan tp LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    WHERE tp.ID_diem = pID_diem ORDER BY pm.STT, tp.Lan_hoc_TP, tp.Lan_kiem_tra;
END$$
CREATE PROCEDURE sp_svDiemThanhPhanID_diem_CheckExist(pID_diem INT)
BEGIN
    SELECT * FROM svDiemThanhPhan WHERE ID_diem = pID_diem;
END$$
CREATE PROCEDURE sp_svDiemThanhPhanLock_Update(pID_diem INT, pLocked INT, pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    UPDATE svDiemThanhPhan SET Locked_tp = pLocked
    WHERE ID_diem = pID_diem AND (IFNULL(pHoc_ky, 0) = 0 OR Hoc_ky_TP = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR Nam_hoc_TP = pNam_hoc);
END$$
-- Locks / unlocks an exam sitting's mark (of the term when given)
CREATE PROCEDURE sp_svDiemThiLock_Update(pID_diem INT, pLan_thi INT, pLocked INT, pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    UPDATE svDiemThi SET Locked = pLocked
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND (IFNULL(pHoc_ky, 0) = 0 OR Hoc_ky_thi = pHoc_ky)
      AND (IFNULL(pNam_hoc, '') = '' OR Nam_hoc_thi = pNam_hoc);
END$$
CREATE PROCEDURE sp_svDiemThucHanhLock_Update(pID_diem INT, pLan_thi_thuc_hanh INT, pLocked INT)
BEGIN
    UPDATE svDiemThucHanh SET Locked = pLocked WHERE ID_diem = pID_diem AND Lan_thi_thuc_hanh = pLan_thi_thuc_hanh;
END$$
-- Every mark of the course's students registered in the credit class (or in any class of the offered course) this term
CREATE PROCEDURE sp_svDiemTinChiTongHop_Load_List(pID_dv VARCHAR(10), pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop_tc INT,
    pID_mon_tc INT, pID_mon INT)
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, ltc.ID_lop_tc, ltc.Ten_lop_tc
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN svDanhSachLopTinChi dk ON dk.ID_sv = t.ID_sv AND dk.Rut_bot = 0
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc AND mtc.ID_mon = t.ID_mon
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    WHERE t.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
      AND (IFNULL(pID_lop_tc, 0) = 0 OR ltc.ID_lop_tc = pID_lop_tc)
          AND (IFNULL(pID_mon_tc, 0) = 0 OR ltc.ID_mon_tc = pID_mon_tc)
    GROUP BY t.ID_diem, t.ID_diem_kt, t.ID_diem_hp, t.ID_diem_danh, t.ID_diem_tp, t.ID_diem_thi, t.ID_diem_thuc_hanh
    ORDER BY ltc.Ten_lop_tc, v.HoTenOrder, t.ID_diem;
END$$
-- The term's attendance records
CREATE PROCEDURE sp_svDiemTongHop_DiemDanh_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT dd.*, d.ID_sv, d.ID_mon, d.ID_dt, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu,
        m.Ten_mon
    FROM svDiemDanh dd
    JOIN svDiem d ON d.ID_diem = dd.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE dd.Hoc_ky_dd = pHoc_ky AND dd.Nam_hoc_dd = pNam_hoc
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
-- Every mark (each fragment a row, vsvDiemTongHop) of the classes' / listed students: the term of the fragment
CREATE PROCEDURE sp_svDiemTongHop_Load_List(pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000), pHoc_ky INT,
    pID_dt VARCHAR(200), pID_dv VARCHAR(10), pID_mon INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR COALESCE(t.Hoc_ky_TP, t.Hoc_ky_thi, t.Hoc_ky_hp, t.Hoc_ky_dd, t.Hoc_ky_thuc_hanh,
        t.Hoc_ky_kt, t.Hoc_ky) = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR COALESCE(t.Nam_hoc_TP, t.Nam_hoc_thi, t.Nam_hoc_hp, t.Nam_hoc_dd,
        t.Nam_hoc_thuc_hanh, t.Nam_hoc_kt, t.Nam_hoc) = pNam_hoc)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, t.ID_diem;
END$$
-- ... the term the course was studied in
CREATE PROCEDURE sp_svDiemTongHop_TheoKyGoc_Load_List(pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000), pHoc_ky INT,
    pID_dt VARCHAR(200), pID_dv VARCHAR(10), pID_mon INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR d.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR d.Nam_hoc = pNam_hoc)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, t.ID_diem;
END$$
-- ... without the component marks
CREATE PROCEDURE sp_svDiemTongHop_KhongThanhPhan_Load_List(pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000), pHoc_ky INT,
    pID_dt VARCHAR(200), pID_dv VARCHAR(10), pID_mon INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR COALESCE(t.Hoc_ky_TP, t.Hoc_ky_thi, t.Hoc_ky_hp, t.Hoc_ky_dd, t.Hoc_ky_thuc_hanh,
        t.Hoc_ky_kt, t.Hoc_ky) = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR COALESCE(t.Nam_hoc_TP, t.Nam_hoc_thi, t.Nam_hoc_hp, t.Nam_hoc_dd,
        t.Nam_hoc_thuc_hanh, t.Nam_hoc_kt, t.Nam_hoc) = pNam_hoc) AND t.ID_diem_tp IS NULL
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, t.ID_diem;
END$$
-- ... without the component marks, by the term the course was studied in
CREATE PROCEDURE sp_svDiemTongHop_KhongThanhPhan_TheoKyGoc_Load_List(pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000),
    pHoc_ky INT, pID_dt VARCHAR(200), pID_dv VARCHAR(10), pID_mon INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR d.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR d.Nam_hoc = pNam_hoc)
        AND t.ID_diem_tp IS NULL
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, t.ID_diem;
END$$
-- ... of the classes' dropped-out students
CREATE PROCEDURE sp_svDiemTongHopSVThoiHoc_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_dv VARCHAR(10),
    pdsID_lop VARCHAR(8000), pdsID_sv VARCHAR(8000), pID_mon INT, pID_dt VARCHAR(200))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 0
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pdsID_sv, '') = '' OR FIND_IN_SET(v.ID_sv, REPLACE(pdsID_sv, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR COALESCE(t.Hoc_ky_TP, t.Hoc_ky_thi, t.Hoc_ky_hp, t.Hoc_ky_dd, t.Hoc_ky_thuc_hanh,
        t.Hoc_ky_kt, t.Hoc_ky) = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR COALESCE(t.Nam_hoc_TP, t.Nam_hoc_thi, t.Nam_hoc_hp, t.Nam_hoc_dd,
        t.Nam_hoc_thuc_hanh, t.Nam_hoc_kt, t.Nam_hoc) = pNam_hoc)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, t.ID_diem;
END$$
-- The practical marks of the classes' students
CREATE PROCEDURE sp_svDiemTongHop_ThucHanh_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_dv VARCHAR(10),
    pdsID_lop VARCHAR(8000), pID_mon INT, pID_dt VARCHAR(200))
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon
    FROM vsvDiemTongHop t
    JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE t.ID_diem_thuc_hanh IS NOT NULL
        AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
        AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
        AND (IFNULL(pID_dt, '') IN ('', '0') OR FIND_IN_SET(d.ID_dt, REPLACE(pID_dt, ' ', '')) > 0)
        AND (IFNULL(pHoc_ky, 0) = 0 OR t.Hoc_ky_thuc_hanh = pHoc_ky)
        AND (IFNULL(pNam_hoc, '') = '' OR t.Nam_hoc_thuc_hanh = pNam_hoc)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
-- The student's second-major programme that contains the course
CREATE PROCEDURE sp_svGetID_DT2(pMa_sv VARCHAR(20), pID_mon INT)
BEGIN
    SELECT n2.ID_dt FROM svDanhSachNganh2 n2
    JOIN svHoSoSinhVien hs ON hs.ID_sv = n2.ID_sv
    JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = n2.ID_dt AND ct.ID_mon = pID_mon
    WHERE hs.Ma_sv = pMa_sv AND n2.Ngung_hoc = 0 AND n2.Thoi_hoc = 0;
END$$
-- The student of the code (for the Excel import), with whether the course is in the class's programme
CREATE PROCEDURE sp_svGetSinhVienInfor(pMa_sv VARCHAR(20), pID_mon INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.Ngay_sinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_he, v.ID_khoa, v.Khoa_hoc,
           (SELECT COUNT(*) FROM svChuongTrinhDaoTaoChiTiet ct WHERE ct.ID_dt = v.ID_dt
               AND ct.ID_mon = pID_mon) > 0 AS Co_trong_CTDT
    FROM vsvSinhVienLop v WHERE v.Ma_sv = pMa_sv
    ORDER BY v.Active DESC LIMIT 1;
END$$
-- Students whose weighted component average of the term is below 4: not qualified to sit the exam
CREATE PROCEDURE sp_svKhongDuDKDuThiDiemTPTongHop_List(pID_dv VARCHAR(10), pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT)
BEGIN
    SELECT d.ID_diem, d.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, d.ID_mon, m.Ky_hieu,
        m.Ten_mon,
           ROUND(SUM(tp.Diem * tp.Ty_le) / NULLIF(SUM(tp.Ty_le), 0), 2) AS Diem_TBTP
    FROM svDiem d
    JOIN svDiemThanhPhan tp ON tp.ID_diem = d.ID_diem AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv)) AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
    GROUP BY d.ID_diem, d.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, d.ID_mon, m.Ky_hieu,
        m.Ten_mon
    HAVING Diem_TBTP < 4
    ORDER BY m.Ky_hieu, v.Ten_lop, v.HoTenOrder;
END$$
-- The certificate's courses (those in the programme(s) when given)
CREATE PROCEDURE sp_svLoaiChungChi_DSMonChungChi_Load_List(pID_dt VARCHAR(200), pID_chung_chi INT)
BEGIN
    SELECT c.ID_chung_chi, c.ID_mon, m.Ky_hieu, m.Ten_mon, c.Tu_chon, c.Nhom_tu_chon, MAX(ct.So_hoc_trinh) AS So_hoc_trinh
    FROM svChungChiHocPhan c
    JOIN svMonHoc m ON m.ID_mon = c.ID_mon
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_mon = c.ID_mon
        AND FIND_IN_SET(ct.ID_dt, REPLACE(IFNULL(pID_dt, ''), ' ', '')) > 0
    WHERE c.ID_chung_chi = pID_chung_chi AND (IFNULL(pID_dt, '') IN ('', '0') OR ct.ID_mon IS NOT NULL)
    GROUP BY c.ID_chung_chi, c.ID_mon, m.Ky_hieu, m.Ten_mon, c.Tu_chon, c.Nhom_tu_chon
    ORDER BY c.Nhom_tu_chon, m.Ky_hieu;
END$$
-- The student's disciplinary measures at or above the level that lowers the graduation ranking
CREATE PROCEDURE sp_svMucKyLuat_Check_HaLoaiTotNghiep(pID_sv INT, pMuc_xu_ly INT)
BEGIN
    SELECT * FROM svKyLuat WHERE ID_sv = pID_sv AND Muc_xu_ly >= pMuc_xu_ly;
END$$
-- Per class and ranking band (of its training system): how many students' whole-course 4-point average falls in it
CREATE PROCEDURE sp_svPhanLoaiKetQuaHocTap_Lop_List(pID_lops VARCHAR(8000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, xl.ID_xep_loai, xl.Xep_loai, COUNT(tk.ID_sv) AS So_sv
    FROM svLop l
    JOIN svXepLoaiHocTap xl ON IFNULL(xl.ID_he, l.ID_he) = l.ID_he
    LEFT JOIN svDanhSach ds ON ds.ID_lop = l.ID_lop AND ds.Active = 1
    LEFT JOIN svDiemToanKhoa tk ON tk.ID_sv = ds.ID_sv AND tk.ID_dt = l.ID_dt AND tk.TBCHT4 >= xl.Tu_diem
        AND tk.TBCHT4 < xl.Den_diem + 0.0001
    WHERE FIND_IN_SET(l.ID_lop, REPLACE(IFNULL(pID_lops, ''), ' ', '')) > 0
    GROUP BY l.ID_lop, l.Ten_lop, xl.ID_xep_loai, xl.Xep_loai, xl.Tu_diem
    ORDER BY l.Ten_lop, xl.Tu_diem DESC;
END$$
-- The components the classes' students have marks in
CREATE PROCEDURE sp_svThanhPhanMon_TheoLop_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT DISTINCT pm.* FROM svThanhPhanMon pm
    JOIN svDiemThanhPhan tp ON tp.ID_thanh_phan = pm.ID_thanh_phan
    JOIN svDiem d ON d.ID_diem = tp.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    WHERE FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY pm.STT, pm.ID_thanh_phan;
END$$
-- The components of the training systems the course's marks of the classes' students use this term (Co_diem), and the
-- default ones
CREATE PROCEDURE sp_svThanhPhanMonDiem_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lops VARCHAR(8000), pID_mon INT,
    pID_dv VARCHAR(10), pdsID_he VARCHAR(200))
BEGIN
    SELECT pm.*, EXISTS (SELECT 1 FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem JOIN svDanhSach x ON x.ID_sv = d.ID_sv
                  WHERE tp.ID_thanh_phan = pm.ID_thanh_phan AND d.ID_mon = pID_mon AND tp.Hoc_ky_TP = pHoc_ky
                      AND tp.Nam_hoc_TP = pNam_hoc
                      AND FIND_IN_SET(x.ID_lop, REPLACE(IFNULL(pID_lops, ''), ' ', '')) > 0) AS Co_diem
    FROM svThanhPhanMon pm
    WHERE (IFNULL(pm.ID_he, 0) = 0 OR FIND_IN_SET(pm.ID_he, REPLACE(IFNULL(pdsID_he, ''), ' ', '')) > 0)
    HAVING Co_diem = 1 OR pm.Chon_mac_dinh = 1
    ORDER BY pm.STT, pm.ID_thanh_phan;
END$$
-- ... of the credit class's (or offered course's) students
CREATE PROCEDURE sp_svThanhPhanMonTinChiDiem_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop_tc INT,
    pID_mon_tc VARCHAR(200), pID_dv VARCHAR(10), pdsID_he VARCHAR(200))
BEGIN
    SELECT pm.*, EXISTS (SELECT 1 FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem JOIN svDanhSachLopTinChi dk ON dk.ID_sv = d.ID_sv JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc AND mtc.ID_mon = d.ID_mon
                  WHERE tp.ID_thanh_phan = pm.ID_thanh_phan AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc
                      AND FIND_IN_SET(ltc.ID_mon_tc, REPLACE(IFNULL(pID_mon_tc, ''), ' ', '')) > 0
                      AND (IFNULL(pID_lop_tc, 0) = 0 OR ltc.ID_lop_tc = pID_lop_tc)) AS Co_diem
    FROM svThanhPhanMon pm
    WHERE (IFNULL(pm.ID_he, 0) = 0 OR FIND_IN_SET(pm.ID_he, REPLACE(IFNULL(pdsID_he, ''), ' ', '')) > 0)
    HAVING Co_diem = 1 OR pm.Chon_mac_dinh = 1
    ORDER BY pm.STT, pm.ID_thanh_phan;
END$$
-- ... of the students of several credit classes (comma-separated IDs)
CREATE PROCEDURE sp_svThanhPhanMonTinChiDiem_New_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop_tc VARCHAR(8000),
    pID_mon_tc VARCHAR(200), pID_dv VARCHAR(10), pdsID_he VARCHAR(200))
BEGIN
    SELECT pm.*, EXISTS (SELECT 1 FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem JOIN svDanhSachLopTinChi dk ON dk.ID_sv = d.ID_sv JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc AND mtc.ID_mon = d.ID_mon
                  WHERE tp.ID_thanh_phan = pm.ID_thanh_phan AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc
                      AND FIND_IN_SET(ltc.ID_mon_tc, REPLACE(IFNULL(pID_mon_tc, ''), ' ', '')) > 0
                      AND (IFNULL(pID_lop_tc, '') IN ('', '0') OR FIND_IN_SET(ltc.ID_lop_tc, REPLACE(pID_lop_tc, ' ',
                      '')) > 0)) AS Co_diem
    FROM svThanhPhanMon pm
    WHERE (IFNULL(pm.ID_he, 0) = 0 OR FIND_IN_SET(pm.ID_he, REPLACE(IFNULL(pdsID_he, ''), ' ', '')) > 0)
    HAVING Co_diem = 1 OR pm.Chon_mac_dinh = 1
    ORDER BY pm.STT, pm.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThongTinChiTietDiemThucHanhSinhVien(pID_diem INT)
BEGIN
    SELECT * FROM svDiemThucHanh WHERE ID_diem = pID_diem ORDER BY Lan_hoc_thuc_hanh, Lan_thi_thuc_hanh;
END$$
-- The classes' students who failed a course's first sitting this term (exam or course mark below 4) and have no resit mark
-- yet
CREATE PROCEDURE sp_svTongHopThiLai_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_dv VARCHAR(10), pdsID_lop VARCHAR(8000))
BEGIN
    SELECT d.ID_diem, d.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, d.ID_mon, m.Ky_hieu,
        m.Ten_mon, t.Diem_thi AS Diem_thi_lan1,
           (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) AS TBCHP
    FROM svDiem d
    JOIN svDiemThi t ON t.ID_diem = d.ID_diem AND t.Lan_thi = 1 AND t.Hoc_ky_thi = pHoc_ky AND t.Nam_hoc_thi = pNam_hoc
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
        AND (IFNULL(pID_dv, '') = '' OR IFNULL(d.ID_dv, '') IN ('', pID_dv))
      AND (t.Diem_thi < 4 OR (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) < 4)
      AND NOT EXISTS (SELECT 1 FROM svDiemThi t2 WHERE t2.ID_diem = d.ID_diem AND t2.Lan_thi > 1 AND t2.Diem_thi IS NOT NULL)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
DELIMITER ;
