-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DiemMonHoc_DAL (001): a course's marks for a class (component, attendance, exam, practical,
-- not-eligible and course-grade rows), the class lists they are entered for, and the retake lists.

-- The "flat mark set": one row per mark fragment of a svDiem (its attendance, component, exam,
-- practical, not-eligible and course-grade rows), each with that fragment's columns and NULL in the
-- others; an exam row also carries the course grade of its sitting. A svDiem without fragments gets one
-- row of NULLs (LEFT JOIN in the procedures below).
CREATE OR REPLACE VIEW vsvDiemManh AS
SELECT ID_diem, ID_diem_kt, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt, Khong_thi_lan1, Ly_do_kt, Ky_hieu_khong_thi, Ghi_chu_kt, Duyet,
       NULL AS ID_diem_hp, NULL AS Lan_thi_hp, NULL AS Lan_hoc_hp, NULL AS Hoc_ky_hp, NULL AS Nam_hoc_hp, NULL AS TBCHP,
       NULL AS Diem_chu, NULL AS Diem_so, NULL AS ID_diem_goc, NULL AS Cong_thuc_tinh_diem, NULL AS Du_lieu_tinh_diem, NULL AS Ghi_chu_hp,
       NULL AS ID_diem_danh, NULL AS Lan_hoc_dd, NULL AS Hoc_ky_dd, NULL AS Nam_hoc_dd, NULL AS So_tiet_nghi, NULL AS So_tiet_nghi_TH,
       NULL AS Thieu_bai_thuc_hanh, NULL AS Khong_thi_lan, NULL AS Ghi_chu_dd, NULL AS Locked_dd,
       NULL AS ID_diem_tp, NULL AS ID_thanh_phan, NULL AS Ty_le, NULL AS Diem, NULL AS Ly_do, NULL AS Locked_tp, NULL AS Lan_kiem_tra,
       NULL AS Lan_hoc_TP, NULL AS Hoc_ky_TP, NULL AS Nam_hoc_TP, NULL AS Nhom_thanh_phan, NULL AS Ty_le_nhom,
       NULL AS ID_diem_thi, NULL AS Lan_thi, NULL AS Diem_thi, NULL AS TBCMH, NULL AS Ghi_chu, NULL AS Ghi_chu_khac, NULL AS Locked_thi,
       NULL AS Lan_hoc_thi, NULL AS Hoc_ky_thi, NULL AS Nam_hoc_thi,
       NULL AS ID_diem_thuc_hanh, NULL AS Lan_thi_thuc_hanh, NULL AS Diem_thuc_hanh, NULL AS Locked_thuc_hanh,
       NULL AS Lan_hoc_thuc_hanh, NULL AS Hoc_ky_thuc_hanh, NULL AS Nam_hoc_thuc_hanh
FROM svDiemKhongThi
UNION ALL
SELECT ID_diem, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       ID_diem_hp, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, ID_diem_goc, Cong_thuc_tinh_diem, Du_lieu_tinh_diem, Ghi_chu_hp,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL
FROM svDiemHocPhan
UNION ALL
SELECT ID_diem, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       ID_diem_danh, Lan_hoc_dd, Hoc_ky_dd, Nam_hoc_dd, So_tiet_nghi, So_tiet_nghi_TH, Thieu_bai_thuc_hanh, Khong_thi_lan, Ghi_chu, Locked_dd,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL
FROM svDiemDanh
UNION ALL
SELECT ID_diem, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       ID_diem_tp, ID_thanh_phan, Ty_le, Diem, Ly_do, Locked_tp, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, Nhom_thanh_phan, Ty_le_nhom,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL
FROM svDiemThanhPhan
UNION ALL
SELECT t.ID_diem, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, hp.TBCHP, IFNULL(hp.Diem_chu, t.Diem_chu), hp.Diem_so, NULL, NULL, NULL, hp.Ghi_chu_hp,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       t.ID_diem_thi, t.Lan_thi, t.Diem_thi, t.TBCMH, t.Ghi_chu, t.Ghi_chu_khac, t.Locked, t.Lan_hoc_thi, t.Hoc_ky_thi, t.Nam_hoc_thi,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL
FROM svDiemThi t
LEFT JOIN svDiemHocPhan hp ON hp.ID_diem = t.ID_diem AND hp.Lan_thi_hp = t.Lan_thi AND hp.Lan_hoc_hp = t.Lan_hoc_thi
UNION ALL
SELECT ID_diem, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
       NULL, NULL, NULL, NULL, Ghi_chu, NULL, NULL, NULL, NULL, NULL,
       ID_diem_thuc_hanh, Lan_thi_thuc_hanh, Diem_thuc_hanh, Locked, Lan_hoc_thuc_hanh, Hoc_ky_thuc_hanh, Nam_hoc_thuc_hanh
FROM svDiemThucHanh;

-- svDiem with its course attributes from the programme detail, joined to its fragments; every row of a
-- mark carries its attendance and not-eligible rows (of its latest study)
CREATE OR REPLACE VIEW vsvDiemTongHop AS
SELECT d.ID_diem, d.ID_dv, d.ID_sv, d.ID_mon, d.ID_dt, d.Hoc_ky, d.Nam_hoc, d.Diem_thuong_mon, d.Locked AS Locked_diem,
       ct.Mon_thuc_hanh, ct.Mon_ly_thuyet_thuc_hanh, ct.Tong_so_tiet AS So_tiet, ct.Ly_thuyet, ct.Thuc_hanh,
       ct.So_hoc_trinh, ct.So_hoc_trinh_thuc_hanh,
       kt.ID_diem_kt, kt.Lan_hoc_kt, kt.Hoc_ky_kt, kt.Nam_hoc_kt, kt.Khong_thi_lan1, kt.Ly_do_kt, kt.Ky_hieu_khong_thi, kt.Ghi_chu_kt, kt.Duyet,
       f.ID_diem_hp, f.Lan_thi_hp, f.Lan_hoc_hp, f.Hoc_ky_hp, f.Nam_hoc_hp, f.TBCHP, f.Diem_chu, f.Diem_so, f.ID_diem_goc,
       f.Cong_thuc_tinh_diem, f.Du_lieu_tinh_diem, f.Ghi_chu_hp,
       dd.ID_diem_danh, dd.Lan_hoc_dd, dd.Hoc_ky_dd, dd.Nam_hoc_dd, dd.So_tiet_nghi, dd.So_tiet_nghi_TH, dd.Thieu_bai_thuc_hanh,
       dd.Khong_thi_lan, dd.Ghi_chu AS Ghi_chu_dd, dd.Locked_dd,
       f.ID_diem_tp, f.ID_thanh_phan, f.Ty_le, f.Diem, f.Ly_do, f.Locked_tp, f.Lan_kiem_tra, f.Lan_hoc_TP, f.Hoc_ky_TP, f.Nam_hoc_TP,
       f.Nhom_thanh_phan, f.Ty_le_nhom,
       f.ID_diem_thi, f.Lan_thi, f.Diem_thi, f.TBCMH, f.Ghi_chu, f.Ghi_chu_khac, f.Locked_thi, f.Lan_hoc_thi, f.Hoc_ky_thi, f.Nam_hoc_thi,
       f.ID_diem_thuc_hanh, f.Lan_thi_thuc_hanh, f.Diem_thuc_hanh, f.Locked_thuc_hanh, f.Lan_hoc_thuc_hanh, f.Hoc_ky_thuc_hanh,
       f.Nam_hoc_thuc_hanh
FROM svDiem d
LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
LEFT JOIN vsvDiemManh f ON f.ID_diem = d.ID_diem
LEFT JOIN svDiemDanh dd ON dd.ID_diem_danh = (SELECT x.ID_diem_danh FROM svDiemDanh x WHERE x.ID_diem = d.ID_diem
                                              ORDER BY x.Lan_hoc_dd DESC, x.ID_diem_danh DESC LIMIT 1)
LEFT JOIN svDiemKhongThi kt ON kt.ID_diem_kt = (SELECT x.ID_diem_kt FROM svDiemKhongThi x WHERE x.ID_diem = d.ID_diem
                                                ORDER BY x.Lan_hoc_kt DESC, x.ID_diem_kt DESC LIMIT 1);

-- Students of a class list, with the columns the mark screens read
CREATE OR REPLACE VIEW vsvSinhVienLop AS
SELECT hs.ID_sv, hs.Ma_sv, hs.Ho_ten, CONCAT(SUBSTRING_INDEX(TRIM(hs.Ho_ten), ' ', -1), ' ', hs.Ho_ten) AS HoTenOrder,
       hs.Ngay_sinh, hs.ID_gioi_tinh, gt.Gioi_tinh, l.ID_lop, l.Ten_lop, l.ID_dt, 0 AS ID_dt2, l.ID_he,
       l.ID_khoa, k.Ten_khoa, l.Khoa_hoc, l.ID_chuyen_nganh, ds.Active
FROM svDanhSach ds
INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
LEFT JOIN svGioiTinh gt ON gt.ID_gioi_tinh = hs.ID_gioi_tinh;

DROP PROCEDURE IF EXISTS sp_svDanhSachSinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachSinhVien_Load_List_Full;
DROP PROCEDURE IF EXISTS sp_svDanhSachSinhVienLopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_ptDanhSachSinhVienLopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLopKeHoach_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbLopTinChi_Load_ThongTinLop;
DROP PROCEDURE IF EXISTS sp_tkbLopKeHoach_Load_ThongTinLop;
DROP PROCEDURE IF EXISTS sp_appTeacher_ListClass;
DELIMITER $$
-- Students of administrative classes (pID_lops: comma-separated class IDs)
CREATE PROCEDURE sp_svDanhSachSinhVien_Load_List(IN pID_lops VARCHAR(4000))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_dt2, v.ID_he,
           v.ID_khoa, v.Ten_khoa, v.Khoa_hoc, 0 AS ID_lop_tc, '' AS Ten_lop_tc
    FROM vsvSinhVienLop v
    WHERE FIND_IN_SET(v.ID_lop, REPLACE(pID_lops, ' ', '')) > 0 AND v.Active = 1
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
CREATE PROCEDURE sp_svDanhSachSinhVien_Load_List_Full(IN pID_lops VARCHAR(4000))
BEGIN
    SELECT hs.*, v.HoTenOrder, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_dt2, v.ID_he, v.ID_khoa, v.Ten_khoa, v.Khoa_hoc,
           v.ID_chuyen_nganh, v.Active
    FROM vsvSinhVienLop v INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = v.ID_sv
    WHERE FIND_IN_SET(v.ID_lop, REPLACE(pID_lops, ' ', '')) > 0
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
-- Students registered in a credit class (by ID_lop_tc, or all classes of ID_mon_tc, or of ID_mon in a term),
-- optionally only those of some administrative classes
CREATE PROCEDURE sp_svDanhSachSinhVienLopTinChi_Load_List(IN pID_mon_tc INT, IN pID_lop_tc INT, IN pID_mon INT,
                                                          IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_dt2, v.ID_he,
           v.ID_khoa, v.Ten_khoa, v.Khoa_hoc, ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, mtc.ID_mon
    FROM svDanhSachLopTinChi dk
    INNER JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
    INNER JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = dk.ID_sv AND v.Active = 1
    WHERE dk.Rut_bot = 0
      AND (IFNULL(pID_lop_tc, 0) = 0 OR ltc.ID_lop_tc = pID_lop_tc)
      AND (IFNULL(pID_mon_tc, 0) = 0 OR mtc.ID_mon_tc = pID_mon_tc)
      AND (IFNULL(pID_mon, 0) = 0 OR mtc.ID_mon = pID_mon)
      AND (IFNULL(pHoc_ky, 0) = 0 OR mtc.Hoc_ky = pHoc_ky)
      AND (IFNULL(pNam_hoc, '') = '' OR mtc.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY ltc.Ten_lop_tc, v.HoTenOrder;
END$$
CREATE PROCEDURE sp_ptDanhSachSinhVienLopTinChi_Load_List(IN pID_lop_tc INT)
BEGIN
    CALL sp_svDanhSachSinhVienLopTinChi_Load_List(NULL, pID_lop_tc, NULL, NULL, NULL, NULL);
END$$
-- Students of an administrative class that has the course in its plan for the term
CREATE PROCEDURE sp_svDanhSachLopKeHoach_Load_List(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_lop INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_dt2, v.ID_he,
           v.ID_khoa, v.Ten_khoa, v.Khoa_hoc, 0 AS ID_lop_tc, '' AS Ten_lop_tc
    FROM tkbKeHoachMon kh
    INNER JOIN vsvSinhVienLop v ON v.ID_lop = kh.ID_lop AND v.Active = 1
    WHERE kh.ID_lop = pID_lop AND kh.ID_mon = pID_mon AND kh.Hoc_ky = pHoc_ky AND kh.Nam_hoc = pNam_hoc
    ORDER BY v.HoTenOrder;
END$$
-- Students taking programme pID_dt as their second major (ID_dt2 is that programme)
CREATE PROCEDURE sp_svDanhSachNganh2_Load_List(IN pID_dt INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, n2.ID_dt AS ID_dt2,
           v.ID_he, v.ID_khoa, v.Ten_khoa, v.Khoa_hoc, 0 AS ID_lop_tc, '' AS Ten_lop_tc, n2.Hoc_ky, n2.Nam_hoc, n2.So_QD, n2.Ngay_QD,
           n2.Noi_dung, n2.Ngung_hoc, n2.Khoa_hoc2
    FROM svDanhSachNganh2 n2
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = n2.ID_sv AND v.Active = 1
    WHERE n2.ID_dt = pID_dt AND n2.Ngung_hoc = 0 AND n2.Thoi_hoc = 0
    ORDER BY v.HoTenOrder;
END$$
-- Candidates of an exam room
CREATE PROCEDURE sp_svTochucThiChiTiet_Load_List(IN pID_thi INT, IN pID_phong_thi INT)
BEGIN
    SELECT tc.ID_ds_thi, tc.ID_thi, tc.ID_phong_thi, tc.Tui_so, tc.So_bao_danh AS SBD, tc.So_bao_danh, tc.So_phach, tc.Ghi_chu_thi,
           t.ID_mon, t.Hoc_ky, t.Nam_hoc, t.Lan_thi, t.Ngay_thi,
           v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.Gioi_tinh, v.ID_lop, v.Ten_lop, v.ID_dt, v.ID_dt2, v.ID_he,
           v.ID_khoa, v.Ten_khoa, v.Khoa_hoc
    FROM svToChucThiChiTiet tc
    INNER JOIN svToChucThi t ON t.ID_thi = tc.ID_thi
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = tc.ID_sv AND v.Active = 1
    WHERE tc.ID_thi = pID_thi AND (IFNULL(pID_phong_thi, 0) = 0 OR tc.ID_phong_thi = pID_phong_thi)
    ORDER BY tc.Tui_so, tc.So_bao_danh, v.HoTenOrder;
END$$
-- Term and training system of a credit class (from its students' classes)
CREATE PROCEDURE sp_tkbLopTinChi_Load_ThongTinLop(IN pID_lop_tc INT)
BEGIN
    SELECT ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon_tc, mtc.ID_mon, mtc.Hoc_ky, mtc.Nam_hoc, mtc.ID_he, mh.Ky_hieu, mh.Ten_mon
    FROM tkbLopTinChi ltc
    INNER JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    INNER JOIN svMonHoc mh ON mh.ID_mon = mtc.ID_mon
    WHERE ltc.ID_lop_tc = pID_lop_tc;
END$$
CREATE PROCEDURE sp_tkbLopKeHoach_Load_ThongTinLop(IN pID_mon INT, IN pID_lop INT)
BEGIN
    SELECT kh.ID_lop, l.Ten_lop, kh.ID_mon, kh.Hoc_ky, kh.Nam_hoc, l.ID_he, mh.Ky_hieu, mh.Ten_mon
    FROM tkbKeHoachMon kh
    INNER JOIN svLop l ON l.ID_lop = kh.ID_lop
    INNER JOIN svMonHoc mh ON mh.ID_mon = kh.ID_mon
    WHERE kh.ID_mon = pID_mon AND kh.ID_lop = pID_lop
    ORDER BY kh.Nam_hoc DESC, kh.Hoc_ky DESC;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietMon_LopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietMon_LopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietMon_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Tracnghiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTao_SinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemLopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemLopKeHoach_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemLopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemSinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemID_diem_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemToChucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svThanhPhanMonDiemToChucThi_TracNghiem_Load_List;
DROP PROCEDURE IF EXISTS sp_ssvDiemThanhPhan_LopHanhChinh_Load_List;
DELIMITER $$
-- The course as its programme describes it (course attributes, formulas, pass marks), for the
-- programme(s) of the students being marked; the first row is the one read.
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietMon_LopHanhChinh_Load_List(IN pID_mon INT, IN pdsID_lop VARCHAR(4000),
                                                                        IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT ct.*, mh.Ky_hieu, mh.Ten_mon, mh.Ten_tieng_anh, mh.Ma_khoa_phu_trach, dt.Khoa_hoc, dt.ID_he,
           (SELECT MAX(t.Ngay_thi) FROM svToChucThi t WHERE t.ID_mon = ct.ID_mon AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc) AS Ngay_thi
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    WHERE ct.ID_mon = pID_mon
      AND ct.ID_dt IN (SELECT l.ID_dt FROM svLop l WHERE FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY ct.ID_dt;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietMon_LopTinChi_Load_List(IN pID_mon INT, IN pID_mon_tc INT, IN pID_lop_tc INT)
BEGIN
    SELECT ct.*, mh.Ky_hieu, mh.Ten_mon, mh.Ten_tieng_anh, mh.Ma_khoa_phu_trach, dt.Khoa_hoc, dt.ID_he,
           (SELECT MAX(t.Ngay_thi) FROM svToChucThi t INNER JOIN tkbMonTinChi m ON m.ID_mon = t.ID_mon AND m.Hoc_ky = t.Hoc_ky
                AND m.Nam_hoc = t.Nam_hoc WHERE m.ID_mon_tc = pID_mon_tc) AS Ngay_thi
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    WHERE ct.ID_mon = pID_mon
      AND ct.ID_dt IN (SELECT l.ID_dt FROM svDanhSachLopTinChi dk
                       INNER JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
                       INNER JOIN svDanhSach ds ON ds.ID_sv = dk.ID_sv
                       INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
                       WHERE (IFNULL(pID_lop_tc, 0) = 0 OR dk.ID_lop_tc = pID_lop_tc)
                         AND (IFNULL(pID_mon_tc, 0) = 0 OR ltc.ID_mon_tc = pID_mon_tc))
    ORDER BY ct.ID_dt;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietMon_Nganh2_Load_List(IN pID_mon INT, IN pID_dt INT)
BEGIN
    SELECT ct.*, mh.Ky_hieu, mh.Ten_mon, mh.Ten_tieng_anh, mh.Ma_khoa_phu_trach, dt.Khoa_hoc, dt.ID_he, NULL AS Ngay_thi
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    WHERE ct.ID_mon = pID_mon AND ct.ID_dt = pID_dt;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Load_List(IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT, IN pTui_so INT)
BEGIN
    SELECT ct.*, mh.Ky_hieu, mh.Ten_mon, mh.Ten_tieng_anh, mh.Ma_khoa_phu_trach, dt.Khoa_hoc, dt.ID_he,
           (SELECT t.Ngay_thi FROM svToChucThi t WHERE t.ID_thi = pID_thi) AS Ngay_thi
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    WHERE ct.ID_mon = pID_mon
      AND ct.ID_dt IN (SELECT l.ID_dt FROM svToChucThiChiTiet tc
                       INNER JOIN svDanhSach ds ON ds.ID_sv = tc.ID_sv
                       INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
                       WHERE tc.ID_thi = pID_thi AND (IFNULL(pID_phong_thi, 0) = 0 OR tc.ID_phong_thi = pID_phong_thi)
                         AND (pTui_so IS NULL OR pTui_so <= 0 OR tc.Tui_so = pTui_so))
    ORDER BY ct.ID_dt;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Tracnghiem_Load_List(IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT)
BEGIN
    CALL sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Load_List(pID_mon, pID_thi, pID_phong_thi, NULL);
END$$
-- A student's programme with their course grades
CREATE PROCEDURE sp_svChuongTrinhDaoTao_SinhVien_Load_List(IN pID_sv INT, IN pID_dt INT)
BEGIN
    SELECT ct.ID_dt, ct.ID_mon, mh.Ky_hieu, mh.Ten_mon, ct.Ky_thu, ct.So_hoc_trinh, ct.Tu_chon, ct.Khong_tinh_TBCHT,
           d.ID_diem, hp.Lan_hoc_hp, hp.Lan_thi_hp, hp.Hoc_ky_hp, hp.Nam_hoc_hp, hp.TBCHP, hp.Diem_chu, hp.Diem_so, hp.Ghi_chu_hp
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    LEFT JOIN svDiem d ON d.ID_sv = pID_sv AND d.ID_dt = ct.ID_dt AND d.ID_mon = ct.ID_mon
    LEFT JOIN svDiemHocPhan hp ON hp.ID_diem = d.ID_diem
    WHERE ct.ID_dt = pID_dt
    ORDER BY ct.Ky_thu, mh.Ky_hieu, hp.Lan_hoc_hp, hp.Lan_thi_hp;
END$$
-- Mark components of the training systems in pdsID_he (comma-separated); components without a system
-- apply to all
CREATE PROCEDURE sp_svThanhPhanMon_Load_List(IN pdsID_he VARCHAR(200))
BEGIN
    SELECT ID_thanh_phan, STT, Ky_hieu, Ten_thanh_phan, Ty_le, Thuc_hanh, Chon_mac_dinh, Chuyen_can, Nhom_thanh_phan,
           Ky_hieu_nhom, Ty_le_nhom, ID_he
    FROM svThanhPhanMon
    WHERE IFNULL(ID_he, 0) = 0 OR FIND_IN_SET(ID_he, REPLACE(IFNULL(pdsID_he, ''), ' ', '')) > 0
    ORDER BY STT, ID_thanh_phan;
END$$
-- The components (with their weights) already used for the course's marks of the students in question
CREATE PROCEDURE sp_svThanhPhanMonDiemLopHanhChinh_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                            IN pID_mon INT, IN pdsID_lop VARCHAR(4000), IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    WHERE d.ID_mon = pID_mon AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
      AND d.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemLopKeHoach_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                          IN pID_mon INT, IN pdsID_lop VARCHAR(4000), IN pLan_hoc INT)
BEGIN
    CALL sp_svThanhPhanMonDiemLopHanhChinh_Load_List(pID_dv, pHoc_ky, pNam_hoc, pID_mon, pdsID_lop, pLan_hoc);
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemLopTinChi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                         IN pID_mon INT, IN pID_mon_tc INT, IN pdsID_lop_tc VARCHAR(4000), IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    WHERE d.ID_mon = pID_mon AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
      AND d.ID_sv IN (SELECT dk.ID_sv FROM svDanhSachLopTinChi dk INNER JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
                      WHERE (IFNULL(pdsID_lop_tc, '') = '' OR FIND_IN_SET(dk.ID_lop_tc, REPLACE(pdsID_lop_tc, ' ', '')) > 0)
                        AND (IFNULL(pID_mon_tc, 0) = 0 OR ltc.ID_mon_tc = pID_mon_tc))
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemNganh2_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                      IN pID_mon INT, IN pID_dt INT, IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    WHERE d.ID_mon = pID_mon AND d.ID_dt = pID_dt AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemSinhVien_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                        IN pID_mon INT, IN pID_sv INT, IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    WHERE d.ID_mon = pID_mon AND d.ID_sv = pID_sv AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemID_diem_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                       IN pID_mon INT, IN pID_diem INT, IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    WHERE tp.ID_diem = pID_diem AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemToChucThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                         IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT, IN pTui_so INT, IN pLan_hoc INT)
BEGIN
    SELECT tp.ID_thanh_phan, MAX(tp.Ty_le) AS Ty_le, MAX(tp.Nhom_thanh_phan) AS Nhom_thanh_phan, MAX(tp.Ty_le_nhom) AS Ty_le_nhom
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    WHERE d.ID_mon = pID_mon AND tp.Hoc_ky_TP = pHoc_ky AND tp.Nam_hoc_TP = pNam_hoc AND tp.Lan_hoc_TP = pLan_hoc
      AND d.ID_sv IN (SELECT tc.ID_sv FROM svToChucThiChiTiet tc WHERE tc.ID_thi = pID_thi
                        AND (IFNULL(pID_phong_thi, 0) = 0 OR tc.ID_phong_thi = pID_phong_thi)
                        AND (pTui_so IS NULL OR pTui_so <= 0 OR tc.Tui_so = pTui_so))
    GROUP BY tp.ID_thanh_phan;
END$$
CREATE PROCEDURE sp_svThanhPhanMonDiemToChucThi_TracNghiem_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                                    IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT, IN pLan_hoc INT)
BEGIN
    CALL sp_svThanhPhanMonDiemToChucThi_Load_List(pID_dv, pHoc_ky, pNam_hoc, pID_mon, pID_thi, pID_phong_thi, NULL, pLan_hoc);
END$$
-- Component marks (DiemTP) of a course for administrative classes, one row per mark with its symbol
CREATE PROCEDURE sp_ssvDiemThanhPhan_LopHanhChinh_Load_List(IN pID_mon INT, IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                           IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT d.ID_sv, d.ID_mon, d.ID_dt, tp.ID_thanh_phan, tpm.Ky_hieu, tp.Diem AS DiemTP, tp.Lan_kiem_tra,
           tp.Lan_hoc_TP, tp.Hoc_ky_TP, tp.Nam_hoc_TP
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    INNER JOIN svThanhPhanMon tpm ON tpm.ID_thanh_phan = tp.ID_thanh_phan
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv
    WHERE d.ID_mon = pID_mon
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY d.ID_sv, tpm.STT, tp.Lan_kiem_tra;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemTongHop_LopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_LopKeHoach_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_LopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ToChucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ToChucThi_TracNghiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ID_diem_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_ID_sv_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemTongHop_SinhVien_Load_List;
DELIMITER $$
-- Flat mark sets: the course's svDiem rows (all their fragments, every attempt) of the students in
-- question, in the programme of their class, grouped by ID_diem.
CREATE PROCEDURE sp_svDiemTongHop_LopHanhChinh_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                        IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT v.* FROM vsvDiemTongHop v
    WHERE v.ID_mon = pID_mon
      AND EXISTS (SELECT 1 FROM svDanhSach ds INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
                  WHERE ds.ID_sv = v.ID_sv AND l.ID_dt = v.ID_dt AND FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY v.ID_diem;
END$$
CREATE PROCEDURE sp_svDiemTongHop_LopKeHoach_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                      IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_LopHanhChinh_Load_List(pID_dv, pLan_hoc, pHoc_ky, pNam_hoc, pID_mon, pdsID_lop);
END$$
CREATE PROCEDURE sp_svDiemTongHop_LopTinChi_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                     IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_mon_tc INT, IN pID_lop_tc INT)
BEGIN
    SELECT v.* FROM vsvDiemTongHop v
    WHERE v.ID_mon = pID_mon
      AND EXISTS (SELECT 1 FROM svDanhSachLopTinChi dk INNER JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
                  WHERE dk.ID_sv = v.ID_sv AND (IFNULL(pID_lop_tc, 0) = 0 OR dk.ID_lop_tc = pID_lop_tc)
                    AND (IFNULL(pID_mon_tc, 0) = 0 OR ltc.ID_mon_tc = pID_mon_tc))
    ORDER BY v.ID_diem;
END$$
CREATE PROCEDURE sp_svDiemTongHop_ToChucThi_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                     IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT, IN pTui_so INT)
BEGIN
    SELECT v.* FROM vsvDiemTongHop v
    WHERE v.ID_mon = pID_mon
      AND EXISTS (SELECT 1 FROM svToChucThiChiTiet tc WHERE tc.ID_sv = v.ID_sv AND tc.ID_thi = pID_thi
                    AND (IFNULL(pID_phong_thi, 0) = 0 OR tc.ID_phong_thi = pID_phong_thi)
                    AND (pTui_so IS NULL OR pTui_so <= 0 OR tc.Tui_so = pTui_so))
    ORDER BY v.ID_diem;
END$$
CREATE PROCEDURE sp_svDiemTongHop_ToChucThi_TracNghiem_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                                IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT)
BEGIN
    CALL sp_svDiemTongHop_ToChucThi_Load_List(pID_dv, pLan_hoc, pHoc_ky, pNam_hoc, pID_mon, pID_thi, pID_phong_thi, NULL);
END$$
CREATE PROCEDURE sp_svDiemTongHop_Nganh2_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                  IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_dt INT)
BEGIN
    SELECT v.* FROM vsvDiemTongHop v WHERE v.ID_mon = pID_mon AND v.ID_dt = pID_dt ORDER BY v.ID_diem;
END$$
CREATE PROCEDURE sp_svDiemTongHop_ID_diem_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                   IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_diem INT)
BEGIN
    SELECT v.* FROM vsvDiemTongHop v WHERE v.ID_diem = pID_diem ORDER BY v.ID_diem;
END$$
-- One student's marks in one programme (all courses, or one course)
CREATE PROCEDURE sp_svDiemTongHop_ID_sv_Load_List(IN pID_dv VARCHAR(10), IN pID_sv INT, IN pID_dt INT, IN pID_mon INT,
                                                 IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT v.* FROM vsvDiemTongHop v
    WHERE v.ID_sv = pID_sv AND (IFNULL(pID_dt, 0) = 0 OR v.ID_dt = pID_dt) AND (IFNULL(pID_mon, 0) = 0 OR v.ID_mon = pID_mon)
    ORDER BY v.ID_diem;
END$$
CREATE PROCEDURE sp_svDiemTongHop_SinhVien_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT,
                                                    IN pNam_hoc VARCHAR(10), IN pID_mon INT, IN pID_sv INT)
BEGIN
    SELECT v.* FROM vsvDiemTongHop v WHERE v.ID_sv = pID_sv AND v.ID_mon = pID_mon ORDER BY v.ID_diem;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiem_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiem_Insert;
DROP PROCEDURE IF EXISTS sp_svDiem_Update;
DROP PROCEDURE IF EXISTS sp_svDiem_Delete;
DROP PROCEDURE IF EXISTS sp_svDiem_Locked;
DROP PROCEDURE IF EXISTS sp_svDiem_Locked_All;
DROP PROCEDURE IF EXISTS sp_svDiemDanh_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemDanh_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemDanh_Update;
DROP PROCEDURE IF EXISTS sp_svDiemDanh_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemDanh_Locked;
DELIMITER $$
CREATE PROCEDURE sp_svDiem_CheckExist(IN pID_dv VARCHAR(10), IN pID_sv INT, IN pID_mon INT, IN pID_dt INT)
BEGIN
    SELECT ID_diem, Hoc_ky, Nam_hoc, Locked FROM svDiem WHERE ID_sv = pID_sv AND ID_mon = pID_mon AND ID_dt = pID_dt ORDER BY ID_diem;
END$$
-- Returns the new ID_diem (read as column 0)
CREATE PROCEDURE sp_svDiem_Insert(IN pID_dv VARCHAR(10), IN pID_sv INT, IN pID_mon INT, IN pID_dt INT, IN pHoc_ky INT,
                                  IN pNam_hoc VARCHAR(10), IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO svDiem (ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc, UserName, Ngay_cap_nhat)
    VALUES (pID_dv, pID_sv, pID_mon, pID_dt, pHoc_ky, pNam_hoc, pUserName, NOW());
    SELECT LAST_INSERT_ID() AS ID_diem;
END$$
CREATE PROCEDURE sp_svDiem_Update(IN pID_diem INT, IN pID_dv VARCHAR(10), IN pID_sv INT, IN pID_mon INT, IN pID_dt INT,
                                  IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiem SET ID_dv = pID_dv, ID_sv = pID_sv, ID_mon = pID_mon, ID_dt = pID_dt, Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc,
           UserName = IFNULL(pUserName, UserName), Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem;
END$$
-- A mark goes with all its fragments
CREATE PROCEDURE sp_svDiem_Delete(IN pID_diem INT)
BEGIN
    DELETE FROM svDiemDanh WHERE ID_diem = pID_diem;
    DELETE FROM svDiemThanhPhan WHERE ID_diem = pID_diem;
    DELETE FROM svDiemThi WHERE ID_diem = pID_diem;
    DELETE FROM svDiemThucHanh WHERE ID_diem = pID_diem;
    DELETE FROM svDiemKhongThi WHERE ID_diem = pID_diem;
    DELETE FROM svDiemHocPhan WHERE ID_diem = pID_diem;
    DELETE FROM svDiem WHERE ID_diem = pID_diem;
END$$
CREATE PROCEDURE sp_svDiem_Locked(IN pID_diem INT, IN pStatus BOOLEAN)
BEGIN
    UPDATE svDiem SET Locked = IF(pStatus, 1, 0) WHERE ID_diem = pID_diem;
END$$
CREATE PROCEDURE sp_svDiem_Locked_All(IN pID_sv INT, IN pStatus BOOLEAN)
BEGIN
    UPDATE svDiem SET Locked = IF(pStatus, 1, 0) WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDiemDanh_CheckExist(IN pID_diem INT, IN pHoc_ky_dd INT, IN pNam_hoc_dd VARCHAR(10), IN pLan_hoc_dd INT)
BEGIN
    SELECT * FROM svDiemDanh
    WHERE ID_diem = pID_diem AND Hoc_ky_dd = pHoc_ky_dd AND Nam_hoc_dd = pNam_hoc_dd AND Lan_hoc_dd = IFNULL(pLan_hoc_dd, 1);
END$$
CREATE PROCEDURE sp_svDiemDanh_Insert(IN pID_diem INT, IN pHoc_ky_dd INT, IN pNam_hoc_dd VARCHAR(10), IN pSo_tiet_nghi DOUBLE,
                                      IN pHash_code VARCHAR(100), IN pLocked_dd INT, IN pGhi_chu VARCHAR(500),
                                      IN pThieu_bai_thuc_hanh TINYINT, IN pKhong_thi_lan BOOLEAN, IN pLan_hoc_dd INT,
                                      IN pUserName VARCHAR(50), IN pSo_tiet_nghi_TH DOUBLE)
BEGIN
    INSERT INTO svDiemDanh (ID_diem, Lan_hoc_dd, Hoc_ky_dd, Nam_hoc_dd, So_tiet_nghi, So_tiet_nghi_TH, Hash_code, Locked_dd, Ghi_chu,
                            Thieu_bai_thuc_hanh, Khong_thi_lan, UserName, Ngay_cap_nhat)
    VALUES (pID_diem, IFNULL(pLan_hoc_dd, 1), pHoc_ky_dd, pNam_hoc_dd, IFNULL(pSo_tiet_nghi, 0), IFNULL(pSo_tiet_nghi_TH, 0), pHash_code,
            IFNULL(pLocked_dd, 0), pGhi_chu, pThieu_bai_thuc_hanh, pKhong_thi_lan, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemDanh_Update(IN pID_diem INT, IN pHoc_ky_dd INT, IN pNam_hoc_dd VARCHAR(10), IN pSo_tiet_nghi DOUBLE,
                                      IN pHash_code VARCHAR(100), IN pLocked_dd INT, IN pGhi_chu VARCHAR(500),
                                      IN pThieu_bai_thuc_hanh TINYINT, IN pKhong_thi_lan BOOLEAN, IN pLan_hoc_dd INT,
                                      IN pUserName VARCHAR(50), IN pSo_tiet_nghi_TH DOUBLE)
BEGIN
    UPDATE svDiemDanh SET So_tiet_nghi = IFNULL(pSo_tiet_nghi, 0), So_tiet_nghi_TH = IFNULL(pSo_tiet_nghi_TH, So_tiet_nghi_TH),
           Hash_code = pHash_code, Locked_dd = IFNULL(pLocked_dd, 0), Ghi_chu = pGhi_chu, Thieu_bai_thuc_hanh = pThieu_bai_thuc_hanh,
           Khong_thi_lan = pKhong_thi_lan, UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND Hoc_ky_dd = pHoc_ky_dd AND Nam_hoc_dd = pNam_hoc_dd AND Lan_hoc_dd = IFNULL(pLan_hoc_dd, 1);
END$$
CREATE PROCEDURE sp_svDiemDanh_Delete(IN pID_diem INT, IN pHoc_ky_dd INT, IN pNam_hoc_dd VARCHAR(10), IN pLan_hoc_dd INT)
BEGIN
    DELETE FROM svDiemDanh
    WHERE ID_diem = pID_diem AND Hoc_ky_dd = pHoc_ky_dd AND Nam_hoc_dd = pNam_hoc_dd AND Lan_hoc_dd = IFNULL(pLan_hoc_dd, 1);
END$$
CREATE PROCEDURE sp_svDiemDanh_Locked(IN pID_diem INT, IN pHoc_ky_dd INT, IN pNam_hoc_dd VARCHAR(10), IN pLan_hoc_dd INT, IN pStatus BOOLEAN)
BEGIN
    UPDATE svDiemDanh SET Locked_dd = IF(pStatus, 1, 0)
    WHERE ID_diem = pID_diem AND Hoc_ky_dd = pHoc_ky_dd AND Nam_hoc_dd = pNam_hoc_dd AND Lan_hoc_dd = IFNULL(pLan_hoc_dd, 1);
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Locked;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Published;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhan_Update_HocKyNamHoc;
DELIMITER $$
CREATE PROCEDURE sp_svDiemThanhPhan_CheckExist(IN pID_diem INT, IN pID_thanh_phan INT, IN pHoc_ky_TP INT, IN pNam_hoc_TP VARCHAR(10),
                                               IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    SELECT * FROM svDiemThanhPhan
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP AND Nam_hoc_TP = pNam_hoc_TP
      AND Lan_hoc_TP = IFNULL(pLan_hoc_TP, 1) AND Lan_kiem_tra = IFNULL(pLan_kiem_tra, 1);
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_Insert(IN pID_diem INT, IN pID_thanh_phan INT, IN pDiem DOUBLE, IN pLy_do VARCHAR(500),
                                           IN pTy_le DOUBLE, IN pHash_code VARCHAR(100), IN pLocked_tp INT, IN pHoc_ky_TP INT,
                                           IN pNam_hoc_TP VARCHAR(10), IN pNhom_thanh_phan INT, IN pTy_le_nhom DOUBLE,
                                           IN pUserName VARCHAR(50), IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    INSERT INTO svDiemThanhPhan (ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, Diem, Ly_do, Ty_le,
                                 Nhom_thanh_phan, Ty_le_nhom, Hash_code, Locked_tp, UserName, Ngay_cap_nhat)
    VALUES (pID_diem, pID_thanh_phan, IFNULL(pLan_kiem_tra, 1), IFNULL(pLan_hoc_TP, 1), pHoc_ky_TP, pNam_hoc_TP, pDiem, IFNULL(pLy_do, ''),
            pTy_le, pNhom_thanh_phan, pTy_le_nhom, pHash_code, IFNULL(pLocked_tp, 0), pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_Update(IN pID_diem INT, IN pID_thanh_phan INT, IN pDiem DOUBLE, IN pLy_do VARCHAR(500),
                                           IN pTy_le DOUBLE, IN pHash_code VARCHAR(100), IN pLocked_tp INT, IN pHoc_ky_TP INT,
                                           IN pNam_hoc_TP VARCHAR(10), IN pNhom_thanh_phan INT, IN pTy_le_nhom DOUBLE,
                                           IN pUserName VARCHAR(50), IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    UPDATE svDiemThanhPhan SET Diem = pDiem, Ly_do = IFNULL(pLy_do, ''), Ty_le = pTy_le, Nhom_thanh_phan = pNhom_thanh_phan,
           Ty_le_nhom = pTy_le_nhom, Hash_code = pHash_code, Locked_tp = IFNULL(pLocked_tp, 0), UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP AND Nam_hoc_TP = pNam_hoc_TP
      AND Lan_hoc_TP = IFNULL(pLan_hoc_TP, 1) AND Lan_kiem_tra = IFNULL(pLan_kiem_tra, 1);
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_Delete(IN pID_diem INT, IN pID_thanh_phan INT, IN pHoc_ky_TP INT, IN pNam_hoc_TP VARCHAR(10),
                                           IN pUserName VARCHAR(50), IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    SET @UserName_xoa = pUserName; -- the delete trigger logs the deleting user
    DELETE FROM svDiemThanhPhan
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP AND Nam_hoc_TP = pNam_hoc_TP
      AND Lan_hoc_TP = IFNULL(pLan_hoc_TP, 1) AND Lan_kiem_tra = IFNULL(pLan_kiem_tra, 1);
    SET @UserName_xoa = NULL;
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_Locked(IN pID_diem INT, IN pID_thanh_phan INT, IN pHoc_ky_TP INT, IN pNam_hoc_TP VARCHAR(10),
                                           IN pStatus BOOLEAN, IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    UPDATE svDiemThanhPhan SET Locked_tp = IF(pStatus, 1, 0)
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP AND Nam_hoc_TP = pNam_hoc_TP
      AND Lan_hoc_TP = IFNULL(pLan_hoc_TP, 1) AND Lan_kiem_tra = IFNULL(pLan_kiem_tra, 1);
END$$
CREATE PROCEDURE sp_svDiemThanhPhan_Published(IN pID_diem INT, IN pID_thanh_phan INT, IN pHoc_ky_TP INT, IN pNam_hoc_TP VARCHAR(10),
                                              IN pStatus BOOLEAN, IN pLan_hoc_TP INT, IN pLan_kiem_tra INT)
BEGIN
    UPDATE svDiemThanhPhan SET Published = pStatus
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Hoc_ky_TP = pHoc_ky_TP AND Nam_hoc_TP = pNam_hoc_TP
      AND Lan_hoc_TP = IFNULL(pLan_hoc_TP, 1) AND Lan_kiem_tra = IFNULL(pLan_kiem_tra, 1);
END$$
-- Moves a component mark to another term
CREATE PROCEDURE sp_svDiemThanhPhan_Update_HocKyNamHoc(IN pID_diem INT, IN pID_thanh_phan INT, IN pLan_kiem_tra INT, IN pLan_hoc INT,
                                                       IN pHoc_ky_cu INT, IN pNam_hoc_cu VARCHAR(10), IN pHoc_ky_moi INT,
                                                       IN pNam_hoc_moi VARCHAR(10), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiemThanhPhan SET Hoc_ky_TP = pHoc_ky_moi, Nam_hoc_TP = pNam_hoc_moi, UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND ID_thanh_phan = pID_thanh_phan AND Lan_kiem_tra = pLan_kiem_tra AND Lan_hoc_TP = pLan_hoc
      AND Hoc_ky_TP = pHoc_ky_cu AND Nam_hoc_TP = pNam_hoc_cu;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemThi_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Locked;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Published;
DROP PROCEDURE IF EXISTS sp_svDiemThi_Update_HocKyNamHoc;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanh_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanh_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanh_Update;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanh_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemThucHanh_Locked;
DELIMITER $$
CREATE PROCEDURE sp_svDiemThi_CheckExist(IN pID_diem INT, IN pLan_thi INT, IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pLan_hoc_thi INT)
BEGIN
    SELECT * FROM svDiemThi
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_thi AND Nam_hoc_thi = pNam_hoc_thi
      AND Lan_hoc_thi = IFNULL(pLan_hoc_thi, 1);
END$$
CREATE PROCEDURE sp_svDiemThi_Insert(IN pID_diem INT, IN pLan_thi INT, IN pDiem_thi DOUBLE, IN pDiem_chu VARCHAR(10),
                                     IN pHash_code VARCHAR(100), IN pLocked INT, IN pGhi_chu VARCHAR(500), IN pTBCMH DOUBLE,
                                     IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pUserName VARCHAR(50), IN pLan_hoc_thi INT,
                                     IN pGhi_chu_khac VARCHAR(500))
BEGIN
    INSERT INTO svDiemThi (ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, Diem_thi, Diem_chu, TBCMH, Ghi_chu, Ghi_chu_khac,
                           Hash_code, Locked, UserName, Ngay_cap_nhat)
    VALUES (pID_diem, pLan_thi, IFNULL(pLan_hoc_thi, 1), pHoc_ky_thi, pNam_hoc_thi, pDiem_thi, pDiem_chu, pTBCMH, pGhi_chu, pGhi_chu_khac,
            pHash_code, IFNULL(pLocked, 0), pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemThi_Update(IN pID_diem INT, IN pLan_thi INT, IN pDiem_thi DOUBLE, IN pDiem_chu VARCHAR(10),
                                     IN pHash_code VARCHAR(100), IN pLocked INT, IN pGhi_chu VARCHAR(500), IN pTBCMH DOUBLE,
                                     IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pUserName VARCHAR(50), IN pLan_hoc_thi INT,
                                     IN pGhi_chu_khac VARCHAR(500))
BEGIN
    UPDATE svDiemThi SET Diem_thi = pDiem_thi, Diem_chu = pDiem_chu, TBCMH = pTBCMH, Ghi_chu = pGhi_chu,
           Ghi_chu_khac = IFNULL(pGhi_chu_khac, Ghi_chu_khac), Hash_code = pHash_code, Locked = IFNULL(pLocked, 0),
           UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_thi AND Nam_hoc_thi = pNam_hoc_thi
      AND Lan_hoc_thi = IFNULL(pLan_hoc_thi, 1);
END$$
CREATE PROCEDURE sp_svDiemThi_Delete(IN pID_diem INT, IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pLan_thi INT,
                                     IN pUserName VARCHAR(50), IN pLan_hoc_thi INT)
BEGIN
    SET @UserName_xoa = pUserName; -- the delete trigger logs the deleting user
    DELETE FROM svDiemThi
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_thi AND Nam_hoc_thi = pNam_hoc_thi
      AND Lan_hoc_thi = IFNULL(pLan_hoc_thi, 1);
    SET @UserName_xoa = NULL;
END$$
CREATE PROCEDURE sp_svDiemThi_Locked(IN pID_diem INT, IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pLan_thi INT,
                                     IN pStatus BOOLEAN, IN pLan_hoc_thi INT)
BEGIN
    UPDATE svDiemThi SET Locked = IF(pStatus, 1, 0)
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_thi AND Nam_hoc_thi = pNam_hoc_thi
      AND Lan_hoc_thi = IFNULL(pLan_hoc_thi, 1);
END$$
CREATE PROCEDURE sp_svDiemThi_Published(IN pID_diem INT, IN pHoc_ky_thi INT, IN pNam_hoc_thi VARCHAR(10), IN pLan_thi INT,
                                        IN pStatus BOOLEAN, IN pLan_hoc_thi INT)
BEGIN
    UPDATE svDiemThi SET Published = pStatus
    WHERE ID_diem = pID_diem AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_thi AND Nam_hoc_thi = pNam_hoc_thi
      AND Lan_hoc_thi = IFNULL(pLan_hoc_thi, 1);
END$$
CREATE PROCEDURE sp_svDiemThi_Update_HocKyNamHoc(IN pID_diem INT, IN pLan_hoc INT, IN pLan_thi INT, IN pHoc_ky_cu INT,
                                                 IN pNam_hoc_cu VARCHAR(10), IN pHoc_ky_moi INT, IN pNam_hoc_moi VARCHAR(10),
                                                 IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiemThi SET Hoc_ky_thi = pHoc_ky_moi, Nam_hoc_thi = pNam_hoc_moi, UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND Lan_hoc_thi = pLan_hoc AND Lan_thi = pLan_thi AND Hoc_ky_thi = pHoc_ky_cu AND Nam_hoc_thi = pNam_hoc_cu;
END$$
CREATE PROCEDURE sp_svDiemThucHanh_CheckExist(IN pID_diem INT, IN pLan_thi_thuc_hanh INT, IN pHoc_ky_thuc_hanh INT,
                                              IN pNam_hoc_thuc_hanh VARCHAR(10), IN pLan_hoc_thuc_hanh INT)
BEGIN
    SELECT * FROM svDiemThucHanh
    WHERE ID_diem = pID_diem AND Lan_thi_thuc_hanh = pLan_thi_thuc_hanh AND Hoc_ky_thuc_hanh = pHoc_ky_thuc_hanh
      AND Nam_hoc_thuc_hanh = pNam_hoc_thuc_hanh AND Lan_hoc_thuc_hanh = IFNULL(pLan_hoc_thuc_hanh, 1);
END$$
CREATE PROCEDURE sp_svDiemThucHanh_Insert(IN pID_diem INT, IN pLan_thi_thuc_hanh INT, IN pDiem_thuc_hanh DOUBLE, IN pLocked INT,
                                          IN pGhi_chu VARCHAR(500), IN pHoc_ky_thuc_hanh INT, IN pNam_hoc_thuc_hanh VARCHAR(10),
                                          IN pUserName VARCHAR(50), IN pLan_hoc_thuc_hanh INT)
BEGIN
    INSERT INTO svDiemThucHanh (ID_diem, Lan_thi_thuc_hanh, Lan_hoc_thuc_hanh, Hoc_ky_thuc_hanh, Nam_hoc_thuc_hanh, Diem_thuc_hanh,
                                Ghi_chu, Locked, UserName, Ngay_cap_nhat)
    VALUES (pID_diem, pLan_thi_thuc_hanh, IFNULL(pLan_hoc_thuc_hanh, 1), pHoc_ky_thuc_hanh, pNam_hoc_thuc_hanh, pDiem_thuc_hanh,
            pGhi_chu, IFNULL(pLocked, 0), pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemThucHanh_Update(IN pID_diem INT, IN pLan_thi_thuc_hanh INT, IN pDiem_thuc_hanh DOUBLE, IN pLocked INT,
                                          IN pGhi_chu VARCHAR(500), IN pHoc_ky_thuc_hanh INT, IN pNam_hoc_thuc_hanh VARCHAR(10),
                                          IN pUserName VARCHAR(50), IN pLan_hoc_thuc_hanh INT)
BEGIN
    UPDATE svDiemThucHanh SET Diem_thuc_hanh = pDiem_thuc_hanh, Ghi_chu = pGhi_chu, Locked = IFNULL(pLocked, 0), UserName = pUserName,
           Ngay_cap_nhat = NOW()
    WHERE ID_diem = pID_diem AND Lan_thi_thuc_hanh = pLan_thi_thuc_hanh AND Hoc_ky_thuc_hanh = pHoc_ky_thuc_hanh
      AND Nam_hoc_thuc_hanh = pNam_hoc_thuc_hanh AND Lan_hoc_thuc_hanh = IFNULL(pLan_hoc_thuc_hanh, 1);
END$$
CREATE PROCEDURE sp_svDiemThucHanh_Delete(IN pID_diem INT, IN pHoc_ky_thuc_hanh INT, IN pNam_hoc_thuc_hanh VARCHAR(10),
                                          IN pLan_thi_thuc_hanh INT, IN pUserName VARCHAR(50), IN pLan_hoc_thuc_hanh INT)
BEGIN
    DELETE FROM svDiemThucHanh
    WHERE ID_diem = pID_diem AND Lan_thi_thuc_hanh = pLan_thi_thuc_hanh AND Hoc_ky_thuc_hanh = pHoc_ky_thuc_hanh
      AND Nam_hoc_thuc_hanh = pNam_hoc_thuc_hanh AND Lan_hoc_thuc_hanh = IFNULL(pLan_hoc_thuc_hanh, 1);
END$$
CREATE PROCEDURE sp_svDiemThucHanh_Locked(IN pID_diem INT, IN pHoc_ky_thuc_hanh INT, IN pNam_hoc_thuc_hanh VARCHAR(10),
                                          IN pLan_thi_thuc_hanh INT, IN pStatus BOOLEAN, IN pLan_hoc_thuc_hanh INT)
BEGIN
    UPDATE svDiemThucHanh SET Locked = IF(pStatus, 1, 0)
    WHERE ID_diem = pID_diem AND Lan_thi_thuc_hanh = pLan_thi_thuc_hanh AND Hoc_ky_thuc_hanh = pHoc_ky_thuc_hanh
      AND Nam_hoc_thuc_hanh = pNam_hoc_thuc_hanh AND Lan_hoc_thuc_hanh = IFNULL(pLan_hoc_thuc_hanh, 1);
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_Update;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_Duyet;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_CheckExist;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Update;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Update_XuLyNhom_TuChon;
DELIMITER $$
CREATE PROCEDURE sp_svDiemKhongThi_CheckExist(IN pID_diem INT, IN pLan_hoc_kt INT, IN pHoc_ky_kt INT, IN pNam_hoc_kt VARCHAR(10))
BEGIN
    SELECT * FROM svDiemKhongThi
    WHERE ID_diem = pID_diem AND Lan_hoc_kt = IFNULL(pLan_hoc_kt, 1) AND Hoc_ky_kt = pHoc_ky_kt AND Nam_hoc_kt = pNam_hoc_kt;
END$$
CREATE PROCEDURE sp_svDiemKhongThi_Insert(IN pID_diem INT, IN pLan_hoc_kt INT, IN pHoc_ky_kt INT, IN pNam_hoc_kt VARCHAR(10),
                                          IN pKhong_thi_lan1 BOOLEAN, IN pLy_do_kt VARCHAR(500), IN pKy_hieu_khong_thi VARCHAR(20),
                                          IN pGhi_chu_kt VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO svDiemKhongThi (ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt, Khong_thi_lan1, Ly_do_kt, Ky_hieu_khong_thi, Ghi_chu_kt,
                                UserName, Ngay_cap_nhat)
    VALUES (pID_diem, IFNULL(pLan_hoc_kt, 1), pHoc_ky_kt, pNam_hoc_kt, IFNULL(pKhong_thi_lan1, 0), pLy_do_kt, pKy_hieu_khong_thi,
            pGhi_chu_kt, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemKhongThi_Update(IN pID_diem_kt INT, IN pID_diem INT, IN pLan_hoc_kt INT, IN pHoc_ky_kt INT,
                                          IN pNam_hoc_kt VARCHAR(10), IN pKhong_thi_lan1 BOOLEAN, IN pLy_do_kt VARCHAR(500),
                                          IN pKy_hieu_khong_thi VARCHAR(20), IN pGhi_chu_kt VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiemKhongThi SET Khong_thi_lan1 = IFNULL(pKhong_thi_lan1, 0), Ly_do_kt = pLy_do_kt, Ky_hieu_khong_thi = pKy_hieu_khong_thi,
           Ghi_chu_kt = pGhi_chu_kt, UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE (IFNULL(pID_diem_kt, 0) > 0 AND ID_diem_kt = pID_diem_kt)
       OR (IFNULL(pID_diem_kt, 0) = 0 AND ID_diem = pID_diem AND Lan_hoc_kt = IFNULL(pLan_hoc_kt, 1) AND Hoc_ky_kt = pHoc_ky_kt
           AND Nam_hoc_kt = pNam_hoc_kt);
END$$
CREATE PROCEDURE sp_svDiemKhongThi_Delete(IN pID_diem INT, IN pLan_hoc_kt INT, IN pHoc_ky_kt INT, IN pNam_hoc_kt VARCHAR(10))
BEGIN
    DELETE FROM svDiemKhongThi
    WHERE ID_diem = pID_diem AND Lan_hoc_kt = IFNULL(pLan_hoc_kt, 1) AND Hoc_ky_kt = pHoc_ky_kt AND Nam_hoc_kt = pNam_hoc_kt;
END$$
-- Approves (or withdraws approval of) a not-eligible decision
CREATE PROCEDURE sp_svDiemKhongThi_Duyet(IN pID_diem INT, IN pLan_hoc_kt INT, IN pHoc_ky_kt INT, IN pNam_hoc_kt VARCHAR(10),
                                         IN pTrang_thai BOOLEAN)
BEGIN
    UPDATE svDiemKhongThi SET Duyet = IFNULL(pTrang_thai, 0)
    WHERE ID_diem = pID_diem AND Lan_hoc_kt = IFNULL(pLan_hoc_kt, 1) AND Hoc_ky_kt = pHoc_ky_kt AND Nam_hoc_kt = pNam_hoc_kt;
END$$
CREATE PROCEDURE sp_svDiemHocPhan_CheckExist(IN pID_diem INT, IN pLan_thi_hp INT, IN pLan_hoc_hp INT, IN pHoc_ky_hp INT,
                                             IN pNam_hoc_hp VARCHAR(10))
BEGIN
    SELECT * FROM svDiemHocPhan
    WHERE ID_diem = pID_diem AND Lan_thi_hp = pLan_thi_hp AND Lan_hoc_hp = pLan_hoc_hp AND Hoc_ky_hp = pHoc_ky_hp
      AND Nam_hoc_hp = pNam_hoc_hp;
END$$
CREATE PROCEDURE sp_svDiemHocPhan_Insert(IN pID_diem INT, IN pLan_thi_hp INT, IN pLan_hoc_hp INT, IN pHoc_ky_hp INT,
                                         IN pNam_hoc_hp VARCHAR(10), IN pTBCHP DOUBLE, IN pDiem_chu VARCHAR(10), IN pDiem_so DOUBLE,
                                         IN pCong_thuc_tinh_diem VARCHAR(1000), IN pDu_lieu_tinh_diem VARCHAR(2000),
                                         IN pGhi_chu_hp VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO svDiemHocPhan (ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, Cong_thuc_tinh_diem,
                               Du_lieu_tinh_diem, Ghi_chu_hp, UserName, Ngay_cap_nhat)
    VALUES (pID_diem, pLan_thi_hp, pLan_hoc_hp, pHoc_ky_hp, pNam_hoc_hp, pTBCHP, pDiem_chu, pDiem_so, pCong_thuc_tinh_diem,
            pDu_lieu_tinh_diem, pGhi_chu_hp, pUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemHocPhan_Update(IN pID_diem_hp INT, IN pID_diem INT, IN pLan_thi_hp INT, IN pLan_hoc_hp INT, IN pHoc_ky_hp INT,
                                         IN pNam_hoc_hp VARCHAR(10), IN pTBCHP DOUBLE, IN pDiem_chu VARCHAR(10), IN pDiem_so DOUBLE,
                                         IN pCong_thuc_tinh_diem VARCHAR(1000), IN pDu_lieu_tinh_diem VARCHAR(2000),
                                         IN pGhi_chu_hp VARCHAR(500), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiemHocPhan SET TBCHP = pTBCHP, Diem_chu = pDiem_chu, Diem_so = pDiem_so, Cong_thuc_tinh_diem = pCong_thuc_tinh_diem,
           Du_lieu_tinh_diem = pDu_lieu_tinh_diem, Ghi_chu_hp = pGhi_chu_hp, UserName = pUserName, Ngay_cap_nhat = NOW()
    WHERE (IFNULL(pID_diem_hp, 0) > 0 AND ID_diem_hp = pID_diem_hp)
       OR (IFNULL(pID_diem_hp, 0) = 0 AND ID_diem = pID_diem AND Lan_thi_hp = pLan_thi_hp AND Lan_hoc_hp = pLan_hoc_hp
           AND Hoc_ky_hp = pHoc_ky_hp AND Nam_hoc_hp = pNam_hoc_hp);
END$$
CREATE PROCEDURE sp_svDiemHocPhan_Delete(IN pID_diem INT, IN pLan_thi_hp INT, IN pLan_hoc_hp INT, IN pHoc_ky_hp INT, IN pNam_hoc_hp VARCHAR(10))
BEGIN
    DELETE FROM svDiemHocPhan
    WHERE ID_diem = pID_diem AND Lan_thi_hp = pLan_thi_hp AND Lan_hoc_hp = pLan_hoc_hp AND Hoc_ky_hp = pHoc_ky_hp
      AND Nam_hoc_hp = pNam_hoc_hp;
END$$
-- Marks the course grades of a student's elective course (e.g. as not counted within its group)
CREATE PROCEDURE sp_svDiemHocPhan_Update_XuLyNhom_TuChon(IN pID_sv INT, IN pID_mon INT, IN pID_dt INT, IN pGhi_chu_hp VARCHAR(500),
                                                         IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiemHocPhan hp INNER JOIN svDiem d ON d.ID_diem = hp.ID_diem
    SET hp.Ghi_chu_hp = pGhi_chu_hp, hp.UserName = pUserName, hp.Ngay_cap_nhat = NOW()
    WHERE d.ID_sv = pID_sv AND d.ID_mon = pID_mon AND d.ID_dt = pID_dt;
END$$
DELIMITER ;

-- Course grades (svDiemHocPhan) with the exam and practical mark of the same sitting and the course's
-- attributes; vsvDiemHocPhanLanCuoi adds, per student, course and programme, the history the retake
-- rules read (sittings of the latest study, best marks, first sitting) and numbers the rows so that
-- rn = 1 is the latest sitting.
CREATE OR REPLACE VIEW vsvDiemHocPhanSV AS
SELECT d.ID_diem, d.ID_sv, d.ID_mon, d.ID_dt, hp.ID_diem_hp, hp.Lan_hoc_hp, hp.Lan_thi_hp, hp.Hoc_ky_hp, hp.Nam_hoc_hp, hp.TBCHP,
       hp.Diem_chu, hp.Diem_so, hp.Ghi_chu_hp,
       (SELECT MAX(t.Diem_thi) FROM svDiemThi t WHERE t.ID_diem = d.ID_diem AND t.Lan_thi = hp.Lan_thi_hp
           AND t.Lan_hoc_thi = hp.Lan_hoc_hp AND t.Hoc_ky_thi = hp.Hoc_ky_hp AND t.Nam_hoc_thi = hp.Nam_hoc_hp) AS Diem_thi,
       (SELECT MAX(th.Diem_thuc_hanh) FROM svDiemThucHanh th WHERE th.ID_diem = d.ID_diem AND th.Lan_thi_thuc_hanh = hp.Lan_thi_hp
           AND th.Lan_hoc_thuc_hanh = hp.Lan_hoc_hp AND th.Hoc_ky_thuc_hanh = hp.Hoc_ky_hp AND th.Nam_hoc_thuc_hanh = hp.Nam_hoc_hp) AS Diem_thuc_hanh,
       mh.Ky_hieu, mh.Ten_mon, IFNULL(ct.So_hoc_trinh, 0) AS So_hoc_trinh, ct.Ky_thu, IFNULL(ct.Mon_thuc_hanh, 0) AS Mon_thuc_hanh,
       IFNULL(ct.Mon_ly_thuyet_thuc_hanh, 0) AS Mon_ly_thuyet_thuc_hanh, IFNULL(ct.Mon_chung_chi, 0) AS Mon_chung_chi,
       IFNULL(ct.Mon_chuyen_nganh, 0) AS Mon_chuyen_nganh, IFNULL(ct.Diem_TBCHP_dat, 0) AS Diem_TBCHP_dat,
       IFNULL(ct.Diem_thi_dat, 0) AS Diem_thi_dat
FROM svDiemHocPhan hp
INNER JOIN svDiem d ON d.ID_diem = hp.ID_diem
INNER JOIN svMonHoc mh ON mh.ID_mon = d.ID_mon
LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon;

CREATE OR REPLACE VIEW vsvDiemHocPhanLanCuoi AS
SELECT x.*,
       SUM(CASE WHEN IFNULL(x.Ghi_chu_hp, '') <> 'P' THEN 1 ELSE 0 END)
           OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt, x.Nam_hoc_hp, x.Hoc_ky_hp, x.Lan_hoc_hp) AS So_lan_thi_lan_hoc,
       MAX(x.TBCHP) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt) AS TBCHP_max,
       MAX(IFNULL(x.Diem_thi, 0)) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt) AS Diem_thi_max_tat_ca,
       MAX(IFNULL(x.Diem_thuc_hanh, 0)) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt) AS Diem_thuc_hanh_max_tat_ca,
       FIRST_VALUE(x.TBCHP) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt, x.Nam_hoc_hp, x.Hoc_ky_hp, x.Lan_hoc_hp ORDER BY x.Lan_thi_hp) AS TBCHP_lan1,
       FIRST_VALUE(x.Ghi_chu_hp) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt, x.Nam_hoc_hp, x.Hoc_ky_hp, x.Lan_hoc_hp ORDER BY x.Lan_thi_hp) AS Ghi_chu_hp_lan1,
       FIRST_VALUE(x.Diem_thi) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt, x.Nam_hoc_hp, x.Hoc_ky_hp, x.Lan_hoc_hp ORDER BY x.Lan_thi_hp) AS Diem_thi_hp_lan1,
       FIRST_VALUE(x.Diem_thuc_hanh) OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt, x.Nam_hoc_hp, x.Hoc_ky_hp, x.Lan_hoc_hp ORDER BY x.Lan_thi_hp) AS Diem_thuc_hanh_hp_lan1,
       ROW_NUMBER() OVER (PARTITION BY x.ID_sv, x.ID_mon, x.ID_dt ORDER BY x.Nam_hoc_hp DESC, x.Hoc_ky_hp DESC, x.Lan_hoc_hp DESC, x.Lan_thi_hp DESC) AS rn
FROM vsvDiemHocPhanSV x;

DROP PROCEDURE IF EXISTS sp_svDiemQuyDoi_List;
DROP PROCEDURE IF EXISTS sp_svDiemKyHieu_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepLoaiHocTap_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepLoaiHocTapThangdiem10_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepHangHocLuc_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepHangNamDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepHangTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepHangTotNghiepThangDiem10_Load_List;
DROP PROCEDURE IF EXISTS sp_svXepLoaiChungChi_Load_List;
DROP PROCEDURE IF EXISTS sp_htSuKienNguoiDung_Insert;
DROP PROCEDURE IF EXISTS sp_appTeacher_ListClass;
DROP PROCEDURE IF EXISTS sp_svDiemDanhChiChiet_Load_TongHop;
DELIMITER $$
-- Grade conversion scales of every training system (the caller filters by system and term)
CREATE PROCEDURE sp_svDiemQuyDoi_List()
BEGIN
    SELECT ID_xep_loai, ID_he, Xep_loai, Diem_chu, Tu_diem, Den_diem, Diem_so, Tich_luy, Tu_hoc_ky, Den_hoc_ky, Tu_nam_hoc, Den_nam_hoc
    FROM svDiemQuyDoi ORDER BY ID_he, Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svDiemKyHieu_Load_List()
BEGIN
    SELECT ID_ky_hieu, Ky_hieu, Ten_ky_hieu FROM svDiemKyHieu ORDER BY Ky_hieu;
END$$
CREATE PROCEDURE sp_svXepLoaiHocTap_Load_List()
BEGIN
    SELECT ID_xep_loai, ID_he, Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem FROM svXepLoaiHocTap ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepLoaiHocTapThangdiem10_Load_List(IN pID_he INT)
BEGIN
    SELECT ID_xep_loai, ID_he, Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem FROM svXepLoaiHocTapThangdiem10
    WHERE IFNULL(pID_he, 0) = 0 OR IFNULL(ID_he, 0) IN (0, pID_he)
    ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepHangHocLuc_Load_List()
BEGIN
    SELECT ID_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem FROM svXepHangHocLuc ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepHangNamDaoTao_Load_List()
BEGIN
    SELECT ID_xep_hang, Nam_thu, Tu_tin_chi, Den_tin_chi FROM svXepHangNamDaoTao ORDER BY Nam_thu;
END$$
CREATE PROCEDURE sp_svXepHangTotNghiep_Load_List()
BEGIN
    SELECT ID_xep_hang, ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10
    FROM svXepHangTotNghiep ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepHangTotNghiepThangDiem10_Load_List()
BEGIN
    SELECT ID_xep_hang, ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem FROM svXepHangTotNghiepThangDiem10 ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_svXepLoaiChungChi_Load_List()
BEGIN
    SELECT ID_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem FROM svXepLoaiChungChi ORDER BY Tu_diem DESC;
END$$
CREATE PROCEDURE sp_htSuKienNguoiDung_Insert(IN pID_phan_he INT, IN pSu_kien VARCHAR(200), IN pChuc_nang VARCHAR(200), IN pNoi_dung TEXT,
                                             IN pThoi_diem DATETIME, IN pMay_tram VARCHAR(100), IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO htSuKienNguoiDung (ID_phan_he, Su_kien, Chuc_nang, Noi_dung, Thoi_diem, May_tram, UserName)
    VALUES (pID_phan_he, pSu_kien, pChuc_nang, pNoi_dung, IFNULL(pThoi_diem, NOW()), pMay_tram, pUserName);
END$$
-- The credit classes a teacher (user name = staff code) teaches; ID_lop is the credit class
CREATE PROCEDURE sp_appTeacher_ListClass(IN pUserName VARCHAR(50))
BEGIN
    SELECT ltc.ID_lop_tc AS ID_lop, ltc.ID_lop_tc, ltc.Ten_lop_tc AS Ten_lop, mtc.ID_mon, mh.Ky_hieu, mh.Ten_mon, mtc.Hoc_ky, mtc.Nam_hoc,
           mtc.ID_he, 1 AS Loai_lop, cb.ID_can_bo AS ID_cb, cb.Ho_ten AS Ho_ten_giang_vien
    FROM tkbLopTinChi ltc
    INNER JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    INNER JOIN svMonHoc mh ON mh.ID_mon = mtc.ID_mon
    INNER JOIN hrHoSoChinh cb ON cb.ID_can_bo = ltc.ID_cb
    WHERE cb.Ma_can_bo = pUserName
    ORDER BY mtc.Nam_hoc DESC, mtc.Hoc_ky DESC, ltc.Ten_lop_tc;
END$$
-- Per student and course of the classes' programme, the term's absences summed from the sessions
CREATE PROCEDURE sp_svDiemDanhChiChiet_Load_TongHop(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT dd.ID_sv, dd.ID_mon, v.ID_dt, IFNULL(ct.Ly_thuyet, 0) AS So_tiet_ly_thuyet, IFNULL(ct.Thuc_hanh, 0) AS So_tiet_thuc_hanh,
           IFNULL(ct.Mon_thuc_hanh, 0) AS Mon_thuc_hanh,
           SUM(CASE WHEN dd.Thuc_hanh = 0 THEN dd.So_tiet_nghi ELSE 0 END) AS So_tiet_nghi,
           SUM(CASE WHEN dd.Thuc_hanh = 1 THEN dd.So_tiet_nghi ELSE 0 END) AS So_tiet_nghi_TH
    FROM svDiemDanhChiTiet dd
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = dd.ID_sv
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = v.ID_dt AND ct.ID_mon = dd.ID_mon
    WHERE dd.Hoc_ky = pHoc_ky AND dd.Nam_hoc = pNam_hoc AND FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    GROUP BY dd.ID_sv, dd.ID_mon, v.ID_dt, ct.Ly_thuyet, ct.Thuc_hanh, ct.Mon_thuc_hanh;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_XetLai_Load_List;
DELIMITER $$
-- Shared body of the retake / improvement lists. On each student's latest course grade (per course and
-- programme), with the pass mark pTBCHP_dat (pTBCHP_dat_chung_chi for certificate courses when given)
-- and pSo_lan_thi sittings allowed per study (first sitting plus retakes):
--   ThiLai      failed, sittings left            HocLai      failed (best grade), no sittings left
--   HocLaiLT    theory+practical course whose best theory exam failed, no sittings left
--   ThiCaiThien passed, sittings left            HocCaiThien passed
-- pTongHop = 1 gives one row per course with the number of students, otherwise one row per student.
CREATE PROCEDURE sp_svDiemHocPhan_XetLai_Load_List(IN pLoai VARCHAR(20), IN pTongHop BOOLEAN, IN pID_he INT, IN pID_khoa INT,
                                                   IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT, IN pTBCHP_dat DOUBLE,
                                                   IN pTBCHP_dat_chung_chi DOUBLE, IN pSo_lan_thi INT)
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_XetLai;
    CREATE TEMPORARY TABLE tmp_XetLai AS
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, v.ID_he, v.ID_khoa, v.Khoa_hoc,
           h.ID_diem, h.ID_dt, h.ID_mon, h.Ky_hieu, h.Ten_mon, h.So_hoc_trinh, h.Mon_thuc_hanh, h.Mon_ly_thuyet_thuc_hanh, h.Mon_chung_chi,
           h.Mon_chuyen_nganh, h.Lan_hoc_hp, h.Lan_thi_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, h.Diem_chu, h.Diem_so, h.Ghi_chu_hp,
           h.Diem_thi, h.Diem_thuc_hanh, h.So_lan_thi_lan_hoc AS So_lan_da_thi, h.TBCHP_max AS TBCMH_max,
           h.Diem_thi_max_tat_ca AS Diem_thi_max
    FROM vsvDiemHocPhanLanCuoi h
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = h.ID_sv AND v.ID_dt = h.ID_dt AND v.Active = 1
    WHERE h.rn = 1
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (IFNULL(pID_mon, 0) = 0 OR h.ID_mon = pID_mon)
      AND CASE pLoai
            WHEN 'ThiLai' THEN h.TBCHP < IF(h.Mon_chung_chi AND IFNULL(pTBCHP_dat_chung_chi, 0) > 0, pTBCHP_dat_chung_chi, pTBCHP_dat)
                               AND h.So_lan_thi_lan_hoc < pSo_lan_thi
            WHEN 'HocLai' THEN h.TBCHP_max < IF(h.Mon_chung_chi AND IFNULL(pTBCHP_dat_chung_chi, 0) > 0, pTBCHP_dat_chung_chi, pTBCHP_dat)
                               AND h.So_lan_thi_lan_hoc >= pSo_lan_thi
            WHEN 'HocLaiLT' THEN h.Mon_ly_thuyet_thuc_hanh AND h.Diem_thi_max_tat_ca < pTBCHP_dat AND h.So_lan_thi_lan_hoc >= pSo_lan_thi
            WHEN 'ThiCaiThien' THEN h.TBCHP >= pTBCHP_dat AND h.So_lan_thi_lan_hoc < pSo_lan_thi
            WHEN 'HocCaiThien' THEN h.TBCHP_max >= pTBCHP_dat
            ELSE FALSE
          END;
    IF pTongHop THEN
        SELECT ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh, COUNT(*) AS So_sv
        FROM tmp_XetLai GROUP BY ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh ORDER BY Ky_hieu;
    ELSE
        SELECT * FROM tmp_XetLai ORDER BY Ky_hieu, Ten_lop, HoTenOrder;
    END IF;
    DROP TEMPORARY TABLE tmp_XetLai;
END$$
DELIMITER ;


DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiLai_Tonghop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiLai_ChiTiet_TungMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiLai_ChiTiet_TungMon_TinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocLai_Tonghop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocLai_ChiTiet_TungMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocLai_ChiTiet_NhieuMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocLai_LyThuyet_ChiTiet_NhieuMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiCaiThien_Tonghop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiCaiThien_ChiTiet_TungMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiCaiThien_ChiTiet_NhieuMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocCaiThien_Tonghop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanHocCaiThien_ChiTiet_NhieuMon_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svDiemHocPhanThiLai_Tonghop_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pTBCHP_dat_chung_chi DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiLai', 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, pTBCHP_dat_chung_chi, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanThiLai_ChiTiet_TungMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiLai', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_mon, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanThiLai_ChiTiet_TungMon_TinChi_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiLai', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_mon, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocLai_Tonghop_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocLai', 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocLai_ChiTiet_TungMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocLai', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_mon, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocLai_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocLai', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocLai_LyThuyet_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocLaiLT', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanThiCaiThien_Tonghop_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiCaiThien', 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanThiCaiThien_ChiTiet_TungMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiCaiThien', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_mon, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanThiCaiThien_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('ThiCaiThien', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocCaiThien_Tonghop_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocCaiThien', 1, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
CREATE PROCEDURE sp_svDiemHocPhanHocCaiThien_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocPhan_XetLai_Load_List('HocCaiThien', 0, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pTBCHP_dat, NULL, pSo_lan_thi);
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List_DiemLan1;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_LopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_Kytruoc_LopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_LanCuoi_LopHanhChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_LopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_ToChucThi_Load_List;
DELIMITER $$
-- Each student's latest study of each course (its latest sitting), with the columns the retake rules
-- fill in and read (the *_lan1, *_max and So_lan_da_thi columns come as text, since the caller writes
-- text into them); the caller decides who retakes.
CREATE PROCEDURE sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                   IN pdsID_lop VARCHAR(4000), IN pID_mon INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, h.ID_diem, h.ID_dt, h.ID_mon, h.Ky_hieu, h.Ten_mon,
           h.So_hoc_trinh, h.Mon_thuc_hanh, h.Mon_ly_thuyet_thuc_hanh, h.Mon_chung_chi, h.Mon_chuyen_nganh, h.Diem_TBCHP_dat, h.Diem_thi_dat,
           h.Lan_hoc_hp, h.Lan_thi_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, h.Diem_chu, h.Diem_so, h.Ghi_chu_hp,
           CAST(h.TBCHP_lan1 AS CHAR(20)) AS TBCHP1, CAST(h.TBCHP_lan1 AS CHAR(20)) AS TBCMH1,
           CAST(IFNULL(h.Ghi_chu_hp_lan1, '') AS CHAR(500)) AS Ghi_chu_lan1,
           CAST(IFNULL(h.Diem_thi_hp_lan1, 0) AS CHAR(20)) AS Diem_thi_lan1,
           CAST(IFNULL(h.Diem_thuc_hanh_hp_lan1, 0) AS CHAR(20)) AS Diem_thuc_hanh_lan1,
           CAST(h.TBCHP_max AS CHAR(20)) AS TBCMH_max,
           CAST(h.Diem_thi_max_tat_ca AS CHAR(20)) AS Diem_thi_max,
           CAST(h.Diem_thuc_hanh_max_tat_ca AS CHAR(20)) AS Diem_thuc_hanh_max,
           CAST(h.So_lan_thi_lan_hoc AS CHAR(10)) AS So_lan_da_thi
    FROM vsvDiemHocPhanLanCuoi h
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = h.ID_sv AND v.ID_dt = h.ID_dt AND v.Active = 1
    WHERE h.rn = 1
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (IFNULL(pID_mon, 0) = 0 OR h.ID_mon = pID_mon)
    ORDER BY h.Ky_hieu, v.Ten_lop, v.HoTenOrder;
END$$
-- Every sitting of those students' courses, first sitting first
CREATE PROCEDURE sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List_DiemLan1(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                                                            IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT)
BEGIN
    SELECT h.ID_sv, h.ID_mon, h.ID_dt, h.ID_diem, h.Lan_hoc_hp, h.Lan_thi_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, h.Diem_chu,
           IFNULL(h.Ghi_chu_hp, '') AS Ghi_chu_hp, h.Diem_thi, h.Diem_thuc_hanh
    FROM vsvDiemHocPhanSV h
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = h.ID_sv AND v.ID_dt = h.ID_dt AND v.Active = 1
    WHERE (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (IFNULL(pID_mon, 0) = 0 OR h.ID_mon = pID_mon)
    ORDER BY h.ID_sv, h.ID_mon, h.Nam_hoc_hp, h.Hoc_ky_hp, h.Lan_hoc_hp, h.Lan_thi_hp;
END$$
-- Students of the population who are re-studying the course: an earlier study of it (an earlier term,
-- or an earlier study number) ended failed (best course grade below pTBCHP_dat, or with pDiem_thi_dat
-- the best exam mark below it) after all pSo_lan_thi sittings.
CREATE PROCEDURE sp_svDiemHocLai_Kytruoc_LopHanhChinh_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                                IN pID_mon INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE,
                                                                IN pSo_lan_thi INT, IN pDiem_thi_dat DOUBLE)
BEGIN
    SELECT h.ID_sv, h.ID_mon, h.ID_dt, MAX(h.TBCHP) AS TBCHP, MAX(IFNULL(h.Diem_thi, 0)) AS Diem_thi, COUNT(*) AS So_lan_da_thi,
           MAX(h.Nam_hoc_hp) AS Nam_hoc_hp
    FROM vsvDiemHocPhanSV h
    WHERE h.ID_mon = pID_mon
      AND (h.Nam_hoc_hp < pNam_hoc OR (h.Nam_hoc_hp = pNam_hoc AND h.Hoc_ky_hp < pHoc_ky) OR h.Lan_hoc_hp < IFNULL(pLan_hoc, 1))
      AND h.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY h.ID_sv, h.ID_mon, h.ID_dt, h.Lan_hoc_hp, h.Hoc_ky_hp, h.Nam_hoc_hp
    HAVING (MAX(h.TBCHP) < pTBCHP_dat OR (IFNULL(pDiem_thi_dat, 0) > 0 AND MAX(IFNULL(h.Diem_thi, 0)) < pDiem_thi_dat))
       AND COUNT(*) >= pSo_lan_thi;
END$$
CREATE PROCEDURE sp_svDiemHocLai_LopHanhChinh_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                        IN pID_mon INT, IN pdsID_lop VARCHAR(4000), IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    CALL sp_svDiemHocLai_Kytruoc_LopHanhChinh_Load_List(pID_dv, pLan_hoc, pHoc_ky, pNam_hoc, pID_mon, pdsID_lop, pTBCHP_dat, pSo_lan_thi, NULL);
END$$
CREATE PROCEDURE sp_svDiemHocLai_LopTinChi_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                     IN pID_mon INT, IN pID_mon_tc INT, IN pID_lop_tc INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    SELECT h.ID_sv, h.ID_mon, h.ID_dt, MAX(h.TBCHP) AS TBCHP, MAX(IFNULL(h.Diem_thi, 0)) AS Diem_thi, COUNT(*) AS So_lan_da_thi,
           MAX(h.Nam_hoc_hp) AS Nam_hoc_hp
    FROM vsvDiemHocPhanSV h
    WHERE h.ID_mon = pID_mon
      AND (h.Nam_hoc_hp < pNam_hoc OR (h.Nam_hoc_hp = pNam_hoc AND h.Hoc_ky_hp < pHoc_ky) OR h.Lan_hoc_hp < IFNULL(pLan_hoc, 1))
      AND h.ID_sv IN (SELECT dk.ID_sv FROM svDanhSachLopTinChi dk INNER JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = dk.ID_lop_tc
                      WHERE (IFNULL(pID_lop_tc, 0) = 0 OR dk.ID_lop_tc = pID_lop_tc) AND (IFNULL(pID_mon_tc, 0) = 0 OR ltc.ID_mon_tc = pID_mon_tc))
    GROUP BY h.ID_sv, h.ID_mon, h.ID_dt, h.Lan_hoc_hp, h.Hoc_ky_hp, h.Nam_hoc_hp
    HAVING MAX(h.TBCHP) < pTBCHP_dat AND COUNT(*) >= pSo_lan_thi;
END$$
CREATE PROCEDURE sp_svDiemHocLai_ToChucThi_Load_List(IN pID_dv VARCHAR(10), IN pLan_hoc INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                     IN pID_mon INT, IN pID_thi INT, IN pID_phong_thi INT, IN pTui_so INT,
                                                     IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT)
BEGIN
    SELECT h.ID_sv, h.ID_mon, h.ID_dt, MAX(h.TBCHP) AS TBCHP, MAX(IFNULL(h.Diem_thi, 0)) AS Diem_thi, COUNT(*) AS So_lan_da_thi,
           MAX(h.Nam_hoc_hp) AS Nam_hoc_hp
    FROM vsvDiemHocPhanSV h
    WHERE h.ID_mon = pID_mon
      AND (h.Nam_hoc_hp < pNam_hoc OR (h.Nam_hoc_hp = pNam_hoc AND h.Hoc_ky_hp < pHoc_ky) OR h.Lan_hoc_hp < IFNULL(pLan_hoc, 1))
      AND h.ID_sv IN (SELECT tc.ID_sv FROM svToChucThiChiTiet tc WHERE tc.ID_thi = pID_thi
                        AND (IFNULL(pID_phong_thi, 0) = 0 OR tc.ID_phong_thi = pID_phong_thi)
                        AND (pTui_so IS NULL OR pTui_so <= 0 OR tc.Tui_so = pTui_so))
    GROUP BY h.ID_sv, h.ID_mon, h.ID_dt, h.Lan_hoc_hp, h.Hoc_ky_hp, h.Nam_hoc_hp
    HAVING MAX(h.TBCHP) < pTBCHP_dat AND COUNT(*) >= pSo_lan_thi;
END$$
-- The latest course grade of each student of the classes in the course
CREATE PROCEDURE sp_svDiemHocLai_LanCuoi_LopHanhChinh_Load_List(IN pID_mon INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT h.ID_sv, h.ID_mon, h.ID_dt, h.ID_diem, h.Lan_hoc_hp, h.Lan_thi_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, h.Diem_chu, h.Diem_so,
           h.Ghi_chu_hp
    FROM vsvDiemHocPhanLanCuoi h
    WHERE h.rn = 1 AND h.ID_mon = pID_mon
      AND h.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_ChiTiet_Load;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_Tonghop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_ChiTiet_NhieuMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_ChiTiet_TungMon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemKhongThi_ChiTiet_TungMon_ToChucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_DanhSachHocPhan_DieuKienThi_Load_List;
DELIMITER $$
-- Shared body of the not-eligible lists: the term's not-eligible decisions (svDiemKhongThi) of the
-- students in question, per student (pTongHop = 0) or per course with the number of students.
CREATE PROCEDURE sp_svDiemKhongThi_ChiTiet_Load(IN pTongHop BOOLEAN, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
                                                IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_bm INT, IN pID_mon INT, IN pID_thi INT)
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_KhongThi;
    CREATE TEMPORARY TABLE tmp_KhongThi AS
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, d.ID_diem, d.ID_dt, d.ID_mon, mh.Ky_hieu, mh.Ten_mon,
           mh.ID_bm, ct.So_hoc_trinh, kt.ID_diem_kt, kt.Lan_hoc_kt, kt.Hoc_ky_kt, kt.Nam_hoc_kt, kt.Khong_thi_lan1, kt.Ly_do_kt,
           kt.Ky_hieu_khong_thi, kt.Ghi_chu_kt, kt.Duyet
    FROM svDiemKhongThi kt
    INNER JOIN svDiem d ON d.ID_diem = kt.ID_diem
    INNER JOIN svMonHoc mh ON mh.ID_mon = d.ID_mon
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.ID_dt = d.ID_dt AND v.Active = 1
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    WHERE kt.Hoc_ky_kt = pHoc_ky AND kt.Nam_hoc_kt = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (IFNULL(pID_bm, 0) = 0 OR mh.ID_bm = pID_bm)
      AND (IFNULL(pID_mon, 0) = 0 OR d.ID_mon = pID_mon)
      AND (IFNULL(pID_thi, 0) = 0 OR d.ID_sv IN (SELECT tc.ID_sv FROM svToChucThiChiTiet tc INNER JOIN svToChucThi t ON t.ID_thi = tc.ID_thi
                                                  WHERE tc.ID_thi = pID_thi AND t.ID_mon = d.ID_mon));
    IF pTongHop THEN
        SELECT ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh, COUNT(*) AS So_sv FROM tmp_KhongThi
        GROUP BY ID_mon, Ky_hieu, Ten_mon, So_hoc_trinh ORDER BY Ky_hieu;
    ELSE
        SELECT * FROM tmp_KhongThi ORDER BY Ky_hieu, Ten_lop, HoTenOrder;
    END IF;
    DROP TEMPORARY TABLE tmp_KhongThi;
END$$
CREATE PROCEDURE sp_svDiemKhongThi_Tonghop_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                     IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_bm INT)
BEGIN
    CALL sp_svDiemKhongThi_ChiTiet_Load(1, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_bm, NULL, NULL);
END$$
CREATE PROCEDURE sp_svDiemKhongThi_ChiTiet_NhieuMon_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                              IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_bm INT)
BEGIN
    CALL sp_svDiemKhongThi_ChiTiet_Load(0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pID_bm, NULL, NULL);
END$$
CREATE PROCEDURE sp_svDiemKhongThi_ChiTiet_TungMon_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                             IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pID_mon INT)
BEGIN
    CALL sp_svDiemKhongThi_ChiTiet_Load(0, pHoc_ky, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pID_mon, NULL);
END$$
CREATE PROCEDURE sp_svDiemKhongThi_ChiTiet_TungMon_ToChucThi_Load_List(IN pID_thi INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemKhongThi_ChiTiet_Load(0, pHoc_ky, pNam_hoc, NULL, NULL, NULL, NULL, NULL, NULL, pID_thi);
END$$
-- The term's courses of the classes (from their marks), with how many students have a mark and how
-- many are not eligible for the exam
CREATE PROCEDURE sp_svDiemHocKy_DanhSachHocPhan_DieuKienThi_Load_List(IN pID_dv VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT,
                                                                      IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT d.ID_mon, mh.Ky_hieu, mh.Ten_mon, MAX(ct.So_hoc_trinh) AS So_hoc_trinh, COUNT(DISTINCT d.ID_sv) AS So_sv,
           COUNT(DISTINCT kt.ID_diem) AS So_sv_khong_du_dieu_kien,
           COUNT(DISTINCT d.ID_sv) - COUNT(DISTINCT kt.ID_diem) AS So_sv_du_dieu_kien
    FROM svDiem d
    INNER JOIN svMonHoc mh ON mh.ID_mon = d.ID_mon
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.ID_dt = d.ID_dt AND v.Active = 1
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = d.ID_dt AND ct.ID_mon = d.ID_mon
    LEFT JOIN svDiemKhongThi kt ON kt.ID_diem = d.ID_diem AND kt.Hoc_ky_kt = pHoc_ky AND kt.Nam_hoc_kt = pNam_hoc
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY d.ID_mon, mh.Ky_hieu, mh.Ten_mon
    ORDER BY mh.Ky_hieu;
END$$
DELIMITER ;

-- Two procedures of DiemHocPhanThongKeDAL that DiemMonHoc's recalculations call
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_TinhLaiDiemHocPhanCha_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_TinhLaiDiemChuSo_Load_List;
DELIMITER $$
-- Per student, programme and sitting of the term: the sum and number of the course grades of the
-- child courses of pID_mon_cha (children by svChuongTrinhDaoTaoChiTiet.ID_mon_cha), for the students
-- of the administrative class, credit class, exam room or the one student given
CREATE PROCEDURE sp_svDiemHocPhan_TinhLaiDiemHocPhanCha_Load_List(IN pID_lop_hc VARCHAR(20), IN pID_lop_tc INT, IN pID_phong_thi INT,
                                                                  IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_mon_cha INT)
BEGIN
    SELECT h.ID_sv, h.ID_dt, h.Lan_thi_hp, h.Lan_hoc_hp, SUM(h.TBCHP) AS Tong_TBCHP, COUNT(*) AS Tong_mon
    FROM vsvDiemHocPhanSV h
    INNER JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = h.ID_dt AND ct.ID_mon = h.ID_mon
    WHERE ct.ID_mon_cha = pID_mon_cha AND h.Hoc_ky_hp = pHoc_ky AND h.Nam_hoc_hp = pNam_hoc
      AND (IFNULL(pID_sv, 0) = 0 OR h.ID_sv = pID_sv)
      AND (IFNULL(pID_lop_hc, '0') IN ('', '0') OR h.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE ds.ID_lop = pID_lop_hc))
      AND (IFNULL(pID_lop_tc, 0) = 0 OR h.ID_sv IN (SELECT dk.ID_sv FROM svDanhSachLopTinChi dk WHERE dk.ID_lop_tc = pID_lop_tc))
      AND (IFNULL(pID_phong_thi, 0) = 0 OR h.ID_sv IN (SELECT tc.ID_sv FROM svToChucThiChiTiet tc WHERE tc.ID_phong_thi = pID_phong_thi))
    GROUP BY h.ID_sv, h.ID_dt, h.Lan_thi_hp, h.Lan_hoc_hp;
END$$
-- The term's course grades of the students in question, for converting again to letter and number grades
CREATE PROCEDURE sp_svDiemHocPhan_TinhLaiDiemChuSo_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
                                                             IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT h.ID_diem_hp, h.ID_diem, h.ID_sv, h.ID_mon, h.ID_dt, h.Lan_hoc_hp, h.Lan_thi_hp, h.TBCHP, h.Diem_chu, h.Diem_so
    FROM vsvDiemHocPhanSV h
    INNER JOIN vsvSinhVienLop v ON v.ID_sv = h.ID_sv AND v.ID_dt = h.ID_dt
    WHERE h.Hoc_ky_hp = pHoc_ky AND h.Nam_hoc_hp = pNam_hoc AND h.TBCHP IS NOT NULL
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(v.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0);
END$$
DELIMITER ;
