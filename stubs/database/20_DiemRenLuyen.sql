-- MariaDB stand-in for the product's SQL Server database (not part of the product): the conduct scores of
-- DiemRenLuyenDAL: the criteria and the marks per criterion, the term scores with the terms of a year or
-- of the whole course, discipline and awards, the weights of the rule set, the saved term / year / whole-course
-- conduct scores and the count of each band per class.

DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_TieuChi_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_Chitiet_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_Ky_Chon;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_HocKy_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_NamHoc_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_ToanKhoa_Load;
DROP PROCEDURE IF EXISTS sp_svKyLuat_TongHopRenLuyen_Load;
DROP PROCEDURE IF EXISTS sp_svKhenthuong_TongHopRenLuyen_Load;
DROP PROCEDURE IF EXISTS sp_svHe_Load_QuyChe_Nhom;
DELIMITER $$
-- The criteria marked for the classes' students in the term
CREATE PROCEDURE sp_svDiemRenLuyen_TieuChi_Load(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_loai_rl, l.STT, l.Ten_loai, l.Diem_toi_da
    FROM svLoaiRenLuyen l
    WHERE EXISTS (SELECT 1 FROM svDiemRenLuyen d INNER JOIN svDanhSach ds ON ds.ID_sv = d.ID_sv
                  WHERE d.ID_loai_rl = l.ID_loai_rl AND d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc
                    AND (IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0))
    ORDER BY l.STT, l.ID_loai_rl;
END$$
-- The mark of each criterion of the classes' students in the term
CREATE PROCEDURE sp_svDiemRenLuyen_Chitiet_Load(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT d.ID_sv, d.Hoc_ky, d.Nam_hoc, d.ID_loai_rl, d.Diem
    FROM svDiemRenLuyen d
    WHERE d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc
      AND d.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY d.ID_sv, d.ID_loai_rl;
END$$
-- Each student's term score (the sum over the criteria, So_tieu_chi criteria marked) for the term (pHoc_ky, pNam_hoc),
-- the main terms of a year (pNam_hoc) or every term; Nam_hoc_dau / Nam_hoc_cuoi the student's first and last scored year
CREATE PROCEDURE sp_svDiemRenLuyen_Ky_Chon(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT k.* FROM (
    SELECT d.ID_sv, d.Hoc_ky, d.Nam_hoc, SUM(IFNULL(d.Diem, 0)) AS Diem, COUNT(*) AS So_tieu_chi,
           MIN(MIN(d.Nam_hoc)) OVER (PARTITION BY d.ID_sv) AS Nam_hoc_dau, MAX(MAX(d.Nam_hoc)) OVER (PARTITION BY d.ID_sv) AS Nam_hoc_cuoi
    FROM svDiemRenLuyen d
    WHERE (pHoc_ky IS NULL OR d.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR d.Nam_hoc = pNam_hoc)
      AND (pHoc_ky IS NOT NULL OR d.Hoc_ky IN (1, 2))
      AND d.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    GROUP BY d.ID_sv, d.Hoc_ky, d.Nam_hoc
    ) k
    ORDER BY k.ID_sv, k.Nam_hoc, k.Hoc_ky;
END$$
CREATE PROCEDURE sp_svDiemRenLuyen_HocKy_Load(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemRenLuyen_Ky_Chon(pID_lops, pHoc_ky, pNam_hoc);
END$$
CREATE PROCEDURE sp_svDiemRenLuyen_NamHoc_Load(IN pID_lops VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemRenLuyen_Ky_Chon(pID_lops, NULL, pNam_hoc);
END$$
CREATE PROCEDURE sp_svDiemRenLuyen_ToanKhoa_Load(IN pID_lops VARCHAR(4000))
BEGIN
    CALL sp_svDiemRenLuyen_Ky_Chon(pID_lops, NULL, NULL);
END$$
-- The discipline of the classes' students in the term (pHoc_ky 0 or NULL: the year; pNam_hoc NULL too: every year)
CREATE PROCEDURE sp_svKyLuat_TongHopRenLuyen_Load(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT k.ID_ky_luat, k.ID_sv, k.Hoc_ky, k.Nam_hoc, IFNULL(k.Muc_xu_ly, 0) AS Muc_xu_ly, IFNULL(k.Xu_ly, '') AS Xu_ly, k.Ly_do
    FROM svKyLuat k
    WHERE (IFNULL(pHoc_ky, 0) = 0 OR k.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR k.Nam_hoc = pNam_hoc)
      AND k.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY k.ID_sv, k.Muc_xu_ly DESC;
END$$
CREATE PROCEDURE sp_svKhenthuong_TongHopRenLuyen_Load(IN pID_lops VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT k.ID_khen_thuong, k.ID_sv, k.Hoc_ky, k.Nam_hoc, IFNULL(k.Hinh_thuc, '') AS Hinh_thuc, k.Ly_do
    FROM svKhenThuong k
    WHERE (IFNULL(pHoc_ky, 0) = 0 OR k.Hoc_ky = pHoc_ky) AND (IFNULL(pNam_hoc, '') = '' OR k.Nam_hoc = pNam_hoc)
      AND k.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE IFNULL(pID_lops, '') = '' OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY k.ID_sv;
END$$
-- A group of parameters of a rule set: the group named Nhom_tham_so, or the keys starting with the name given
-- (He_so_ky gives He_so_ky1, He_so_ky2, ...)
CREATE PROCEDURE sp_svHe_Load_QuyChe_Nhom(IN pQuy_che INT, IN pMa_tham_so VARCHAR(100))
BEGIN
    SELECT q.ID_tham_so, q.Quy_che, q.Ma_tham_so, q.Ten_tham_so, q.Gia_tri, q.Nhom_tham_so
    FROM svThamSoQuyChe q
    WHERE q.Quy_che = pQuy_che
      AND (IFNULL(pMa_tham_so, '') = '' OR q.Nhom_tham_so = pMa_tham_so OR q.Ma_tham_so LIKE CONCAT(pMa_tham_so, '%'))
    ORDER BY q.Ma_tham_so;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenHocKy_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenNamHoc_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenToanKhoa_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_ThongKeXepLoai;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenHocKy_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenNamHoc_ThongKeXepLoaiLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyenToanKhoa_ThongKeXepLoaiLop_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svDiemRenLuyenHocKy_Insert(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_sv INT, IN pTong_diem_RL DOUBLE, IN pID_xep_loai INT,
                                               IN pHa_diem_rl_ky BOOLEAN, IN pKy_luat_ky VARCHAR(500), IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemRenLuyenHocKy WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemRenLuyenHocKy (ID_sv, Hoc_ky, Nam_hoc, Tong_diem_RL, ID_xep_loai, Ha_diem_rl_ky, Ky_luat, CreateUserName, CreateDate)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pTong_diem_RL, pID_xep_loai, pHa_diem_rl_ky, pKy_luat_ky, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemRenLuyenNamHoc_Insert(IN pNam_hoc VARCHAR(10), IN pID_sv INT, IN pTong_diem_RL DOUBLE, IN pID_xep_loai INT,
    IN pTong_diem_rl_ky1 DOUBLE, IN pID_xep_loai_ky1 INT, IN pHa_diem_rl_ky1 BOOLEAN, IN pKy_luat_ky1 VARCHAR(500),
    IN pTong_diem_rl_ky2 DOUBLE, IN pID_xep_loai_ky2 INT, IN pHa_diem_rl_ky2 BOOLEAN, IN pKy_luat_ky2 VARCHAR(500), IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemRenLuyenNamHoc WHERE ID_sv = pID_sv AND Nam_hoc = pNam_hoc;
    INSERT INTO svDiemRenLuyenNamHoc (ID_sv, Nam_hoc, Tong_diem_RL, ID_xep_loai, Tong_diem_rl_ky1, ID_xep_loai_ky1, Ha_diem_rl_ky1, Ky_luat_ky1,
        Tong_diem_rl_ky2, ID_xep_loai_ky2, Ha_diem_rl_ky2, Ky_luat_ky2, CreateUserName, CreateDate)
    VALUES (pID_sv, pNam_hoc, pTong_diem_RL, pID_xep_loai, pTong_diem_rl_ky1, pID_xep_loai_ky1, pHa_diem_rl_ky1, pKy_luat_ky1,
        pTong_diem_rl_ky2, pID_xep_loai_ky2, pHa_diem_rl_ky2, pKy_luat_ky2, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svDiemRenLuyenToanKhoa_Insert(IN pID_sv INT, IN pTong_diem_RL DOUBLE, IN pID_xep_loai INT, IN pKy_luat VARCHAR(500),
                                                  IN pTinh_theo_ky BOOLEAN, IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svDiemRenLuyenToanKhoa WHERE ID_sv = pID_sv;
    INSERT INTO svDiemRenLuyenToanKhoa (ID_sv, Tong_diem_RL, ID_xep_loai, Ky_luat, Tinh_theo_ky, CreateUserName, CreateDate)
    VALUES (pID_sv, pTong_diem_RL, pID_xep_loai, pKy_luat, pTinh_theo_ky, pCreateUserName, NOW());
END$$
-- How many students of each class got each band: pLoai 'HK' the term's scores, 'NH' the year's, 'TK' the whole course's
CREATE PROCEDURE sp_svDiemRenLuyen_ThongKeXepLoai(IN pLoai VARCHAR(2), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
                                                  IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh, l.ID_lop, l.Ten_lop, r.ID_xep_loai, COUNT(*) AS Tong_so_sv, MAX(r.CreateDate) AS Ngay_tong_hop
    FROM (SELECT ID_sv, ID_xep_loai, CreateDate FROM svDiemRenLuyenHocKy WHERE pLoai = 'HK' AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc
          UNION ALL SELECT ID_sv, ID_xep_loai, CreateDate FROM svDiemRenLuyenNamHoc WHERE pLoai = 'NH' AND Nam_hoc = pNam_hoc
          UNION ALL SELECT ID_sv, ID_xep_loai, CreateDate FROM svDiemRenLuyenToanKhoa WHERE pLoai = 'TK') r
    INNER JOIN svDanhSach ds ON ds.ID_sv = r.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE (IFNULL(pID_he, 0) = 0 OR l.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR l.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    GROUP BY l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, l.ID_lop, l.Ten_lop, r.ID_xep_loai
    ORDER BY l.Ten_lop, r.ID_xep_loai;
END$$
CREATE PROCEDURE sp_svDiemRenLuyenHocKy_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
                                                                    IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemRenLuyen_ThongKeXepLoai('HK', pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, pHoc_ky, pNam_hoc);
END$$
CREATE PROCEDURE sp_svDiemRenLuyenNamHoc_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
                                                                     IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemRenLuyen_ThongKeXepLoai('NH', pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, pNam_hoc);
END$$
CREATE PROCEDURE sp_svDiemRenLuyenToanKhoa_ThongKeXepLoaiLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemRenLuyen_ThongKeXepLoai('TK', pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
END$$
DELIMITER ;
