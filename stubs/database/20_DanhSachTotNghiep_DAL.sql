-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachTotNghiep_DAL (graduation review results: graduates (Trang_thai 1) and not graduated (0) per
-- student and major, diploma numbers, papers handed back, graduation sign-up). 001 DiemTongHopDAL and
-- DiemHocVu_DAL call the ChuaTotNghiep lists and the delete with the same parameters.
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_Locked;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDANHSACHTOTNGHIEP_Load_KhenThuong;
DROP PROCEDURE IF EXISTS sp_svDANHSACHTOTNGHIEP_Load_TongHop;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepDangKy_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachChuaTotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachChuaTotNghiepNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDANHSACHTOTNGHIEP_SinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svDANHSACHTOTNGHIEP_ThangDiem10_SinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_SoBang;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_SoVaoSo;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_SoVaoSo_BanSao;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_TrangThai;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Update_TraGiayTo;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachChuaTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepDangKy_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepDangKy_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiepDangKy_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_Locked(IN pID_sv INT, IN pNganh INT, IN pLocked BOOLEAN)
BEGIN
    UPDATE svDanhSachTotNghiep SET Locked = IFNULL(pLocked, 0) WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
END$$
-- Graduates of the review (round Lan_thu, year Nam_hoc; 0 / NULL: any) in the selected classes.
CREATE PROCEDURE sp_svDanhSachTotNghiep_Load_List(IN pLan_thu INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
    IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.ID_gioi_tinh, s.Noi_sinh, l.ID_lop, l.Ten_lop, l.Khoa_hoc, l.Nien_khoa,
           x.Ma_xep_hang AS Ma_xep_loai, x.Xep_hang
    FROM svDanhSachTotNghiep t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepHangTotNghiep x ON x.ID_xep_hang = t.ID_xep_loai
    WHERE t.Trang_thai = 1 AND t.Nganh = IFNULL(pNganh, 1)
      AND (pLan_thu IS NULL OR pLan_thu = 0 OR t.Lan_thu = pLan_thu)
      AND (pNam_hoc IS NULL OR pNam_hoc = '' OR t.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- Second-major graduates of the listed programmes (ID_dt of svDanhSachNganh2).
CREATE PROCEDURE sp_svDanhSachTotNghiepNganh2_Load_List(IN pLan_thu INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT,
    IN pKhoa_hoc INT, IN pdsID_dt VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.ID_gioi_tinh, s.Noi_sinh, n.ID_dt, n.Khoa_hoc2,
           x.Ma_xep_hang AS Ma_xep_loai, x.Xep_hang
    FROM svDanhSachTotNghiep t
    INNER JOIN svDanhSachNganh2 n ON n.ID_sv = t.ID_sv
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svXepHangTotNghiep x ON x.ID_xep_hang = t.ID_xep_loai
    WHERE t.Trang_thai = 1 AND t.Nganh = IFNULL(pNganh, 2)
      AND (pLan_thu IS NULL OR pLan_thu = 0 OR t.Lan_thu = pLan_thu)
      AND (pNam_hoc IS NULL OR pNam_hoc = '' OR t.Nam_hoc = pNam_hoc)
      AND FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
    ORDER BY s.Ma_sv;
END$$
-- Graduates of the cohort whose ranking is one of the two highest bands of their system (to be commended).
CREATE PROCEDURE sp_svDANHSACHTOTNGHIEP_Load_KhenThuong(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT)
BEGIN
    SELECT t.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, t.Nam_hoc, t.TBCHT_Tot_nghiep, t.TBCHT_Tot_nghiep10,
           t.ID_xep_loai, x.Xep_hang, t.Xep_loai_tot_nghiep, t.So_hieu_bang
    FROM svDanhSachTotNghiep t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svXepHangTotNghiep x ON x.ID_xep_hang = t.ID_xep_loai
    WHERE t.Trang_thai = 1 AND t.Nganh = 1
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
      AND (SELECT COUNT(*) FROM svXepHangTotNghiep y WHERE IFNULL(y.ID_he, 0) = IFNULL(x.ID_he, 0) AND y.Tu_diem > x.Tu_diem) < 2
    ORDER BY t.TBCHT_Tot_nghiep DESC, s.Ma_sv;
END$$
-- The year's review per class: reviewed, graduated, not graduated, passed the graduation subjects
-- (TBCHT_Mon_TN >= Diem_dat_mon_TN), and graduates per ranking.
CREATE PROCEDURE sp_svDANHSACHTOTNGHIEP_Load_TongHop(IN pNam_hoc VARCHAR(10), IN pDiem_dat_mon_TN DOUBLE)
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.Khoa_hoc, h.Ten_he, k.Ten_khoa, t.Nam_hoc,
           COUNT(*) AS So_xet,
           SUM(CASE WHEN t.Trang_thai = 1 THEN 1 ELSE 0 END) AS So_tot_nghiep,
           SUM(CASE WHEN t.Trang_thai = 1 THEN 0 ELSE 1 END) AS So_chua_tot_nghiep,
           SUM(CASE WHEN t.TBCHT_Mon_TN >= IFNULL(pDiem_dat_mon_TN, 0) THEN 1 ELSE 0 END) AS So_dat_mon_TN,
           SUM(CASE WHEN t.Trang_thai = 1 AND x.Ma_xep_hang = 'XS' THEN 1 ELSE 0 END) AS So_xuat_sac,
           SUM(CASE WHEN t.Trang_thai = 1 AND x.Ma_xep_hang = 'G' THEN 1 ELSE 0 END) AS So_gioi,
           SUM(CASE WHEN t.Trang_thai = 1 AND x.Ma_xep_hang = 'K' THEN 1 ELSE 0 END) AS So_kha,
           SUM(CASE WHEN t.Trang_thai = 1 AND x.Ma_xep_hang = 'TBK' THEN 1 ELSE 0 END) AS So_trung_binh_kha,
           SUM(CASE WHEN t.Trang_thai = 1 AND x.Ma_xep_hang = 'TB' THEN 1 ELSE 0 END) AS So_trung_binh
    FROM svDanhSachTotNghiep t
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svXepHangTotNghiep x ON x.ID_xep_hang = t.ID_xep_loai
    WHERE t.Nganh = 1 AND (pNam_hoc IS NULL OR t.Nam_hoc = pNam_hoc)
    GROUP BY l.ID_lop, l.Ten_lop, l.Khoa_hoc, h.Ten_he, k.Ten_khoa, t.Nam_hoc
    ORDER BY h.Ten_he, l.Khoa_hoc, l.Ten_lop;
END$$
-- Students of the selected classes who signed up for the year's graduation review.
CREATE PROCEDURE sp_svDanhSachTotNghiepDangKy_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT g.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, g.Dot_xet, g.Nam_hoc, g.Ngay_dang_ky
    FROM svDanhSachTotNghiepDangKy g
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = g.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = g.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE (pNam_hoc IS NULL OR g.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv, g.Dot_xet;
END$$
-- Students of the selected classes that the year's review did not pass (Trang_thai 0), with the reason.
CREATE PROCEDURE sp_svDanhSachChuaTotNghiep_Load_List(IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_lop VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, l.Khoa_hoc
    FROM svDanhSachTotNghiep t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.Trang_thai <> 1 AND t.Nganh = IFNULL(pNganh, 1)
      AND (pNam_hoc IS NULL OR pNam_hoc = '' OR t.Nam_hoc = pNam_hoc)
      AND (IFNULL(pdsID_lop, '') IN ('', '0') OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
      AND (pID_he IS NULL OR pID_he = 0 OR l.ID_he = pID_he)
      AND (pID_khoa IS NULL OR pID_khoa = 0 OR l.ID_khoa = pID_khoa)
      AND (pKhoa_hoc IS NULL OR pKhoa_hoc = 0 OR l.Khoa_hoc = pKhoa_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachChuaTotNghiepNganh2_Load_List(IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
    IN pdsID_dt VARCHAR(4000), IN pNganh INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, n.ID_dt, n.Khoa_hoc2
    FROM svDanhSachTotNghiep t
    INNER JOIN svDanhSachNganh2 n ON n.ID_sv = t.ID_sv
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    WHERE t.Trang_thai <> 1 AND t.Nganh = IFNULL(pNganh, 2)
      AND (pNam_hoc IS NULL OR pNam_hoc = '' OR t.Nam_hoc = pNam_hoc)
      AND FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
    ORDER BY s.Ma_sv;
END$$
-- A student's graduation record (first major first) with the class and the ranking on the 4 scale.
CREATE PROCEDURE sp_svDANHSACHTOTNGHIEP_SinhVien_Load(IN pID_sv INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.ID_gioi_tinh, s.Noi_sinh, s.Ngay_nhap_hoc, s.ID_quoc_tich,
           l.Ten_lop, l.Khoa_hoc, l.Nien_khoa, x.Ma_xep_hang AS Ma_xep_loai, x.Xep_hang, x.Xep_hang_en
    FROM svDanhSachTotNghiep t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svXepHangTotNghiep x ON x.ID_xep_hang = t.ID_xep_loai
    WHERE t.ID_sv = pID_sv
    ORDER BY t.Nganh;
END$$
-- The same with the ranking on the 10 scale (the band that holds TBCHT_Tot_nghiep10).
CREATE PROCEDURE sp_svDANHSACHTOTNGHIEP_ThangDiem10_SinhVien_Load(IN pID_sv INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.ID_gioi_tinh, s.Noi_sinh, s.Ngay_nhap_hoc, s.ID_quoc_tich,
           l.Ten_lop, l.Khoa_hoc, l.Nien_khoa,
           (SELECT x.Xep_hang FROM svXepHangTotNghiepThangDiem10 x
             WHERE (x.ID_he IS NULL OR x.ID_he = l.ID_he) AND t.TBCHT_Tot_nghiep10 >= x.Tu_diem AND t.TBCHT_Tot_nghiep10 <= x.Den_diem
             ORDER BY x.ID_he DESC LIMIT 1) AS Xep_hang,
           (SELECT x.Xep_hang_en FROM svXepHangTotNghiepThangDiem10 x
             WHERE (x.ID_he IS NULL OR x.ID_he = l.ID_he) AND t.TBCHT_Tot_nghiep10 >= x.Tu_diem AND t.TBCHT_Tot_nghiep10 <= x.Den_diem
             ORDER BY x.ID_he DESC LIMIT 1) AS Xep_hang_en
    FROM svDanhSachTotNghiep t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.ID_sv = pID_sv
    ORDER BY t.Nganh;
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_SoBang(IN pID_sv INT, IN pSo_hieu_bang VARCHAR(50), IN pSo_quyet_dinh VARCHAR(50),
    IN pNgay_quyet_dinh VARCHAR(30), IN pNganh INT, IN pSo_vao_so VARCHAR(50))
BEGIN
    UPDATE svDanhSachTotNghiep SET So_hieu_bang = pSo_hieu_bang, So_quyet_dinh = pSo_quyet_dinh, Ngay_quyet_dinh = pNgay_quyet_dinh,
        So_vao_so = pSo_vao_so
    WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_SoVaoSo(IN pID_sv INT, IN pSo_vao_so VARCHAR(50), IN pNgay_cap_bang VARCHAR(30), IN pNganh INT)
BEGIN
    UPDATE svDanhSachTotNghiep SET So_vao_so = pSo_vao_so, Ngay_cap_bang = pNgay_cap_bang
    WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_SoVaoSo_BanSao(IN pID_sv INT, IN pSo_hieu_bang_ban_sao VARCHAR(50),
    IN pSo_vao_so_ban_sao VARCHAR(50), IN pNganh INT)
BEGIN
    UPDATE svDanhSachTotNghiep SET So_hieu_bang_ban_sao = pSo_hieu_bang_ban_sao, So_vao_so_ban_sao = pSo_vao_so_ban_sao
    WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
END$$
-- Sets the result of the student's review of that round and year.
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_TrangThai(IN pID_sv INT, IN pTrang_thai INT, IN pLy_do VARCHAR(2000), IN pLan_thu INT, IN pNam_hoc VARCHAR(10))
BEGIN
    UPDATE svDanhSachTotNghiep SET Trang_thai = IFNULL(pTrang_thai, 0), Ly_do = pLy_do
    WHERE ID_sv = pID_sv AND (pLan_thu IS NULL OR Lan_thu = pLan_thu) AND (pNam_hoc IS NULL OR Nam_hoc = pNam_hoc);
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Update_TraGiayTo(IN pID_sv INT, IN pBang_diem_TN BOOLEAN, IN pBang_TN BOOLEAN, IN pBan_sao_BTN BOOLEAN,
    IN pBang_diem_TN_ngay_tra DATETIME, IN pBang_TN_ngay_tra DATETIME, IN pBan_sao_BTN_ngay_tra DATETIME)
BEGIN
    UPDATE svDanhSachTotNghiep SET Bang_diem_TN = IFNULL(pBang_diem_TN, 0), Bang_TN = IFNULL(pBang_TN, 0), Ban_sao_BTN = IFNULL(pBan_sao_BTN, 0),
        Bang_diem_TN_ngay_tra = pBang_diem_TN_ngay_tra, Bang_TN_ngay_tra = pBang_TN_ngay_tra, Ban_sao_BTN_ngay_tra = pBan_sao_BTN_ngay_tra
    WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiep_Delete(IN pID_sv INT, IN pNganh INT)
BEGIN
    DELETE FROM svDanhSachTotNghiep WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
END$$
-- Removes the student's not-graduated result only.
CREATE PROCEDURE sp_svDanhSachChuaTotNghiep_Delete(IN pID_sv INT, IN pNganh INT)
BEGIN
    DELETE FROM svDanhSachTotNghiep WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1) AND Trang_thai <> 1;
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiepDangKy_Delete(IN pID_sv INT, IN pDot_xet INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svDanhSachTotNghiepDangKy WHERE ID_sv = pID_sv AND Dot_xet = pDot_xet AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiepDangKy_Insert(IN pID_sv INT, IN pDot_xet INT, IN pNam_hoc VARCHAR(10))
BEGIN
    INSERT INTO svDanhSachTotNghiepDangKy (ID_sv, Dot_xet, Nam_hoc, Ngay_dang_ky) VALUES (pID_sv, pDot_xet, pNam_hoc, NOW());
END$$
CREATE PROCEDURE sp_svDanhSachTotNghiepDangKy_CheckExist(IN pID_sv INT, IN pDot_xet INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT * FROM svDanhSachTotNghiepDangKy WHERE ID_sv = pID_sv AND Dot_xet = pDot_xet AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
