-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanhSachSinhVienLopTinChi_DAL's
-- procedures (the students registered in a credit class or in every class of an offered course, those to
-- place in an exam, the practical list, a credit class's details). sp_svDanhSachSinhVienLopTinChi_Load_List
-- and sp_svDanhSachLopKeHoach_Load_List are in 20_DiemMonHoc.sql.
DROP PROCEDURE IF EXISTS sp_svDanhSachSinhVienLopTinChi_Thuctap_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLopTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLopTinChi_ToChucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbThongTnLopTInChi_Select;
DELIMITER $$
-- The students (not withdrawn) of the credit class, or of every class of the offered course when
-- pID_lop_tc is 0, with their practical mark in the course this term
CREATE PROCEDURE sp_svDanhSachSinhVienLopTinChi_Thuctap_Load_List(pID_mon_tc INT, pID_lop_tc INT)
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ltc.ID_lop_tc, ltc.Ten_lop_tc, mtc.ID_mon, d.ID_diem,
           (SELECT th.Diem_thuc_hanh FROM svDiemThucHanh th WHERE th.ID_diem = d.ID_diem AND th.Hoc_ky_thuc_hanh = mtc.Hoc_ky
              AND th.Nam_hoc_thuc_hanh = mtc.Nam_hoc ORDER BY th.Lan_thi_thuc_hanh DESC LIMIT 1) AS Diem_thuc_hanh,
           (SELECT l.Ten_lop FROM svDanhSach x JOIN svLop l ON l.ID_lop = x.ID_lop WHERE x.ID_sv = ds.ID_sv ORDER BY x.Active DESC LIMIT 1) AS Ten_lop
    FROM svDanhSachLopTinChi ds
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = ds.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    LEFT JOIN svDiem d ON d.ID_sv = ds.ID_sv AND d.ID_mon = mtc.ID_mon
    WHERE ds.Rut_bot = 0 AND ltc.ID_mon_tc = pID_mon_tc AND (IFNULL(pID_lop_tc, 0) = 0 OR ltc.ID_lop_tc = pID_lop_tc)
    ORDER BY ltc.Ten_lop_tc, SUBSTRING_INDEX(TRIM(hs.Ho_ten), ' ', -1), hs.Ho_ten;
END$$
-- The registrations of the credit class (or of every class of the offered course)
CREATE PROCEDURE sp_svDanhSachLopTinChi_Load_List(pID_mon_tc INT, pID_lop_tc INT)
BEGIN
    SELECT ds.*, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ltc.Ten_lop_tc, ltc.ID_mon_tc,
           (SELECT l.Ten_lop FROM svDanhSach x JOIN svLop l ON l.ID_lop = x.ID_lop WHERE x.ID_sv = ds.ID_sv ORDER BY x.Active DESC LIMIT 1) AS Ten_lop
    FROM svDanhSachLopTinChi ds
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = ds.ID_lop_tc
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    WHERE ltc.ID_mon_tc = pID_mon_tc AND (IFNULL(pID_lop_tc, 0) = 0 OR ltc.ID_lop_tc = pID_lop_tc)
    ORDER BY ltc.Ten_lop_tc, SUBSTRING_INDEX(TRIM(hs.Ho_ten), ' ', -1), hs.Ho_ten;
END$$
-- The students registered this term in the course, of the classes the filters select (0 = all),
-- not yet placed in an exam of the course in this round
CREATE PROCEDURE sp_svDanhSachLopTinChi_ToChucThi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pID_he INT, pID_khoa INT,
    pKhoa_hoc INT, pID_nganh INT, pID_chuyen_nganh INT, pDot_thi INT)
BEGIN
    SELECT DISTINCT v.ID_sv, v.Ma_sv, v.Ho_ten, v.HoTenOrder, v.Ngay_sinh, v.ID_lop, v.Ten_lop, ltc.ID_lop_tc, ltc.Ten_lop_tc
    FROM tkbMonTinChi mtc
    JOIN tkbLopTinChi ltc ON ltc.ID_mon_tc = mtc.ID_mon_tc
    JOIN svDanhSachLopTinChi ds ON ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0
    JOIN vsvSinhVienLop v ON v.ID_sv = ds.ID_sv AND v.Active = 1
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = v.ID_chuyen_nganh
    WHERE mtc.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
      AND (IFNULL(pID_he, 0) = 0 OR v.ID_he = pID_he) AND (IFNULL(pID_khoa, 0) = 0 OR v.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR v.Khoa_hoc = pKhoa_hoc) AND (IFNULL(pID_nganh, 0) = 0 OR cn.ID_nganh = pID_nganh)
      AND (IFNULL(pID_chuyen_nganh, 0) = 0 OR v.ID_chuyen_nganh = pID_chuyen_nganh)
      AND NOT EXISTS (SELECT 1 FROM svToChucThiChiTiet ct JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
                      WHERE ct.ID_sv = v.ID_sv AND t.ID_mon = pID_mon AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
                        AND (IFNULL(pDot_thi, 0) = 0 OR t.Dot_thi = pDot_thi))
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
-- The credit class: its course, term, lecturer and how many students registered
CREATE PROCEDURE sp_tkbThongTnLopTInChi_Select(pID_lop_tc INT)
BEGIN
    SELECT ltc.*, mtc.ID_mon, mtc.ID_he, mtc.Hoc_ky, mtc.Nam_hoc, mtc.Ky_dang_ky, m.Ky_hieu, m.Ten_mon, gv.Ma_cb, gv.Ho_ten,
           (SELECT COUNT(*) FROM svDanhSachLopTinChi ds WHERE ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0) AS So_sv
    FROM tkbLopTinChi ltc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = ltc.ID_cb
    WHERE ltc.ID_lop_tc = pID_lop_tc;
END$$
DELIMITER ;
