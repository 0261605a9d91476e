-- MariaDB stand-in for the product's SQL Server database (not part of the product): the academic status
-- decisions of DiemHocVu_DAL: the students reviewed with their programme's length and the credits they
-- registered for, their grades over the course, the warnings, expulsions and year-end decisions saved, the
-- certificates, the thesis / final-exam / not-eligible lists and the graduation list. It reads the views of
-- 20_DiemTongHop.sql.

DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_XetHocVu_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemToanKhoa_XetCanhBao_DiemHocPhan_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachLopTinChi_SinhVienDangKy_XetHocVu_Load_List;
DELIMITER $$
-- The students of the classes with what the reviews count on: the programme's credits, terms and years, the
-- first school year of the intake, the last year (and its last term) they have grades in, and the credits they
-- registered for in the term (the credits of the term's course grades where no credit-class registration exists)
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_XetHocVu_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                      IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT s.*,
           IFNULL((SELECT MAX(v.Hoc_ky_hp) FROM vsvDiemTongHopHP v WHERE v.ID_sv = s.ID_sv AND v.Nam_hoc_hp = s.Nam_hoc_cuoi), '') AS Hoc_ky_max
    FROM (
        SELECT sv.ID_sv, sv.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, sv.Nien_khoa,
               IFNULL(ct.So_hoc_trinh, 0) AS So_tin_chi, IFNULL(ct.So_ky_hoc, 8) AS So_ky_hoc,
               CEILING(IFNULL(ct.So_ky_hoc, 8) / 2) AS So_nam_dao_tao,
               IF(sv.Khoa_hoc > 1900, CONCAT(sv.Khoa_hoc, '-', sv.Khoa_hoc + 1),
                  IFNULL((SELECT MIN(v.Nam_hoc_hp) FROM vsvDiemTongHopHP v WHERE v.ID_sv = sv.ID_sv), '')) AS Nam_hoc_dau,
               IFNULL((SELECT MAX(v.Nam_hoc_hp) FROM vsvDiemTongHopHP v WHERE v.ID_sv = sv.ID_sv), '') AS Nam_hoc_cuoi,
               IFNULL(NULLIF((SELECT SUM(IFNULL(c2.So_hoc_trinh, 0)) FROM svDanhSachLopTinChi x
                              INNER JOIN tkbLopTinChi l ON l.ID_lop_tc = x.ID_lop_tc
                              INNER JOIN tkbMonTinChi m ON m.ID_mon_tc = l.ID_mon_tc
                              LEFT JOIN svChuongTrinhDaoTaoChiTiet c2 ON c2.ID_dt = sv.ID_dt AND c2.ID_mon = m.ID_mon
                              WHERE x.ID_sv = sv.ID_sv AND m.Hoc_ky = pHoc_ky AND m.Nam_hoc = pNam_hoc AND IFNULL(x.Rut_bot, 0) = 0), 0),
                      IFNULL((SELECT SUM(c3.So_hoc_trinh) FROM svDiem d
                              INNER JOIN svChuongTrinhDaoTaoChiTiet c3 ON c3.ID_dt = d.ID_dt AND c3.ID_mon = d.ID_mon
                              WHERE d.ID_sv = sv.ID_sv AND d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc), 0)) AS Tong_so_tin_chi_dang_ky_trong_ky
        FROM vsvDiemTongHopSV sv
        LEFT JOIN svChuongTrinhDaoTao ct ON ct.ID_dt = sv.ID_dt
        WHERE sv.Active = 1
          AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
          AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
          AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
          AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ) s
    ORDER BY s.Ten_lop, s.Ma_sv;
END$$
-- Every course's best grade over the course, with the term it was earned in (Hoc_ky, Nam_hoc)
CREATE PROCEDURE sp_svDiemToanKhoa_XetCanhBao_DiemHocPhan_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                    IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT * FROM tmp_svDiemTH ORDER BY ID_sv, Nam_hoc, Hoc_ky, Ky_hieu;
END$$
-- The terms (up to the one reviewed) in which a student of the classes registered for no credit class
CREATE PROCEDURE sp_svDanhSachLopTinChi_SinhVienDangKy_XetHocVu_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                                          IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT sv.ID_sv, m.Hoc_ky, m.Nam_hoc
    FROM vsvDiemTongHopSV sv
    INNER JOIN (SELECT DISTINCT Hoc_ky, Nam_hoc FROM tkbMonTinChi WHERE Hoc_ky IN (1, 2)
                AND (Nam_hoc < pNam_hoc OR (Nam_hoc = pNam_hoc AND Hoc_ky <= pHoc_ky))) m
        ON m.Nam_hoc >= CONCAT(sv.Khoa_hoc, '-', sv.Khoa_hoc + 1)
    WHERE sv.Active = 1
      AND NOT EXISTS (SELECT 1 FROM svDanhSachLopTinChi x INNER JOIN tkbLopTinChi l ON l.ID_lop_tc = x.ID_lop_tc
                      INNER JOIN tkbMonTinChi t ON t.ID_mon_tc = l.ID_mon_tc
                      WHERE x.ID_sv = sv.ID_sv AND t.Hoc_ky = m.Hoc_ky AND t.Nam_hoc = m.Nam_hoc)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.ID_sv, m.Nam_hoc, m.Hoc_ky;
END$$
DELIMITER ;

-- Warnings and expulsions (credit system), year-end decisions (year system)
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHocCanhBao_Insert;
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHocCanhBao_Delete;
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHocCanhBao_Load_List;
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHoc_Insert;
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHoc_Delete;
DROP PROCEDURE IF EXISTS sp_svTongHopXetThoiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSach_Insert;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSach_Delete;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSach_Chon;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSachTongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSachHocTiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSachNgungHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svXetLenLopDanhSachThoiHoc_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svTongHopXetThoiHocCanhBao_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pTBCTL DOUBLE, IN pNam_dao_tao INT,
    IN pLy_do VARCHAR(1000), IN pID_lop INT, IN pTBCTK DOUBLE, IN pTong_so_tin_chi_no DOUBLE, IN pDu_lieu_xet VARCHAR(4000),
    IN pCreateUserName VARCHAR(50), IN pTBC_ky_xet DOUBLE, IN pCanh_bao_dang_ky_hoc BOOLEAN)
BEGIN
    DELETE FROM svTongHopXetThoiHocCanhBao WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
    INSERT INTO svTongHopXetThoiHocCanhBao (ID_sv, Hoc_ky, Nam_hoc, ID_lop, TBCTL, TBCTK, TBC_ky_xet, Nam_dao_tao, Tong_so_tin_chi_no, Ly_do,
        Canh_bao_dang_ky_hoc, Du_lieu_xet, CreateUserName, CreateDate)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_lop, pTBCTL, pTBCTK, pTBC_ky_xet, pNam_dao_tao, pTong_so_tin_chi_no, pLy_do,
        pCanh_bao_dang_ky_hoc, pDu_lieu_xet, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svTongHopXetThoiHocCanhBao_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svTongHopXetThoiHocCanhBao WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
-- Every warning saved for the classes' students, oldest first
CREATE PROCEDURE sp_svTongHopXetThoiHocCanhBao_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT c.*, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.Ten_lop
    FROM svTongHopXetThoiHocCanhBao c
    INNER JOIN (SELECT ID_sv, MIN(Ma_sv) AS Ma_sv, MIN(Ho_ten) AS Ho_ten, MIN(Ngay_sinh) AS Ngay_sinh, MIN(Ten_lop) AS Ten_lop
                FROM vsvDiemTongHopSV sv
                WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                  AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                  AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                  AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
                GROUP BY ID_sv) sv ON sv.ID_sv = c.ID_sv
    ORDER BY sv.Ten_lop, sv.Ma_sv, c.Nam_hoc, c.Hoc_ky;
END$$
CREATE PROCEDURE sp_svTongHopXetThoiHoc_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pLy_do VARCHAR(1000), IN pID_lop INT,
                                               IN pDu_lieu_xet VARCHAR(4000), IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svTongHopXetThoiHoc WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
    INSERT INTO svTongHopXetThoiHoc (ID_sv, Hoc_ky, Nam_hoc, ID_lop, Ly_do, Du_lieu_xet, CreateUserName, CreateDate)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_lop, pLy_do, pDu_lieu_xet, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svTongHopXetThoiHoc_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svTongHopXetThoiHoc WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svTongHopXetThoiHoc_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT c.*, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.Ten_lop
    FROM svTongHopXetThoiHoc c
    INNER JOIN (SELECT ID_sv, MIN(Ma_sv) AS Ma_sv, MIN(Ho_ten) AS Ho_ten, MIN(Ngay_sinh) AS Ngay_sinh, MIN(Ten_lop) AS Ten_lop
                FROM vsvDiemTongHopSV sv
                WHERE (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
                  AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
                  AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
                  AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
                GROUP BY ID_sv) sv ON sv.ID_sv = c.ID_sv
    ORDER BY sv.Ten_lop, sv.Ma_sv, c.Nam_hoc, c.Hoc_ky;
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSach_Insert(IN pNam_hoc VARCHAR(10), IN pID_sv INT, IN pTBCHT_nam DOUBLE, IN pTong_so_hoc_trinh_no DOUBLE,
    IN pTrang_thai INT, IN pLy_do VARCHAR(1000), IN pID_lop INT, IN pTBCHT_toan_khoa DOUBLE, IN pNam_dao_tao INT, IN pDu_lieu_xet VARCHAR(4000),
    IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svXetLenLopDanhSach WHERE ID_sv = pID_sv AND Nam_hoc = pNam_hoc;
    INSERT INTO svXetLenLopDanhSach (ID_sv, Nam_hoc, ID_lop, TBCHT_nam, TBCHT_toan_khoa, Tong_so_hoc_trinh_no, Nam_dao_tao, Trang_thai, Ly_do,
        Du_lieu_xet, CreateUserName, CreateDate)
    VALUES (pID_sv, pNam_hoc, pID_lop, pTBCHT_nam, pTBCHT_toan_khoa, pTong_so_hoc_trinh_no, pNam_dao_tao, pTrang_thai, pLy_do,
        pDu_lieu_xet, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSach_Delete(IN pNam_hoc VARCHAR(10), IN pID_sv INT)
BEGIN
    DELETE FROM svXetLenLopDanhSach WHERE ID_sv = pID_sv AND Nam_hoc = pNam_hoc;
END$$
-- The year-end decision of each of the classes' students: Trang_thai 0 continue (no decision stored), 1 suspend
-- (not eligible to continue), 2 expel. pTrang_thai NULL gives every student, otherwise those of that status.
CREATE PROCEDURE sp_svXetLenLopDanhSach_Chon(IN pTrang_thai INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                             IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, pNam_hoc AS Nam_hoc, x.TBCHT_nam, x.TBCHT_toan_khoa,
           x.Tong_so_hoc_trinh_no, x.Nam_dao_tao, IFNULL(x.Trang_thai, 0) AS Trang_thai,
           CASE IFNULL(x.Trang_thai, 0) WHEN 0 THEN 'Học tiếp' WHEN 1 THEN 'Ngừng học' ELSE 'Thôi học' END AS Ten_trang_thai,
           x.Ly_do, x.Du_lieu_xet, x.CreateUserName, x.CreateDate
    FROM vsvDiemTongHopSV sv
    LEFT JOIN svXetLenLopDanhSach x ON x.ID_sv = sv.ID_sv AND x.Nam_hoc = pNam_hoc
    WHERE sv.Active = 1 AND (pTrang_thai IS NULL OR IFNULL(x.Trang_thai, 0) = pTrang_thai)
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSachTongHop_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                         IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svXetLenLopDanhSach_Chon(NULL, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSachHocTiep_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                         IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svXetLenLopDanhSach_Chon(0, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSachNgungHoc_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                          IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svXetLenLopDanhSach_Chon(1, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
CREATE PROCEDURE sp_svXetLenLopDanhSachThoiHoc_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                         IN pdsID_lop VARCHAR(4000), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svXetLenLopDanhSach_Chon(2, pNam_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop);
END$$
DELIMITER ;

-- Second major: the students (with whether they are suspended, Ngung_hoc), their term summaries in both programmes
DROP PROCEDURE IF EXISTS sp_svDanhSachNganh2_Load_List_XetHocVu;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_Nganh1VaNganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocKy_HaiKyLienTiepNganh2_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_svDanhSachNganh2_Load_List_XetHocVu(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_dt VARCHAR(4000))
BEGIN
    SELECT n.ID_sv, MIN(sv.ID_dt) AS ID_dt, n.ID_dt AS ID_dt2, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, n.Hoc_ky, n.Nam_hoc,
           CAST(IFNULL(n.Ngung_hoc, 0) AS SIGNED) AS Ngung_hoc, CAST(IFNULL(n.Thoi_hoc, 0) AS SIGNED) AS Thoi_hoc
    FROM svDanhSachNganh2 n
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = n.ID_sv
    LEFT JOIN vsvDiemTongHopSV sv ON sv.ID_sv = n.ID_sv
    WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0 AND IFNULL(n.Thoi_hoc, 0) = 0
    GROUP BY n.ID_sv, n.ID_dt, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, n.Hoc_ky, n.Nam_hoc, n.Ngung_hoc, n.Thoi_hoc
    ORDER BY hs.Ma_sv;
END$$
-- The term summaries (svDiemHocKy) of the second-major students in the second programme (ID_dt2) and the first (ID_dt)
CREATE PROCEDURE sp_svDiemHocKy_Nganh1VaNganh2_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                         IN pdsID_dt VARCHAR(4000), IN pNam_hoc VARCHAR(10), IN pHoc_ky INT)
BEGIN
    SELECT n.ID_sv, h.ID_dt, n.ID_dt AS ID_dt2, h.Hoc_ky, h.Nam_hoc, h.TBCHT10, h.TBCHT4, h.TBCHT10_tich_luy, h.TBCHT4_tich_luy
    FROM svDanhSachNganh2 n
    INNER JOIN svDiemHocKy h ON h.ID_sv = n.ID_sv
    WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0 AND h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
    ORDER BY n.ID_sv, h.ID_dt;
END$$
-- The same for the term reviewed and the term before it
CREATE PROCEDURE sp_svDiemHocKy_HaiKyLienTiepNganh2_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                              IN pdsID_dt VARCHAR(4000), IN pNam_hoc VARCHAR(10), IN pHoc_ky INT,
                                                              IN pNam_hoc_cu VARCHAR(10), IN pHoc_ky_cu INT)
BEGIN
    SELECT n.ID_sv, h.ID_dt, n.ID_dt AS ID_dt2, h.Hoc_ky, h.Nam_hoc, h.TBCHT10, h.TBCHT4
    FROM svDanhSachNganh2 n
    INNER JOIN svDiemHocKy h ON h.ID_sv = n.ID_sv AND h.ID_dt = n.ID_dt
    WHERE FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
      AND ((h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc) OR (h.Hoc_ky = pHoc_ky_cu AND h.Nam_hoc = pNam_hoc_cu))
    ORDER BY n.ID_sv, h.Nam_hoc, h.Hoc_ky;
END$$
DELIMITER ;

-- Certificates
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_MonChungChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_MonChungChi_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svChungChiSinhVien_ChuaCap_Chon;
DROP PROCEDURE IF EXISTS sp_svChungChiSinhVien_ChuaCap_Load_List;
DROP PROCEDURE IF EXISTS sp_svChungChiSinhVien_ChuaCap_TheoNhom_Load_List;
DROP PROCEDURE IF EXISTS sp_svChungChiSinhVien_ChuaCap_Nganh2_Load_List;
DELIMITER $$
-- The best grades of the certificate's courses for the classes' students
CREATE PROCEDURE sp_svDiemHocPhan_MonChungChi_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                        IN pdsID_lop VARCHAR(4000), IN pID_chung_chi INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL, NULL);
    SELECT t.*, CAST(c.Tu_chon AS SIGNED) AS Tu_chon_chung_chi, IFNULL(c.Nhom_tu_chon, 0) AS Nhom_tu_chon
    FROM tmp_svDiemTH t INNER JOIN svChungChiHocPhan c ON c.ID_mon = t.ID_mon AND c.ID_chung_chi = pID_chung_chi
    ORDER BY t.ID_sv, t.Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemHocPhan_MonChungChi_Nganh2_Load_List(IN pID_dv VARCHAR(10), IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                               IN pdsID_dt VARCHAR(4000), IN pID_chung_chi INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, pdsID_dt, NULL);
    SELECT t.*, CAST(c.Tu_chon AS SIGNED) AS Tu_chon_chung_chi, IFNULL(c.Nhom_tu_chon, 0) AS Nhom_tu_chon
    FROM tmp_svDiemTH t INNER JOIN svChungChiHocPhan c ON c.ID_mon = t.ID_mon AND c.ID_chung_chi = pID_chung_chi
    ORDER BY t.ID_sv, t.Ky_hieu;
END$$
-- The students (of the classes, or second-major students of the programmes) not yet granted the certificate, with
-- the review's columns left for the caller to fill
CREATE PROCEDURE sp_svChungChiSinhVien_ChuaCap_Chon(IN pID_chung_chi INT, IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT,
                                                    IN pdsID_lop VARCHAR(4000), IN pdsID_dt VARCHAR(4000))
BEGIN
    SELECT s.ID_sv, s.ID_dt, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, CAST(NULL AS DOUBLE) AS TBCHT, CAST(NULL AS DOUBLE) AS TBCHT4,
           CAST(NULL AS DOUBLE) AS Tong_so_tin_chi, CAST(NULL AS SIGNED) AS ID_xep_loai, CAST(NULL AS CHAR(100)) AS Xep_hang,
           CAST(NULL AS CHAR(1000)) AS Ly_do, CAST(NULL AS CHAR(2000)) AS Noi_dung_hoc_phan, CAST(0 AS SIGNED) AS Co_hoc_chung_chi
    FROM (SELECT sv.ID_sv, MIN(sv.ID_dt) AS ID_dt FROM vsvDiemTongHopSV sv
          WHERE IFNULL(pdsID_dt, '') = '' AND sv.Active = 1
            AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
            AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
            AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
            AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
          GROUP BY sv.ID_sv
          UNION
          SELECT n.ID_sv, n.ID_dt FROM svDanhSachNganh2 n
          WHERE IFNULL(pdsID_dt, '') <> '' AND FIND_IN_SET(n.ID_dt, REPLACE(pdsID_dt, ' ', '')) > 0) s
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = s.ID_sv
    WHERE NOT EXISTS (SELECT 1 FROM svChungChiSinhVien c WHERE c.ID_sv = s.ID_sv AND c.ID_chung_chi = pID_chung_chi)
    ORDER BY hs.Ma_sv;
END$$
CREATE PROCEDURE sp_svChungChiSinhVien_ChuaCap_Load_List(IN pID_chung_chi INT, IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svChungChiSinhVien_ChuaCap_Chon(pID_chung_chi, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL);
END$$
CREATE PROCEDURE sp_svChungChiSinhVien_ChuaCap_TheoNhom_Load_List(IN pID_chung_chi INT, IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svChungChiSinhVien_ChuaCap_Chon(pID_chung_chi, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop, NULL);
END$$
CREATE PROCEDURE sp_svChungChiSinhVien_ChuaCap_Nganh2_Load_List(IN pID_chung_chi INT, IN pdsID_dt VARCHAR(4000))
BEGIN
    CALL sp_svChungChiSinhVien_ChuaCap_Chon(pID_chung_chi, NULL, NULL, NULL, NULL, pdsID_dt);
END$$
DELIMITER ;

-- Thesis, final-exam and not-eligible lists; the graduation list
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachLuanVan_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiTotNghiep_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiep_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiep_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachTotNghiep_Insert;
DELIMITER $$
CREATE PROCEDURE sp_svDanhSachLuanVan_Insert(IN pID_sv INT, IN pLan_xet INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pID_xep_loai10 INT,
    IN pTBCHT4 DOUBLE, IN pID_xep_loai4 INT, IN pLocked BOOLEAN, IN pGhi_chu VARCHAR(1000), IN pDieu_kien_xet VARCHAR(4000),
    IN pDu_lieu_xet VARCHAR(4000), IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svDanhSachLuanVan WHERE ID_sv = pID_sv;
    INSERT INTO svDanhSachLuanVan (ID_sv, Lan_xet, Nam_hoc, TBCHT10, ID_xep_loai10, TBCHT4, ID_xep_loai4, Locked, Ghi_chu, Dieu_kien_xet,
        Du_lieu_xet, CreateUserName, CreateDate)
    VALUES (pID_sv, pLan_xet, pNam_hoc, pTBCHT10, pID_xep_loai10, pTBCHT4, pID_xep_loai4, IFNULL(pLocked, 0), pGhi_chu, pDieu_kien_xet,
        pDu_lieu_xet, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svDanhSachLuanVan_Delete(IN pID_sv INT)
BEGIN
    DELETE FROM svDanhSachLuanVan WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachThiTotNghiep_Insert(IN pID_sv INT, IN pNam_hoc VARCHAR(10), IN pLan_xet INT, IN pTBCHT10 DOUBLE, IN pID_xep_loai10 INT,
    IN pTBCHT4 DOUBLE, IN pID_xep_loai4 INT, IN pGhi_chu VARCHAR(1000), IN pLocked BOOLEAN, IN pDieu_kien_xet VARCHAR(4000),
    IN pDu_lieu_xet VARCHAR(4000), IN pCreateUserName VARCHAR(50))
BEGIN
    DELETE FROM svDanhSachThiTotNghiep WHERE ID_sv = pID_sv;
    INSERT INTO svDanhSachThiTotNghiep (ID_sv, Lan_xet, Nam_hoc, TBCHT10, ID_xep_loai10, TBCHT4, ID_xep_loai4, Ghi_chu, Locked, Dieu_kien_xet,
        Du_lieu_xet, CreateUserName, CreateDate)
    VALUES (pID_sv, pLan_xet, pNam_hoc, pTBCHT10, pID_xep_loai10, pTBCHT4, pID_xep_loai4, pGhi_chu, IFNULL(pLocked, 0), pDieu_kien_xet,
        pDu_lieu_xet, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svDanhSachThiTotNghiep_Delete(IN pID_sv INT)
BEGIN
    DELETE FROM svDanhSachThiTotNghiep WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiep_Insert(IN pID_sv INT, IN pLan_xet INT, IN pNam_hoc VARCHAR(10), IN pTBCHT10 DOUBLE, IN pID_xep_loai10 INT,
    IN pTBCHT4 DOUBLE, IN pID_xep_loai4 INT, IN pLy_do VARCHAR(4000), IN pLocked BOOLEAN, IN pDieu_kien_xet VARCHAR(4000),
    IN pDu_lieu_xet VARCHAR(4000), IN pCreateUserName VARCHAR(50), IN pSo_mon_no INT, IN pSo_hoc_trinh_no DOUBLE)
BEGIN
    DELETE FROM svDanhSachNoTotNghiep WHERE ID_sv = pID_sv;
    INSERT INTO svDanhSachNoTotNghiep (ID_sv, Lan_xet, Nam_hoc, TBCHT10, ID_xep_loai10, TBCHT4, ID_xep_loai4, Ly_do, Locked, Dieu_kien_xet,
        Du_lieu_xet, CreateUserName, CreateDate, So_mon_no, So_hoc_trinh_no)
    VALUES (pID_sv, pLan_xet, pNam_hoc, pTBCHT10, pID_xep_loai10, pTBCHT4, pID_xep_loai4, pLy_do, IFNULL(pLocked, 0), pDieu_kien_xet,
        pDu_lieu_xet, pCreateUserName, NOW(), pSo_mon_no, pSo_hoc_trinh_no);
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiep_Delete(IN pID_sv INT)
BEGIN
    DELETE FROM svDanhSachNoTotNghiep WHERE ID_sv = pID_sv;
END$$
-- One graduation result per student and major (Nganh 1 first, 2 second); a new review replaces the old
CREATE PROCEDURE sp_svDanhSachTotNghiep_Insert(IN pLan_thu INT, IN pNam_hoc VARCHAR(10), IN pID_sv INT, IN pTBCHT_Toan_khoa DOUBLE, IN pTBCHT_Mon_thuong DOUBLE, IN pTBCHT_Mon_TN DOUBLE, IN pTBCHT_Mon_TN_LT DOUBLE, IN pTBCHT_Mon_TN_TH DOUBLE, IN pTBCHT_Tot_nghiep DOUBLE, IN pTBCHT_Nam_cuoi DOUBLE, IN pID_xep_loai INT, IN pXep_loai_tot_nghiep VARCHAR(100), IN pTrang_thai INT, IN pLy_do VARCHAR(4000), IN pTBCHT_Ky1 DOUBLE, IN pTBCHT_Ky2 DOUBLE, IN pTBCHT_Ky3 DOUBLE, IN pTBCHT_Ky4 DOUBLE, IN pTBCHT_Ky5 DOUBLE, IN pTBCHT_Ky6 DOUBLE, IN pTBCHT_Ky7 DOUBLE, IN pTBCHT_Ky8 DOUBLE, IN pTBCHT_Ky9 DOUBLE, IN pTBCHT_Ky10 DOUBLE, IN pTBCHT_Ky11 DOUBLE, IN pTBCHT_Ky12 DOUBLE, IN pTBCHP_Mon_TN1 DOUBLE, IN pTBCHP_Mon_TN2 DOUBLE, IN pTBCHP_Mon_TN3 DOUBLE, IN pTen_mon_TN1 VARCHAR(200), IN pTen_mon_TN2 VARCHAR(200), IN pTen_mon_TN3 VARCHAR(200), IN pTBCHP_Mon_DK1 DOUBLE, IN pTBCHP_Mon_DK2 DOUBLE, IN pTBCHP_Mon_DK3 DOUBLE, IN pTen_mon_DK1 VARCHAR(200), IN pTen_mon_DK2 VARCHAR(200), IN pTen_mon_DK3 VARCHAR(200), IN pXep_loai_RL VARCHAR(100), IN pTen_mon_khoa_luan VARCHAR(200), IN pTBCHP_Mon_khoa_luan DOUBLE, IN pNganh INT, IN pTBCHT_Tot_nghiep10 DOUBLE, IN pXep_loai_tot_nghiep_en VARCHAR(100), IN pDieu_kien_xet VARCHAR(4000), IN pDu_lieu_xet VARCHAR(4000), IN pCreateUserName VARCHAR(50), IN pTong_so_tin_chi_tich_luy DOUBLE, IN pPhan_tram_thi_lai DOUBLE, IN pTBCHT4_Mon_thuong DOUBLE)
BEGIN
    DELETE FROM svDanhSachTotNghiep WHERE ID_sv = pID_sv AND Nganh = IFNULL(pNganh, 1);
    INSERT INTO svDanhSachTotNghiep (Lan_thu, Nam_hoc, ID_sv, TBCHT_Toan_khoa, TBCHT_Mon_thuong, TBCHT_Mon_TN, TBCHT_Mon_TN_LT, TBCHT_Mon_TN_TH, TBCHT_Tot_nghiep, TBCHT_Nam_cuoi, ID_xep_loai, Xep_loai_tot_nghiep, Trang_thai, Ly_do, TBCHT_Ky1, TBCHT_Ky2, TBCHT_Ky3, TBCHT_Ky4, TBCHT_Ky5, TBCHT_Ky6, TBCHT_Ky7, TBCHT_Ky8, TBCHT_Ky9, TBCHT_Ky10, TBCHT_Ky11, TBCHT_Ky12, TBCHP_Mon_TN1, TBCHP_Mon_TN2, TBCHP_Mon_TN3, Ten_mon_TN1, Ten_mon_TN2, Ten_mon_TN3, TBCHP_Mon_DK1, TBCHP_Mon_DK2, TBCHP_Mon_DK3, Ten_mon_DK1, Ten_mon_DK2, Ten_mon_DK3, Xep_loai_RL, Ten_mon_khoa_luan, TBCHP_Mon_khoa_luan, Nganh, TBCHT_Tot_nghiep10, Xep_loai_tot_nghiep_en, Dieu_kien_xet, Du_lieu_xet, CreateUserName, Tong_so_tin_chi_tich_luy, Phan_tram_thi_lai, TBCHT4_Mon_thuong, CreateDate, Locked)
    VALUES (pLan_thu, pNam_hoc, pID_sv, pTBCHT_Toan_khoa, pTBCHT_Mon_thuong, pTBCHT_Mon_TN, pTBCHT_Mon_TN_LT, pTBCHT_Mon_TN_TH, pTBCHT_Tot_nghiep, pTBCHT_Nam_cuoi, pID_xep_loai, pXep_loai_tot_nghiep, pTrang_thai, pLy_do, pTBCHT_Ky1, pTBCHT_Ky2, pTBCHT_Ky3, pTBCHT_Ky4, pTBCHT_Ky5, pTBCHT_Ky6, pTBCHT_Ky7, pTBCHT_Ky8, pTBCHT_Ky9, pTBCHT_Ky10, pTBCHT_Ky11, pTBCHT_Ky12, pTBCHP_Mon_TN1, pTBCHP_Mon_TN2, pTBCHP_Mon_TN3, pTen_mon_TN1, pTen_mon_TN2, pTen_mon_TN3, pTBCHP_Mon_DK1, pTBCHP_Mon_DK2, pTBCHP_Mon_DK3, pTen_mon_DK1, pTen_mon_DK2, pTen_mon_DK3, pXep_loai_RL, pTen_mon_khoa_luan, pTBCHP_Mon_khoa_luan, pNganh, pTBCHT_Tot_nghiep10, pXep_loai_tot_nghiep_en, pDieu_kien_xet, pDu_lieu_xet, pCreateUserName, pTong_so_tin_chi_tich_luy, pPhan_tram_thi_lai, pTBCHT4_Mon_thuong, NOW(), 0);
END$$
DELIMITER ;
