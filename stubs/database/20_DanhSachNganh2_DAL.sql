-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanhSachNganh2_DAL's
-- procedures (students in a second major, its programs, online sign-up periods).
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_DangKyOnline_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_ChuongTrinhDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svDanhSachSinhVienNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTao_IDDT_Get_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2NgungHoc_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2ThoiHoc_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Update_ID_dt_moi;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2QuyDinhDangKy_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2QuyDinhDangKy_Delete;
DELIMITER $$
-- Online second-major requests of the students of the classes
CREATE PROCEDURE sp_svDanhSachNganh2_DangKyOnline_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT dk.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, dk.ID_dt, ct.Ten_chuong_trinh, dk.Ngay_dang_ky,
           dk.Ghi_chu
    FROM svDanhSachNganh2DangKy dk
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = dk.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = dk.ID_sv AND ds.Active = 1
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = dk.ID_dt
    WHERE pdsID_lop IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
-- Training programs, with names, that a second major can be
CREATE PROCEDURE sp_svDanhSachNganh2_ChuongTrinhDaoTao_Load_List()
BEGIN
    SELECT ct.ID_dt, ct.Ten_chuong_trinh, ct.ID_he, h.Ten_he, ct.Khoa_hoc, ct.ID_nganh, n.Ten_nganh, ct.ID_chuyen_nganh,
           cn.Chuyen_nganh
    FROM svChuongTrinhDaoTao ct
    LEFT JOIN svHe h ON h.ID_he = ct.ID_he
    LEFT JOIN svNganh n ON n.ID_nganh = ct.ID_nganh
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = ct.ID_chuyen_nganh
    ORDER BY ct.Khoa_hoc DESC, n.Ten_nganh, cn.Chuyen_nganh;
END$$
-- Every second-major enrolment, stopped ones included, with its decision (the active students of one
-- programme, sp_svDanhSachNganh2_Load_List, are listed by 20_DiemMonHoc.sql for this class and 001 alike)
CREATE PROCEDURE sp_svDanhSachNganh2_Load_List_All()
BEGIN
    SELECT n2.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, n2.ID_dt, n2.ID_dt AS ID_dt2, ct.Ten_chuong_trinh,
           n2.Hoc_ky, n2.Nam_hoc, n2.So_QD, n2.Ngay_QD, n2.Noi_dung, n2.Ngung_hoc, n2.Thoi_hoc, n2.Khoa_hoc2
    FROM svDanhSachNganh2 n2
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = n2.ID_sv
    LEFT JOIN svDanhSach ds ON ds.ID_sv = n2.ID_sv AND ds.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = n2.ID_dt
    ORDER BY ct.Ten_chuong_trinh, hs.Ho_ten;
END$$
-- Programs of the major / specialisation, other than the one the student (Ma_sv) already follows
CREATE PROCEDURE sp_svDanhSachSinhVienNganh2_Load_List(pID_nganh INT, pID_chuyen_nganh INT, pMa_sv VARCHAR(20))
BEGIN
    SELECT ct.ID_dt, ct.Ten_chuong_trinh, ct.ID_he, ct.Khoa_hoc, ct.ID_nganh, ct.ID_chuyen_nganh
    FROM svChuongTrinhDaoTao ct
    WHERE (pID_nganh IS NULL OR pID_nganh = 0 OR ct.ID_nganh = pID_nganh)
      AND (pID_chuyen_nganh IS NULL OR pID_chuyen_nganh = 0 OR ct.ID_chuyen_nganh = pID_chuyen_nganh)
      AND ct.ID_dt NOT IN (SELECT l.ID_dt FROM svLop l INNER JOIN svDanhSach ds ON ds.ID_lop = l.ID_lop
                           INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv WHERE hs.Ma_sv = IFNULL(pMa_sv, ''))
    ORDER BY ct.Khoa_hoc DESC, ct.Ten_chuong_trinh;
END$$
CREATE PROCEDURE sp_svChuongTrinhDaoTao_IDDT_Get_List(pID_he INT, pKhoa_hoc INT, pID_chuyen_nganh INT)
BEGIN
    SELECT ID_dt, Ten_chuong_trinh FROM svChuongTrinhDaoTao
    WHERE ID_he = pID_he AND Khoa_hoc = pKhoa_hoc AND ID_chuyen_nganh = pID_chuyen_nganh;
END$$
CREATE PROCEDURE sp_svDanhSachNganh2_Insert(pID_sv INT, pID_dt INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pSo_QD VARCHAR(50),
    pNgay_QD DATETIME, pNoi_dung VARCHAR(1000), pNgung_hoc BOOLEAN, pKhoa_hoc2 INT)
BEGIN
    INSERT INTO svDanhSachNganh2 (ID_sv, ID_dt, Hoc_ky, Nam_hoc, So_QD, Ngay_QD, Noi_dung, Ngung_hoc, Khoa_hoc2)
    VALUES (pID_sv, pID_dt, pHoc_ky, pNam_hoc, pSo_QD, pNgay_QD, pNoi_dung, IFNULL(pNgung_hoc, 0), pKhoa_hoc2);
END$$
-- The row of the old program takes the new values, the program included
CREATE PROCEDURE sp_svDanhSachNganh2_Update(pID_sv INT, pID_dt_old INT, pID_dt INT, pHoc_ky INT, pNam_hoc VARCHAR(20),
    pSo_QD VARCHAR(50), pNgay_QD DATETIME, pNoi_dung VARCHAR(1000), pNgung_hoc BOOLEAN, pKhoa_hoc2 INT)
BEGIN
    UPDATE svDanhSachNganh2 SET ID_dt = pID_dt, Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, So_QD = pSo_QD, Ngay_QD = pNgay_QD,
        Noi_dung = pNoi_dung, Ngung_hoc = IFNULL(pNgung_hoc, 0), Khoa_hoc2 = pKhoa_hoc2
    WHERE ID_sv = pID_sv AND ID_dt = pID_dt_old;
END$$
CREATE PROCEDURE sp_svDanhSachNganh2NgungHoc_Update(pID_sv INT, pID_dt INT, pNgung_Hoc BOOLEAN)
BEGIN
    UPDATE svDanhSachNganh2 SET Ngung_hoc = pNgung_Hoc WHERE ID_sv = pID_sv AND ID_dt = pID_dt;
END$$
CREATE PROCEDURE sp_svDanhSachNganh2ThoiHoc_Update(pID_sv INT, pID_dt INT, pThoi_Hoc BOOLEAN)
BEGIN
    UPDATE svDanhSachNganh2 SET Thoi_hoc = pThoi_Hoc WHERE ID_sv = pID_sv AND ID_dt = pID_dt;
END$$
-- Moves the student from one second-major program to another, with its cohort
CREATE PROCEDURE sp_svDanhSachNganh2_Update_ID_dt_moi(pID_sv INT, pID_dt_cu INT, pID_dt_moi INT, pKhoa_hoc_moi INT)
BEGIN
    UPDATE svDanhSachNganh2 SET ID_dt = pID_dt_moi, Khoa_hoc2 = pKhoa_hoc_moi WHERE ID_sv = pID_sv AND ID_dt = pID_dt_cu;
END$$
CREATE PROCEDURE sp_svDanhSachNganh2_Delete(pID_sv INT, pID_dt INT)
BEGIN
    DELETE FROM svDanhSachNganh2 WHERE ID_sv = pID_sv AND ID_dt = pID_dt;
END$$
CREATE PROCEDURE sp_svDanhSachNganh2QuyDinhDangKy_Insert(pHoc_ky INT, pNam_hoc VARCHAR(20), pTu_ngay DATETIME, pDen_ngay DATETIME,
    pCho_dang_ky BOOLEAN, pTu_khoa_hoc INT, pDen_khoa_hoc INT, pLoai_dang_ky INT)
BEGIN
    INSERT INTO svDanhSachNganh2QuyDinhDangKy (Hoc_ky, Nam_hoc, Tu_ngay, Den_ngay, Cho_dang_ky, Tu_khoa_hoc, Den_khoa_hoc, Loai_dang_ky)
    VALUES (pHoc_ky, pNam_hoc, pTu_ngay, pDen_ngay, IFNULL(pCho_dang_ky, 0), pTu_khoa_hoc, pDen_khoa_hoc, IFNULL(pLoai_dang_ky, 0));
END$$
CREATE PROCEDURE sp_svDanhSachNganh2QuyDinhDangKy_Delete(pHoc_ky INT, pNam_hoc VARCHAR(20), pLoai_dang_ky INT)
BEGIN
    DELETE FROM svDanhSachNganh2QuyDinhDangKy WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND Loai_dang_ky = pLoai_dang_ky;
END$$
DELIMITER ;
