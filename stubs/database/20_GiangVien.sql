-- MariaDB stand-in for the product's SQL Server database (not part of the product): lecturers
-- (002 UniCore GiangVien_DAL and the teacher screens): the lecturer list and record, insert, update,
-- delete, checks, departments, the subjects a lecturer teaches and their classes.

-- A lecturer with the names of gender, faculty, department, rank, degree, title and position. The
-- department is the lecturer's own ID_bm, else the first department that lists them.
CREATE OR REPLACE VIEW v_htGiangVien AS
SELECT gv.ID_cb, gv.Ma_cb, gv.Ten, gv.Ho_ten, gv.ID_gioi_tinh, gt.Gioi_tinh, gv.Ngay_sinh,
       gv.ID_khoa, k.Ten_khoa, COALESCE(NULLIF(gv.ID_bm, 0), bmgv.ID_bm) AS ID_bm, bm.Bo_mon,
       gv.ID_hoc_ham, hh.Hoc_ham, gv.ID_hoc_vi, hv.Hoc_vi, gv.ID_chuc_danh, cd.Chuc_danh,
       gv.ID_chuc_vu, cv.Chuc_vu, gv.Email, gv.So_dien_thoai, gv.Dia_chi_lien_he, gv.Co_huu,
       gv.Kiem_giang, gv.Thinh_giang, gv.Not_active, gv.He_so_luong, gv.So_CMND, gv.Ma_so_thue,
       gv.So_tai_khoan, gv.Chu_tai_khoan, gv.Ten_dang_nhap
FROM tkbGiaoVien gv
LEFT JOIN (SELECT ID_cb, MIN(ID_bm) AS ID_bm FROM tkbBoMonGiangVien GROUP BY ID_cb) bmgv ON bmgv.ID_cb = gv.ID_cb
LEFT JOIN tkbBoMon bm ON bm.ID_bm = COALESCE(NULLIF(gv.ID_bm, 0), bmgv.ID_bm)
LEFT JOIN svGioiTinh gt ON gt.ID_gioi_tinh = gv.ID_gioi_tinh
LEFT JOIN svKhoa k ON k.ID_khoa = gv.ID_khoa
LEFT JOIN tkbHocHam hh ON hh.ID_hoc_ham = gv.ID_hoc_ham
LEFT JOIN tkbHocVi hv ON hv.ID_hoc_vi = gv.ID_hoc_vi
LEFT JOIN tkbChucDanh cd ON cd.ID_chuc_danh = gv.ID_chuc_danh
LEFT JOIN tkbChucVu cv ON cv.ID_chuc_vu = gv.ID_chuc_vu;

DROP PROCEDURE IF EXISTS sp_htGiangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_Load;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_Load_List;
DROP PROCEDURE IF EXISTS sp_htGiangVien_Insert;
DROP PROCEDURE IF EXISTS sp_htGiangVien_Update;
DROP PROCEDURE IF EXISTS sp_ptGiaoVien_Update;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_Delete;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_CheckExist_ID;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_CheckExist_Ma;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVien_GetMaxID;
DROP PROCEDURE IF EXISTS sp_tkbBoMonGiangVien_Insert;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonDay_Load;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonDay_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonDay_Insert;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonDay_Delete;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonLop_Load;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonLop_Insert;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonLop_Delete_Lop;
DROP PROCEDURE IF EXISTS sp_tkbGiaoVienMonLop_Delete_Mon;
DELIMITER $$
CREATE PROCEDURE sp_htGiangVien_Load_List()
BEGIN
    SELECT * FROM v_htGiangVien ORDER BY Ten, Ho_ten;
END$$
CREATE PROCEDURE sp_tkbGiaoVien_Load(pID_cb INT)
BEGIN
    SELECT * FROM v_htGiangVien WHERE ID_cb = pID_cb;
END$$
CREATE PROCEDURE sp_tkbGiaoVien_Load_List()
BEGIN
    SELECT * FROM tkbGiaoVien ORDER BY Ten, Ho_ten;
END$$
-- An empty given name is taken from the last word of the full name.
CREATE PROCEDURE sp_htGiangVien_Insert(pMa_cb VARCHAR(20), pTen VARCHAR(50), pHo_ten VARCHAR(200), pID_gioi_tinh INT,
    pNgay_sinh DATETIME, pID_khoa INT, pID_hoc_ham INT, pID_hoc_vi INT, pID_chuc_danh INT, pID_chuc_vu INT,
    pNot_active BOOLEAN, pSo_dien_thoai VARCHAR(50), pEmail VARCHAR(100), pDia_chi_lien_he VARCHAR(200),
    pCo_huu BOOLEAN, pKiem_giang BOOLEAN, pThinh_giang BOOLEAN)
BEGIN
    INSERT INTO tkbGiaoVien (Ma_cb, Ten, Ho_ten, ID_gioi_tinh, Ngay_sinh, ID_khoa, ID_hoc_ham, ID_hoc_vi, ID_chuc_danh,
        ID_chuc_vu, Not_active, So_dien_thoai, Email, Dia_chi_lien_he, Co_huu, Kiem_giang, Thinh_giang)
    VALUES (pMa_cb, IF(COALESCE(pTen, '') = '', SUBSTRING_INDEX(TRIM(pHo_ten), ' ', -1), pTen), pHo_ten, pID_gioi_tinh,
        pNgay_sinh, pID_khoa, pID_hoc_ham, pID_hoc_vi, pID_chuc_danh, pID_chuc_vu, COALESCE(pNot_active, 0),
        pSo_dien_thoai, pEmail, pDia_chi_lien_he, COALESCE(pCo_huu, 0), COALESCE(pKiem_giang, 0), COALESCE(pThinh_giang, 0));
END$$
CREATE PROCEDURE sp_htGiangVien_Update(pMa_cb VARCHAR(20), pTen VARCHAR(50), pHo_ten VARCHAR(200), pID_gioi_tinh INT,
    pNgay_sinh DATETIME, pID_khoa INT, pID_hoc_ham INT, pID_hoc_vi INT, pID_chuc_danh INT, pID_chuc_vu INT,
    pNot_active BOOLEAN, pSo_dien_thoai VARCHAR(50), pEmail VARCHAR(100), pDia_chi_lien_he VARCHAR(200),
    pCo_huu BOOLEAN, pKiem_giang BOOLEAN, pThinh_giang BOOLEAN, pID_cb INT)
BEGIN
    UPDATE tkbGiaoVien SET Ma_cb = pMa_cb, Ten = IF(COALESCE(pTen, '') = '', SUBSTRING_INDEX(TRIM(pHo_ten), ' ', -1), pTen),
        Ho_ten = pHo_ten, ID_gioi_tinh = pID_gioi_tinh, Ngay_sinh = pNgay_sinh, ID_khoa = pID_khoa,
        ID_hoc_ham = pID_hoc_ham, ID_hoc_vi = pID_hoc_vi, ID_chuc_danh = pID_chuc_danh, ID_chuc_vu = pID_chuc_vu,
        Not_active = COALESCE(pNot_active, 0), So_dien_thoai = pSo_dien_thoai, Email = pEmail,
        Dia_chi_lien_he = pDia_chi_lien_he, Co_huu = COALESCE(pCo_huu, 0), Kiem_giang = COALESCE(pKiem_giang, 0),
        Thinh_giang = COALESCE(pThinh_giang, 0)
    WHERE ID_cb = pID_cb;
END$$
-- A lecturer's login name and password
CREATE PROCEDURE sp_ptGiaoVien_Update(pID_cb INT, pTen_dang_nhap VARCHAR(50), pMat_khau VARCHAR(100))
BEGIN
    UPDATE tkbGiaoVien SET Ten_dang_nhap = pTen_dang_nhap, Mat_khau = pMat_khau WHERE ID_cb = pID_cb;
END$$
-- The lecturer with their department places, subjects and classes
CREATE PROCEDURE sp_tkbGiaoVien_Delete(pID_cb INT)
BEGIN
    DELETE FROM tkbBoMonGiangVien WHERE ID_cb = pID_cb;
    DELETE FROM tkbGiaoVienMonDay WHERE ID_cb = pID_cb;
    DELETE FROM tkbGiaoVienMonLop WHERE ID_cb = pID_cb;
    DELETE FROM tkbGiaoVien WHERE ID_cb = pID_cb;
END$$
-- The callers read the first cell as a count.
CREATE PROCEDURE sp_tkbGiaoVien_CheckExist_ID(pID_cb INT)
BEGIN
    SELECT COUNT(*) FROM tkbGiaoVien WHERE ID_cb = pID_cb;
END$$
CREATE PROCEDURE sp_tkbGiaoVien_CheckExist_Ma(pMa_cb VARCHAR(20))
BEGIN
    SELECT COUNT(*) FROM tkbGiaoVien WHERE Ma_cb = pMa_cb;
END$$
CREATE PROCEDURE sp_tkbGiaoVien_GetMaxID()
BEGIN
    SELECT MAX(ID_cb) FROM tkbGiaoVien;
END$$
CREATE PROCEDURE sp_tkbBoMonGiangVien_Insert(pID_bm INT, pID_cb INT)
BEGIN
    INSERT INTO tkbBoMonGiangVien (ID_bm, ID_cb) VALUES (pID_bm, pID_cb);
END$$
-- Subjects lecturers teach; 0 (or NULL) for a lecturer, subject or department means any.
CREATE PROCEDURE sp_tkbGiaoVienMonDay_Load(pID_cb INT, pID_mon INT, pID_bm INT)
BEGIN
    SELECT md.ID_cb, gv.Ma_cb, gv.Ho_ten, md.ID_mon, mh.Ky_hieu, mh.Ten_mon, mh.ID_bm
    FROM tkbGiaoVienMonDay md
    INNER JOIN tkbGiaoVien gv ON gv.ID_cb = md.ID_cb
    INNER JOIN svMonHoc mh ON mh.ID_mon = md.ID_mon
    WHERE (COALESCE(pID_cb, 0) = 0 OR md.ID_cb = pID_cb) AND (COALESCE(pID_mon, 0) = 0 OR md.ID_mon = pID_mon)
      AND (COALESCE(pID_bm, 0) = 0 OR mh.ID_bm = pID_bm)
    ORDER BY mh.Ky_hieu;
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonDay_CheckExist(pID_cb INT, pID_mon INT)
BEGIN
    SELECT ID_cb, ID_mon FROM tkbGiaoVienMonDay WHERE ID_cb = pID_cb AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonDay_Insert(pID_cb INT, pID_mon INT)
BEGIN
    INSERT INTO tkbGiaoVienMonDay (ID_cb, ID_mon) VALUES (pID_cb, pID_mon);
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonDay_Delete(pID_cb INT, pID_mon INT)
BEGIN
    DELETE FROM tkbGiaoVienMonDay WHERE ID_cb = pID_cb AND ID_mon = pID_mon;
END$$
-- The classes a lecturer teaches a subject to
CREATE PROCEDURE sp_tkbGiaoVienMonLop_Load(pID_cb INT, pID_mon INT)
BEGIN
    SELECT ml.ID_cb, ml.ID_mon, ml.ID_lop, l.Ten_lop, ml.Hoc_ky, ml.Nam_hoc
    FROM tkbGiaoVienMonLop ml
    LEFT JOIN svLop l ON l.ID_lop = ml.ID_lop
    WHERE ml.ID_cb = pID_cb AND ml.ID_mon = pID_mon
    ORDER BY ml.Nam_hoc, ml.Hoc_ky, l.Ten_lop;
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonLop_Insert(pID_cb INT, pID_mon INT, pID_lop INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    INSERT INTO tkbGiaoVienMonLop (ID_cb, ID_mon, ID_lop, Hoc_ky, Nam_hoc) VALUES (pID_cb, pID_mon, pID_lop, pHoc_ky, pNam_hoc);
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonLop_Delete_Lop(pID_cb INT, pID_mon INT, pID_lop INT)
BEGIN
    DELETE FROM tkbGiaoVienMonLop WHERE ID_cb = pID_cb AND ID_mon = pID_mon AND ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_tkbGiaoVienMonLop_Delete_Mon(pID_cb INT, pID_mon INT)
BEGIN
    DELETE FROM tkbGiaoVienMonLop WHERE ID_cb = pID_cb AND ID_mon = pID_mon;
END$$
DELIMITER ;
