-- MariaDB stand-in for the product's SQL Server database (not part of the product): DiemLog_DAL's
-- procedures (who added, changed or deleted which exam and component marks: added = the marks as they
-- stand (UserName, Ngay_cap_nhat), changed = svDiemThiSua / svDiemThanhPhanSua kept by the update triggers
-- below, deleted = svDiemThiXoa / svDiemThanhPhanXoa kept by the delete triggers of 20_DiemSinhVienDAL.sql;
-- filtered by course (0 = all), classes (comma-separated IDs, '' = all) and student code ('' = all); and
-- the marks of a cohort or of a second-major programme for the SYNEVEL export: the component columns, the
-- courses and every mark in detail).
DROP TRIGGER IF EXISTS trg_svDiemThi_Sua;
DROP TRIGGER IF EXISTS trg_svDiemThanhPhan_Sua;
DROP PROCEDURE IF EXISTS sp_svDiemThiThem_Log;
DROP PROCEDURE IF EXISTS sp_svDiemThiSua_Log;
DROP PROCEDURE IF EXISTS sp_svDiemThiXoa_Log;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanThem_Log;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanSua_Log;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanXoa_Log;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem_Nganh2;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_MonHoc;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_MonHoc_Nganh2;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet;
DROP PROCEDURE IF EXISTS sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet_Nganh2;
DELIMITER $$
CREATE TRIGGER trg_svDiemThi_Sua AFTER UPDATE ON svDiemThi FOR EACH ROW
    IF NOT (OLD.Diem_thi <=> NEW.Diem_thi) THEN
        INSERT INTO svDiemThiSua (ID_diem_thi, ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, Diem_thi_cu,
            Diem_thi_moi, UserName, Ngay_sua)
        VALUES (NEW.ID_diem_thi, NEW.ID_diem, NEW.Lan_thi, NEW.Lan_hoc_thi, NEW.Hoc_ky_thi, NEW.Nam_hoc_thi, OLD.Diem_thi,
            NEW.Diem_thi, NEW.UserName, NOW());
    END IF$$
CREATE TRIGGER trg_svDiemThanhPhan_Sua AFTER UPDATE ON svDiemThanhPhan FOR EACH ROW
    IF NOT (OLD.Diem <=> NEW.Diem) THEN
        INSERT INTO svDiemThanhPhanSua (ID_diem_tp, ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP,
            Diem_cu, Diem_moi, UserName, Ngay_sua)
        VALUES (NEW.ID_diem_tp, NEW.ID_diem, NEW.ID_thanh_phan, NEW.Lan_kiem_tra, NEW.Lan_hoc_TP, NEW.Hoc_ky_TP,
            NEW.Nam_hoc_TP, OLD.Diem, NEW.Diem, NEW.UserName, NOW());
    END IF$$
-- Exam marks entered
CREATE PROCEDURE sp_svDiemThiThem_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, t.ID_diem, t.Lan_thi,
        t.Lan_hoc_thi, t.Hoc_ky_thi, t.Nam_hoc_thi, t.Diem_thi, t.UserName, t.Ngay_cap_nhat
    FROM svDiemThi t JOIN svDiem d ON d.ID_diem = t.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY t.Ngay_cap_nhat DESC, v.Ma_sv;
END$$
-- Exam marks changed: the mark before and after
CREATE PROCEDURE sp_svDiemThiSua_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, s.ID_diem, s.Lan_thi,
        s.Lan_hoc_thi, s.Hoc_ky_thi, s.Nam_hoc_thi, s.Diem_thi_cu, s.Diem_thi_moi, s.UserName, s.Ngay_sua
    FROM svDiemThiSua s JOIN svDiem d ON d.ID_diem = s.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY s.Ngay_sua DESC, v.Ma_sv;
END$$
-- Exam marks deleted (the course mark record may be gone too)
CREATE PROCEDURE sp_svDiemThiXoa_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, x.ID_diem, x.Lan_thi,
        x.Lan_hoc_thi, x.Hoc_ky_thi, x.Nam_hoc_thi, x.Diem_thi, x.Ghi_chu, x.UserName, x.Ngay_xoa
    FROM svDiemThiXoa x
    JOIN (SELECT ID_diem, ID_sv, ID_mon FROM svDiem UNION SELECT ID_diem, ID_sv,
        ID_mon FROM svDiemXoa) d ON d.ID_diem = x.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY x.Ngay_xoa DESC, v.Ma_sv;
END$$
-- Component marks entered
CREATE PROCEDURE sp_svDiemThanhPhanThem_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, tp.ID_diem, tp.ID_thanh_phan,
        pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan, tp.Lan_kiem_tra, tp.Lan_hoc_TP,
           tp.Hoc_ky_TP, tp.Nam_hoc_TP, tp.Diem, tp.UserName, tp.Ngay_cap_nhat
    FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY tp.Ngay_cap_nhat DESC, v.Ma_sv;
END$$
-- Component marks changed: the mark before and after
CREATE PROCEDURE sp_svDiemThanhPhanSua_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, s.ID_diem, s.ID_thanh_phan,
        pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan, s.Lan_kiem_tra, s.Lan_hoc_TP,
           s.Hoc_ky_TP, s.Nam_hoc_TP, s.Diem_cu, s.Diem_moi, s.UserName, s.Ngay_sua
    FROM svDiemThanhPhanSua s JOIN svDiem d ON d.ID_diem = s.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = s.ID_thanh_phan
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY s.Ngay_sua DESC, v.Ma_sv;
END$$
-- Component marks deleted
CREATE PROCEDURE sp_svDiemThanhPhanXoa_Log(pID_mon INT, pdsID_lop VARCHAR(8000), pMa_sv VARCHAR(20))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, x.ID_diem, x.ID_thanh_phan,
        pm.Ky_hieu AS Ky_hieu_thanh_phan, pm.Ten_thanh_phan, x.Lan_kiem_tra, x.Lan_hoc_TP,
           x.Hoc_ky_TP, x.Nam_hoc_TP, x.Diem, x.UserName, x.Ngay_xoa
    FROM svDiemThanhPhanXoa x
    JOIN (SELECT ID_diem, ID_sv, ID_mon FROM svDiem UNION SELECT ID_diem, ID_sv,
        ID_mon FROM svDiemXoa) d ON d.ID_diem = x.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = x.ID_thanh_phan
    WHERE (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon) AND (IFNULL(pMa_sv, '') = '' OR v.Ma_sv = pMa_sv)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY x.Ngay_xoa DESC, v.Ma_sv;
END$$
-- The component columns of the marks of the cohort's students
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem(pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT DISTINCT pm.ID_thanh_phan, pm.STT, pm.Ky_hieu, pm.Ten_thanh_phan, pm.Ty_le
    FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    WHERE (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
          AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR v.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY pm.STT, pm.Ky_hieu;
END$$
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem_Nganh2(pID_dt INT)
BEGIN
    SELECT DISTINCT pm.ID_thanh_phan, pm.STT, pm.Ky_hieu, pm.Ten_thanh_phan, pm.Ty_le
    FROM svDiemThanhPhan tp JOIN svDiem d ON d.ID_diem = tp.ID_diem AND d.ID_dt = pID_dt
    JOIN svDanhSachNganh2 n2 ON n2.ID_sv = d.ID_sv AND n2.ID_dt = pID_dt
    JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    ORDER BY pm.STT, pm.Ky_hieu;
END$$
-- The courses the cohort's students have marks in
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_MonHoc(pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon, MAX(ct.So_hoc_trinh) AS So_hoc_trinh, MIN(ct.Ky_thu) AS Ky_thu,
        COUNT(DISTINCT d.ID_sv) AS So_sv
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
          AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR v.ID_chuyen_nganh = pID_chuyen_nganh)
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY Ky_thu, m.Ky_hieu;
END$$
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_MonHoc_Nganh2(pID_dt INT)
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon, MAX(ct.So_hoc_trinh) AS So_hoc_trinh, MIN(ct.Ky_thu) AS Ky_thu,
        COUNT(DISTINCT d.ID_sv) AS So_sv
    FROM svDiem d
    JOIN svDanhSachNganh2 n2 ON n2.ID_sv = d.ID_sv AND n2.ID_dt = pID_dt
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE d.ID_dt = pID_dt
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY Ky_thu, m.Ky_hieu;
END$$
-- Every mark of the cohort's students: one row per course mark and component mark, with the first
-- and second exam marks and the best course mark
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet(pID_he INT, pID_khoa INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT d.ID_diem, v.ID_sv, v.Ma_sv, v.Ho_ten, v.Ngay_sinh, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, d.Hoc_ky,
        d.Nam_hoc,
           tp.ID_thanh_phan, pm.Ky_hieu AS Ky_hieu_thanh_phan, tp.Lan_hoc_TP, tp.Lan_kiem_tra, tp.Diem,
           (SELECT t.Diem_thi FROM svDiemThi t WHERE t.ID_diem = d.ID_diem ORDER BY t.Lan_hoc_thi,
               t.Lan_thi LIMIT 1) AS Diem_thi_lan1,
           (SELECT t.Diem_thi FROM svDiemThi t WHERE t.ID_diem = d.ID_diem
               AND t.Lan_thi = 2 ORDER BY t.Lan_hoc_thi LIMIT 1) AS Diem_thi_lan2,
           (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) AS TBCHP
    FROM svDiem d
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svDiemThanhPhan tp ON tp.ID_diem = d.ID_diem
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    WHERE (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
          AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR v.ID_chuyen_nganh = pID_chuyen_nganh)
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, pm.STT;
END$$
CREATE PROCEDURE sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet_Nganh2(pID_dt INT)
BEGIN
    SELECT d.ID_diem, v.ID_sv, v.Ma_sv, v.Ho_ten, v.Ngay_sinh, v.Ten_lop, m.ID_mon, m.Ky_hieu, m.Ten_mon, d.Hoc_ky,
        d.Nam_hoc,
           tp.ID_thanh_phan, pm.Ky_hieu AS Ky_hieu_thanh_phan, tp.Lan_hoc_TP, tp.Lan_kiem_tra, tp.Diem,
           (SELECT t.Diem_thi FROM svDiemThi t WHERE t.ID_diem = d.ID_diem ORDER BY t.Lan_hoc_thi,
               t.Lan_thi LIMIT 1) AS Diem_thi_lan1,
           (SELECT t.Diem_thi FROM svDiemThi t WHERE t.ID_diem = d.ID_diem
               AND t.Lan_thi = 2 ORDER BY t.Lan_hoc_thi LIMIT 1) AS Diem_thi_lan2,
           (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) AS TBCHP
    FROM svDiem d
    JOIN svDanhSachNganh2 n2 ON n2.ID_sv = d.ID_sv AND n2.ID_dt = pID_dt
    JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svDiemThanhPhan tp ON tp.ID_diem = d.ID_diem
    LEFT JOIN svThanhPhanMon pm ON pm.ID_thanh_phan = tp.ID_thanh_phan
    WHERE d.ID_dt = pID_dt
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu, pm.STT;
END$$
DELIMITER ;
