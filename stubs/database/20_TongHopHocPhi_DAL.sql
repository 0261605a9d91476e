-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 TongHopHocPhi_DAL, the tuition and fee summaries. Charges are svDanhSachKhoanThu (per student,
-- term, instalment Dot and fee type); receipts are svBienLaiThu (not cancelled: Huy_phieu = 0) with their
-- lines svBienLaiThuChiTiet, a receipt (Thu_chi = 1) paying and a voucher (Thu_chi = 0) refunding; the
-- exemption is the student's fee group's Phan_tram_mien_giam of the tuition charged in that term.
-- Per student: So_tien_nop charged, So_tien_mien_giam exempted, So_tien_phai_nop = charged - exempted,
-- So_tien_da_nop paid, So_tien_tra_lai refunded, Thieu_thua = phai_nop - da_nop + tra_lai (above 0: owes).
-- The students of a class list are those in it now and those who left it (svQuyetDinhThoiHocChiTiet).
-- Fee types: with a type list (ID_thu_chi_list) the listed types, or when it is empty every fee that is
-- neither tuition nor training cost; without one, tuition (Hoc_phi = 1) and/or training cost (Kinh_phi = 1).
DROP FUNCTION IF EXISTS fn_svLoaiThuChiChon;
DROP FUNCTION IF EXISTS fn_svKyHocPhiChon;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_Core;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_SearchSinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_ThongTinSinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_Load_List_SinhVien;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_Load_List_all;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_TongHop_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_TongHop_Load_List_All_PhaiThu;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay_PhaiT;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChi_Load;
DROP PROCEDURE IF EXISTS sp_svBienLaiThuTheoHocKy_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_TrongKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_TrongKy_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_KyTruoc;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_KyTruoc_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_ToanKhoa_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_HocPhi_TinChi_KyTruoc;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_PhaiNop_TheoKy_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_DaNop_KyTruoc;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_DaNop_KyTruoc_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_DaNop_TheoKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_DaNop_TheoKy_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiTongHopDaChiHocPhi_KyTruoc;
DROP PROCEDURE IF EXISTS sp_svBienLaiTongHopDaChiHocPhi_KyTruoc_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiTongHopDaChiHocPhi_TheoKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiTongHopDaChiHocPhi_TheoKy_LePhi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_TinhHinh_ThuHocPhi_TrongKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_TinChi_TrongKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_MonTinChi_TrongKy;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_RutMonTinChi_TrongKy;
DELIMITER $$
CREATE FUNCTION fn_svLoaiThuChiChon(vID_thu_chi INT, vHoc_phi BOOLEAN, vKinh_phi_DT BOOLEAN,
    pHoc_phi INT, pKinh_phi INT, pID_thu_chi_list VARCHAR(4000)) RETURNS BOOLEAN DETERMINISTIC
BEGIN
    IF pID_thu_chi_list IS NOT NULL THEN
        IF REPLACE(pID_thu_chi_list, ' ', '') = '' THEN RETURN vHoc_phi = 0 AND vKinh_phi_DT = 0; END IF;
        RETURN FIND_IN_SET(vID_thu_chi, REPLACE(pID_thu_chi_list, ' ', '')) > 0;
    END IF;
    RETURN (IFNULL(pHoc_phi, 0) = 1 AND vHoc_phi = 1) OR (IFNULL(pKinh_phi, 0) = 1 AND vKinh_phi_DT = 1);
END$$
-- Whether a term (and instalment) is in scope: 'TrongKy' the term itself (Dot 0/NULL: every instalment),
-- 'KyTruoc' every earlier term, 'ToanKhoa' every term.
CREATE FUNCTION fn_svKyHocPhiChon(vHoc_ky INT, vNam_hoc VARCHAR(10), vDot INT, pKy VARCHAR(10),
    pHoc_ky INT, pNam_hoc VARCHAR(10), pDot INT) RETURNS BOOLEAN DETERMINISTIC
BEGIN
    IF pKy = 'ToanKhoa' THEN RETURN TRUE; END IF;
    IF pKy = 'KyTruoc' THEN RETURN vNam_hoc < pNam_hoc OR (vNam_hoc = pNam_hoc AND vHoc_ky < pHoc_ky); END IF;
    RETURN vHoc_ky = pHoc_ky AND vNam_hoc = pNam_hoc AND (IFNULL(pDot, 0) = 0 OR IFNULL(vDot, 1) = pDot);
END$$
-- Fills tmp_svHocPhi with one row per student of the classes (now or before leaving) who has a charge or a
-- receipt line in scope; receipts count when dated within the dates (NULL: any).
CREATE PROCEDURE sp_svBienLaiThu_TongHop_Core(IN pKy VARCHAR(10), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT,
    IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT, IN pID_thu_chi_list VARCHAR(4000),
    IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
    CREATE TEMPORARY TABLE tmp_svHocPhi AS
    SELECT sl.ID_sv, sl.ID_lop,
           IFNULL((SELECT SUM(x.So_tien) FROM svDanhSachKhoanThu x INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = x.ID_thu_chi
                   WHERE x.ID_sv = sl.ID_sv AND fn_svKyHocPhiChon(x.Hoc_ky, x.Nam_hoc, x.Dot, pKy, pHoc_ky, pNam_hoc, pDot)
                     AND fn_svLoaiThuChiChon(k.ID_thu_chi, k.Hoc_phi, k.Kinh_phi_DT, pHoc_phi, pKinh_phi, pID_thu_chi_list)), 0) AS So_tien_nop,
           IFNULL((SELECT SUM(x.So_tien * IFNULL(o.Phan_tram_mien_giam, 0) / 100) FROM svDanhSachKhoanThu x
                   INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = x.ID_thu_chi AND k.Hoc_phi = 1
                   INNER JOIN svDanhSachDoiTuongHocPhi dh ON dh.ID_sv = x.ID_sv AND dh.Hoc_ky = x.Hoc_ky AND dh.Nam_hoc = x.Nam_hoc
                   INNER JOIN svDoiTuongHocPhi o ON o.ID_doi_tuong_hoc_phi = dh.ID_doi_tuong_hoc_phi
                   WHERE x.ID_sv = sl.ID_sv AND fn_svKyHocPhiChon(x.Hoc_ky, x.Nam_hoc, x.Dot, pKy, pHoc_ky, pNam_hoc, pDot)
                     AND fn_svLoaiThuChiChon(k.ID_thu_chi, k.Hoc_phi, k.Kinh_phi_DT, pHoc_phi, pKinh_phi, pID_thu_chi_list)), 0) AS So_tien_mien_giam,
           IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                   INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
                   WHERE t.ID_sv = sl.ID_sv AND t.Huy_phieu = 0 AND t.Thu_chi = 1
                     AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)
                     AND fn_svKyHocPhiChon(t.Hoc_ky, t.Nam_hoc, t.Dot, pKy, pHoc_ky, pNam_hoc, pDot)
                     AND fn_svLoaiThuChiChon(k.ID_thu_chi, k.Hoc_phi, k.Kinh_phi_DT, pHoc_phi, pKinh_phi, pID_thu_chi_list)), 0) AS So_tien_da_nop,
           IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                   INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
                   WHERE t.ID_sv = sl.ID_sv AND t.Huy_phieu = 0 AND t.Thu_chi = 0
                     AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)
                     AND fn_svKyHocPhiChon(t.Hoc_ky, t.Nam_hoc, t.Dot, pKy, pHoc_ky, pNam_hoc, pDot)
                     AND fn_svLoaiThuChiChon(k.ID_thu_chi, k.Hoc_phi, k.Kinh_phi_DT, pHoc_phi, pKinh_phi, pID_thu_chi_list)), 0) AS So_tien_tra_lai
    FROM (SELECT d.ID_sv, d.ID_lop FROM svDanhSach d WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lops, ''), ' ', '')) > 0
          UNION
          SELECT q.ID_sv, q.ID_lop_cu FROM svQuyetDinhThoiHocChiTiet q
          WHERE FIND_IN_SET(q.ID_lop_cu, REPLACE(IFNULL(pdsID_lops, ''), ' ', '')) > 0
            AND NOT EXISTS (SELECT 1 FROM svDanhSach d2 WHERE d2.ID_sv = q.ID_sv AND d2.ID_lop = q.ID_lop_cu)) sl;
    DELETE FROM tmp_svHocPhi WHERE So_tien_nop = 0 AND So_tien_da_nop = 0 AND So_tien_tra_lai = 0;
END$$
-- The students found by name, student code or admission number (parts; '' or NULL: any) in the classes
-- listed ('' or NULL: any class).
CREATE PROCEDURE sp_svBienLaiThu_SearchSinhVien_Load(IN pID_lop_list VARCHAR(4000), IN pHo_ten VARCHAR(100), IN pMa_sv VARCHAR(20), IN pSBD VARCHAR(20))
BEGIN
    SELECT s.ID_sv, s.Ma_sv, s.SBD, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, l.ID_lop, l.Ten_lop
    FROM svHoSoSinhVien s
    LEFT JOIN svDanhSach d ON d.ID_sv = s.ID_sv AND d.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    WHERE (IFNULL(REPLACE(pID_lop_list, ' ', ''), '') = '' OR FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0)
      AND (IFNULL(pHo_ten, '') = '' OR s.Ho_ten LIKE CONCAT('%', pHo_ten, '%'))
      AND (IFNULL(pMa_sv, '') = '' OR s.Ma_sv LIKE CONCAT('%', pMa_sv, '%'))
      AND (IFNULL(pSBD, '') = '' OR s.SBD LIKE CONCAT('%', pSBD, '%'))
    ORDER BY s.Ma_sv;
END$$
CREATE PROCEDURE sp_svBienLaiThu_ThongTinSinhVien_Load(IN pID_sv INT)
BEGIN
    SELECT s.ID_sv, s.Ma_sv, s.SBD, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, l.ID_lop, l.Ten_lop, l.Khoa_hoc, l.Nien_khoa,
           h.ID_he, h.Ten_he, k.ID_khoa, k.Ten_khoa
    FROM svHoSoSinhVien s
    LEFT JOIN svDanhSach d ON d.ID_sv = s.ID_sv AND d.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    WHERE s.ID_sv = pID_sv;
END$$
-- A student's receipt and voucher lines, oldest first (STT is numbered by the caller).
CREATE PROCEDURE sp_svBienLaiThu_Load_List_SinhVien(IN pID_sv INT)
BEGIN
    SELECT 0 AS STT, t.ID_bien_lai, t.Ky_hieu_bien_lai, t.So_bien_lai, t.Ngay_thu, t.Hoc_ky, t.Nam_hoc, t.Dot, t.Thu_chi,
           t.Noi_dung, t.Nguoi_nop, c.ID_thu_chi, k.Ten_thu_chi, c.ID_mon, m.Ten_mon, c.So_tien, c.Ghi_chu
    FROM svBienLaiThu t
    INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
    INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
    LEFT JOIN svMonHoc m ON m.ID_mon = c.ID_mon
    WHERE t.ID_sv = pID_sv AND t.Huy_phieu = 0
    ORDER BY t.Ngay_thu, t.ID_bien_lai, c.ID_chi_tiet;
END$$
-- A student's charges per term (STT is numbered by the caller; charges name no course).
CREATE PROCEDURE sp_svDanhsachKhoanThu_Load_List_all(IN pID_sv INT)
BEGIN
    SELECT 0 AS STT, x.ID_sv, x.Hoc_ky, x.Nam_hoc, x.Dot, x.ID_thu_chi, k.Ten_thu_chi, x.So_tien, x.Ghi_chu,
           CAST(NULL AS CHAR(200)) AS Ten_mon
    FROM svDanhSachKhoanThu x
    INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = x.ID_thu_chi
    WHERE x.ID_sv = pID_sv
    ORDER BY x.Nam_hoc, x.Hoc_ky, x.Dot, k.Ten_thu_chi;
END$$
-- Per fee type for the students of the classes in the listed terms of the year: charged, paid and refunded
-- (receipts within the dates when given).
CREATE PROCEDURE sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay(IN pID_lop_list VARCHAR(4000), IN pHoc_ky_list VARCHAR(100),
    IN pNam_hoc VARCHAR(10), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT k.ID_thu_chi, k.Ma_thu_chi, k.Ten_thu_chi,
           IFNULL((SELECT SUM(x.So_tien) FROM svDanhSachKhoanThu x INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv
                   WHERE x.ID_thu_chi = k.ID_thu_chi AND x.Nam_hoc = pNam_hoc
                     AND FIND_IN_SET(x.Hoc_ky, REPLACE(pHoc_ky_list, ' ', '')) > 0
                     AND FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0), 0) AS So_tien_phai_thu,
           IFNULL((SELECT SUM(IF(t.Thu_chi = 1, c.So_tien, 0)) FROM svBienLaiThu t
                   INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
                   WHERE c.ID_thu_chi = k.ID_thu_chi AND t.Huy_phieu = 0 AND t.Nam_hoc = pNam_hoc
                     AND FIND_IN_SET(t.Hoc_ky, REPLACE(pHoc_ky_list, ' ', '')) > 0
                     AND FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0
                     AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_da_thu,
           IFNULL((SELECT SUM(IF(t.Thu_chi = 0, c.So_tien, 0)) FROM svBienLaiThu t
                   INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
                   WHERE c.ID_thu_chi = k.ID_thu_chi AND t.Huy_phieu = 0 AND t.Nam_hoc = pNam_hoc
                     AND FIND_IN_SET(t.Hoc_ky, REPLACE(pHoc_ky_list, ' ', '')) > 0
                     AND FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0
                     AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_tra_lai
    FROM svLoaiThuChi k
    HAVING So_tien_phai_thu <> 0 OR So_tien_da_thu <> 0 OR So_tien_tra_lai <> 0
    ORDER BY k.Ten_thu_chi;
END$$
CREATE PROCEDURE sp_svDanhsachKhoanThu_TongHop_Load_List_All(IN pID_lop_list VARCHAR(4000), IN pHoc_ky_list VARCHAR(100), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay(pID_lop_list, pHoc_ky_list, pNam_hoc, NULL, NULL);
END$$
-- What is still to collect per fee type: charged - paid + refunded.
-- (The name is cut to MariaDB's 64 characters, as UDB calls it.)
CREATE PROCEDURE sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay_PhaiT(IN pID_lop_list VARCHAR(4000), IN pHoc_ky_list VARCHAR(100),
    IN pNam_hoc VARCHAR(10), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT k.ID_thu_chi,
           IFNULL((SELECT SUM(x.So_tien) FROM svDanhSachKhoanThu x INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv
                   WHERE x.ID_thu_chi = k.ID_thu_chi AND x.Nam_hoc = pNam_hoc
                     AND FIND_IN_SET(x.Hoc_ky, REPLACE(pHoc_ky_list, ' ', '')) > 0
                     AND FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0), 0)
         - IFNULL((SELECT SUM(IF(t.Thu_chi = 1, c.So_tien, -c.So_tien)) FROM svBienLaiThu t
                   INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
                   WHERE c.ID_thu_chi = k.ID_thu_chi AND t.Huy_phieu = 0 AND t.Nam_hoc = pNam_hoc
                     AND FIND_IN_SET(t.Hoc_ky, REPLACE(pHoc_ky_list, ' ', '')) > 0
                     AND FIND_IN_SET(d.ID_lop, REPLACE(pID_lop_list, ' ', '')) > 0
                     AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_thieu
    FROM svLoaiThuChi k;
END$$
CREATE PROCEDURE sp_svDanhsachKhoanThu_TongHop_Load_List_All_PhaiThu(IN pID_lop_list VARCHAR(4000), IN pHoc_ky_list VARCHAR(100), IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay_PhaiT(pID_lop_list, pHoc_ky_list, pNam_hoc, NULL, NULL);
END$$
-- The credit tuition rates of the system's courses for the term.
CREATE PROCEDURE sp_svMucHocPhiTinChi_Load(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT)
BEGIN
    SELECT r.Hoc_ky, r.Nam_hoc, r.ID_he, r.Dot, r.ID_doi_tuong_hoc_phi, o.Doi_tuong_hoc_phi, r.ID_mon, m.Ky_hieu, m.Ten_mon,
           r.So_tien_hoc_di, r.So_tien_hoc_lai
    FROM svMucHocPhiTinChiHocPhan r
    INNER JOIN svMonHoc m ON m.ID_mon = r.ID_mon
    LEFT JOIN svDoiTuongHocPhi o ON o.ID_doi_tuong_hoc_phi = r.ID_doi_tuong_hoc_phi
    WHERE r.Hoc_ky = pHoc_ky AND r.Nam_hoc = pNam_hoc AND (IFNULL(pID_he, 0) = 0 OR r.ID_he = pID_he)
    ORDER BY r.Dot, o.Doi_tuong_hoc_phi, m.Ky_hieu;
END$$
-- The term's receipts and vouchers of the classes' students, each with the amount of its tuition /
-- training-cost lines.
CREATE PROCEDURE sp_svBienLaiThuTheoHocKy_Load_List(IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    SELECT t.ID_bien_lai, t.Ky_hieu_bien_lai, t.So_bien_lai, t.Ngay_thu, t.Thu_chi, t.Hoc_ky, t.Nam_hoc, t.Dot, t.Noi_dung,
           s.ID_sv, s.Ma_sv, s.Ho_ten, l.ID_lop, l.Ten_lop, SUM(c.So_tien) AS So_tien
    FROM svBienLaiThu t
    INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
    INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.Huy_phieu = 0 AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND fn_svLoaiThuChiChon(k.ID_thu_chi, k.Hoc_phi, k.Kinh_phi_DT, pHoc_phi, pKinh_phi, NULL)
    GROUP BY t.ID_bien_lai, t.Ky_hieu_bien_lai, t.So_bien_lai, t.Ngay_thu, t.Thu_chi, t.Hoc_ky, t.Nam_hoc, t.Dot, t.Noi_dung,
             s.ID_sv, s.Ma_sv, s.Ho_ten, l.ID_lop, l.Ten_lop
    ORDER BY t.Ngay_thu, t.So_bien_lai;
END$$
-- Per student, the term's charges against what was paid and refunded within the dates.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_TrongKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, pTu_ngay, pDen_ngay);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop,
           f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- The same for fees of the type list.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_TrongKy_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), pTu_ngay, pDen_ngay);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop,
           f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per student, what the terms before this one left owing (or overpaid).
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_KyTruoc(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop,
           f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- The same for fees of the type list.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_KyTruoc_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop,
           f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Fees of the type list over the whole course, receipts within the dates.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_ToanKhoa_LePhi(IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('ToanKhoa', NULL, NULL, NULL, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), pTu_ngay, pDen_ngay);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop,
           f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Earlier terms' debt of the students of a second major (Nganh2 = 1) or of their first (0); the charges
-- name no course, so retakes (Hoc_lai) are not told apart.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_HocPhi_TinChi_KyTruoc(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT, IN pHoc_lai INT, IN pNganh2 INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop, f.So_tien_mien_giam, f.So_tien_nop - f.So_tien_mien_giam AS So_tien_phai_nop, f.So_tien_da_nop, f.So_tien_tra_lai,
           f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    WHERE (IFNULL(pNganh2, 0) = 1) = EXISTS (SELECT 1 FROM svDanhSachNganh2 n2 WHERE n2.ID_sv = f.ID_sv)
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per student, what the earlier terms charged (net of exemption).
CREATE PROCEDURE sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop - f.So_tien_mien_giam AS So_tien
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop - f.So_tien_mien_giam AS So_tien
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per student, what the term charges for fees of the type list.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_PhaiNop_TheoKy_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_nop - f.So_tien_mien_giam AS So_tien
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per student, what was paid for the earlier terms (So_tien_nop) / for the term.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_DaNop_KyTruoc(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_da_nop AS So_tien_nop
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiThu_TongHop_DaNop_KyTruoc_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_da_nop AS So_tien_nop
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiThu_TongHop_DaNop_TheoKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_da_nop AS So_tien_nop
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiThu_TongHop_DaNop_TheoKy_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_da_nop AS So_tien_nop
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per student, what was refunded for the earlier terms / for the term.
CREATE PROCEDURE sp_svBienLaiTongHopDaChiHocPhi_KyTruoc(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_tra_lai
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiTongHopDaChiHocPhi_KyTruoc_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('KyTruoc', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_tra_lai
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiTongHopDaChiHocPhi_TheoKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_tra_lai
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
CREATE PROCEDURE sp_svBienLaiTongHopDaChiHocPhi_TheoKy_LePhi(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pID_thu_chi_list VARCHAR(4000))
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, NULL, NULL, IFNULL(pID_thu_chi_list, ''), NULL, NULL);
    SELECT f.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, f.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
           f.So_tien_tra_lai
    FROM tmp_svHocPhi f
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = f.ID_sv
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
    ORDER BY l.Ten_lop, s.Ma_sv;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Per class, how collection went in the term: students charged, students who paid in full, and the sums.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_TinhHinh_ThuHocPhi_TrongKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    CALL sp_svBienLaiThu_TongHop_Core('TrongKy', pHoc_ky, pNam_hoc, pDot, pdsID_lops, pHoc_phi, pKinh_phi, NULL, pTu_ngay, pDen_ngay);
    SELECT l.ID_lop, l.Ten_lop, l.Khoa_hoc, COUNT(*) AS So_sv,
           SUM(f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai <= 0) AS So_sv_da_nop_du,
           SUM(f.So_tien_nop) AS So_tien_nop, SUM(f.So_tien_mien_giam) AS So_tien_mien_giam,
           SUM(f.So_tien_nop - f.So_tien_mien_giam) AS So_tien_phai_nop, SUM(f.So_tien_da_nop) AS So_tien_da_nop,
           SUM(f.So_tien_tra_lai) AS So_tien_tra_lai,
           SUM(f.So_tien_nop - f.So_tien_mien_giam - f.So_tien_da_nop + f.So_tien_tra_lai) AS Thieu_thua
    FROM tmp_svHocPhi f
    INNER JOIN svLop l ON l.ID_lop = f.ID_lop
    GROUP BY l.ID_lop, l.Ten_lop, l.Khoa_hoc
    ORDER BY l.Ten_lop;
    DROP TEMPORARY TABLE IF EXISTS tmp_svHocPhi;
END$$
-- Credit tuition of the term: each credit class a student registered for (and did not withdraw from) costs
-- the course's rate for the system, instalment (Dot, 0: the first) and the student's fee group of the term
-- (group 0 when none): the retake rate when the student already has a mark for the course from an earlier
-- term, the first-time rate otherwise; Hoc_lai = 0 leaves retaken courses out. Nganh2 = 1 takes the students
-- of a second major only. Paid and refunded: tuition receipt lines of the term within the dates.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_TinChi_TrongKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pID_lops VARCHAR(4000),
    IN pHoc_phi INT, IN pKinh_phi INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pHoc_lai INT, IN pNganh2 INT)
BEGIN
    SELECT x.ID_sv, x.Ma_sv, x.Ho_ten, x.Ngay_sinh, x.Gioi_tinh, x.ID_lop, x.Ten_lop, x.Ten_he, x.Ten_khoa, x.Khoa_hoc,
           x.So_tin_chi, x.So_tien_nop, x.So_tien_nop AS So_tien_phai_nop, x.So_tien_da_nop, x.So_tien_tra_lai,
           x.So_tien_nop - x.So_tien_da_nop + x.So_tien_tra_lai AS Thieu_thua
    FROM (SELECT r.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, r.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc,
                 SUM(r.So_tin_chi) AS So_tin_chi, SUM(r.So_tien) AS So_tien_nop,
                 IFNULL((SELECT SUM(IF(t.Thu_chi = 1, c.So_tien, 0)) FROM svBienLaiThu t
                         INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = r.ID_sv AND t.Huy_phieu = 0 AND kt.Hoc_phi = 1 AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_da_nop,
                 IFNULL((SELECT SUM(IF(t.Thu_chi = 0, c.So_tien, 0)) FROM svBienLaiThu t
                         INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = r.ID_sv AND t.Huy_phieu = 0 AND kt.Hoc_phi = 1 AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_tra_lai
          FROM (SELECT dk.ID_sv, d.ID_lop, mt.ID_mon, IFNULL(ct.So_hoc_trinh, 0) AS So_tin_chi,
                       IFNULL(IF(EXISTS (SELECT 1 FROM svDiem o WHERE o.ID_sv = dk.ID_sv AND o.ID_mon = mt.ID_mon
                                         AND (o.Nam_hoc < pNam_hoc OR (o.Nam_hoc = pNam_hoc AND o.Hoc_ky < pHoc_ky))),
                                 rt.So_tien_hoc_lai, rt.So_tien_hoc_di), 0) AS So_tien,
                       EXISTS (SELECT 1 FROM svDiem o WHERE o.ID_sv = dk.ID_sv AND o.ID_mon = mt.ID_mon
                               AND (o.Nam_hoc < pNam_hoc OR (o.Nam_hoc = pNam_hoc AND o.Hoc_ky < pHoc_ky))) AS Hoc_lai
                FROM svDanhSachLopTinChi dk
                INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = dk.ID_lop_tc
                INNER JOIN tkbMonTinChi mt ON mt.ID_mon_tc = lt.ID_mon_tc AND mt.Hoc_ky = pHoc_ky AND mt.Nam_hoc = pNam_hoc
                INNER JOIN svDanhSach d ON d.ID_sv = dk.ID_sv AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pID_lops, ''), ' ', '')) > 0
                INNER JOIN svLop l0 ON l0.ID_lop = d.ID_lop
                LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = l0.ID_dt AND ct.ID_mon = mt.ID_mon
                LEFT JOIN svDanhSachDoiTuongHocPhi dh ON dh.ID_sv = dk.ID_sv AND dh.Hoc_ky = pHoc_ky AND dh.Nam_hoc = pNam_hoc
                LEFT JOIN svMucHocPhiTinChiHocPhan rt ON rt.Hoc_ky = pHoc_ky AND rt.Nam_hoc = pNam_hoc AND rt.ID_he = l0.ID_he
                     AND rt.Dot = IF(IFNULL(pDot, 0) = 0, 1, pDot) AND rt.ID_mon = mt.ID_mon
                     AND rt.ID_doi_tuong_hoc_phi = IFNULL(dh.ID_doi_tuong_hoc_phi, 0)
                WHERE dk.Rut_bot = 0) r
          INNER JOIN svHoSoSinhVien s ON s.ID_sv = r.ID_sv
          INNER JOIN svLop l ON l.ID_lop = r.ID_lop
          LEFT JOIN svHe h ON h.ID_he = l.ID_he
          LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
          LEFT JOIN svGioiTinh g ON g.ID_gioi_tinh = s.ID_gioi_tinh
          WHERE (IFNULL(pHoc_lai, 0) = 1 OR r.Hoc_lai = 0)
            AND (IFNULL(pNganh2, 0) = 1) = EXISTS (SELECT 1 FROM svDanhSachNganh2 n2 WHERE n2.ID_sv = r.ID_sv)
          GROUP BY r.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, g.Gioi_tinh, r.ID_lop, l.Ten_lop, h.Ten_he, k.Ten_khoa, l.Khoa_hoc) x
    ORDER BY x.Ten_lop, x.Ma_sv;
END$$
-- Per student and credit class registered in the term (registered between the study dates when known): the
-- course's first-time rate, and the receipt / voucher lines for that course within the dates.
CREATE PROCEDURE sp_svBienLaiThu_TongHop_MonTinChi_TrongKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pID_lops VARCHAR(4000),
    IN pHoc_phi INT, IN pKinh_phi INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pTu_ngay_hoc DATETIME, IN pDen_ngay_hoc DATETIME)
BEGIN
    SELECT y.*, y.So_tien - y.So_tien_da_nop + y.So_tien_tra_lai AS Thieu_thua
    FROM (SELECT s.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, lt.ID_lop_tc, lt.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon,
                 dk.Ngay_dang_ky, IFNULL(ct.So_hoc_trinh, 0) AS So_tin_chi, IFNULL(rt.So_tien_hoc_di, 0) AS So_tien,
                 IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                         INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = dk.ID_sv AND c.ID_mon = mt.ID_mon AND t.Huy_phieu = 0 AND t.Thu_chi = 1
                           AND fn_svLoaiThuChiChon(kt.ID_thu_chi, kt.Hoc_phi, kt.Kinh_phi_DT, pHoc_phi, pKinh_phi, NULL)
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_da_nop,
                 IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                         INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = dk.ID_sv AND c.ID_mon = mt.ID_mon AND t.Huy_phieu = 0 AND t.Thu_chi = 0
                           AND fn_svLoaiThuChiChon(kt.ID_thu_chi, kt.Hoc_phi, kt.Kinh_phi_DT, pHoc_phi, pKinh_phi, NULL)
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_tra_lai
          FROM svDanhSachLopTinChi dk
          INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = dk.ID_lop_tc
          INNER JOIN tkbMonTinChi mt ON mt.ID_mon_tc = lt.ID_mon_tc AND mt.Hoc_ky = pHoc_ky AND mt.Nam_hoc = pNam_hoc
          INNER JOIN svMonHoc m ON m.ID_mon = mt.ID_mon
          INNER JOIN svHoSoSinhVien s ON s.ID_sv = dk.ID_sv
          INNER JOIN svDanhSach d ON d.ID_sv = dk.ID_sv AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pID_lops, ''), ' ', '')) > 0
          INNER JOIN svLop l ON l.ID_lop = d.ID_lop
          LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = l.ID_dt AND ct.ID_mon = mt.ID_mon
          LEFT JOIN svDanhSachDoiTuongHocPhi dh ON dh.ID_sv = dk.ID_sv AND dh.Hoc_ky = pHoc_ky AND dh.Nam_hoc = pNam_hoc
          LEFT JOIN svMucHocPhiTinChiHocPhan rt ON rt.Hoc_ky = pHoc_ky AND rt.Nam_hoc = pNam_hoc AND rt.ID_he = l.ID_he
               AND rt.Dot = IF(IFNULL(pDot, 0) = 0, 1, pDot) AND rt.ID_mon = mt.ID_mon
               AND rt.ID_doi_tuong_hoc_phi = IFNULL(dh.ID_doi_tuong_hoc_phi, 0)
          WHERE dk.Rut_bot = 0
            AND (pTu_ngay_hoc IS NULL OR dk.Ngay_dang_ky IS NULL OR dk.Ngay_dang_ky >= pTu_ngay_hoc)
            AND (pDen_ngay_hoc IS NULL OR dk.Ngay_dang_ky IS NULL OR dk.Ngay_dang_ky <= pDen_ngay_hoc)) y
    ORDER BY y.Ten_lop, y.Ma_sv, y.Ky_hieu;
END$$
-- The same for the credit classes the students withdrew from (what they paid and were refunded).
CREATE PROCEDURE sp_svBienLaiThu_TongHop_RutMonTinChi_TrongKy(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pDot INT, IN pID_lops VARCHAR(4000),
    IN pHoc_phi INT, IN pKinh_phi INT, IN pTu_ngay DATETIME, IN pDen_ngay DATETIME, IN pTu_ngay_hoc DATETIME, IN pDen_ngay_hoc DATETIME)
BEGIN
    SELECT y.*, y.So_tien - y.So_tien_da_nop + y.So_tien_tra_lai AS Thieu_thua
    FROM (SELECT s.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, lt.ID_lop_tc, lt.Ten_lop_tc, m.ID_mon, m.Ky_hieu, m.Ten_mon,
                 dk.Ngay_dang_ky, IFNULL(ct.So_hoc_trinh, 0) AS So_tin_chi, IFNULL(rt.So_tien_hoc_di, 0) AS So_tien,
                 IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                         INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = dk.ID_sv AND c.ID_mon = mt.ID_mon AND t.Huy_phieu = 0 AND t.Thu_chi = 1
                           AND fn_svLoaiThuChiChon(kt.ID_thu_chi, kt.Hoc_phi, kt.Kinh_phi_DT, pHoc_phi, pKinh_phi, NULL)
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_da_nop,
                 IFNULL((SELECT SUM(c.So_tien) FROM svBienLaiThu t INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                         INNER JOIN svLoaiThuChi kt ON kt.ID_thu_chi = c.ID_thu_chi
                         WHERE t.ID_sv = dk.ID_sv AND c.ID_mon = mt.ID_mon AND t.Huy_phieu = 0 AND t.Thu_chi = 0
                           AND fn_svLoaiThuChiChon(kt.ID_thu_chi, kt.Hoc_phi, kt.Kinh_phi_DT, pHoc_phi, pKinh_phi, NULL)
                           AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)), 0) AS So_tien_tra_lai
          FROM svDanhSachLopTinChi dk
          INNER JOIN tkbLopTinChi lt ON lt.ID_lop_tc = dk.ID_lop_tc
          INNER JOIN tkbMonTinChi mt ON mt.ID_mon_tc = lt.ID_mon_tc AND mt.Hoc_ky = pHoc_ky AND mt.Nam_hoc = pNam_hoc
          INNER JOIN svMonHoc m ON m.ID_mon = mt.ID_mon
          INNER JOIN svHoSoSinhVien s ON s.ID_sv = dk.ID_sv
          INNER JOIN svDanhSach d ON d.ID_sv = dk.ID_sv AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pID_lops, ''), ' ', '')) > 0
          INNER JOIN svLop l ON l.ID_lop = d.ID_lop
          LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = l.ID_dt AND ct.ID_mon = mt.ID_mon
          LEFT JOIN svDanhSachDoiTuongHocPhi dh ON dh.ID_sv = dk.ID_sv AND dh.Hoc_ky = pHoc_ky AND dh.Nam_hoc = pNam_hoc
          LEFT JOIN svMucHocPhiTinChiHocPhan rt ON rt.Hoc_ky = pHoc_ky AND rt.Nam_hoc = pNam_hoc AND rt.ID_he = l.ID_he
               AND rt.Dot = IF(IFNULL(pDot, 0) = 0, 1, pDot) AND rt.ID_mon = mt.ID_mon
               AND rt.ID_doi_tuong_hoc_phi = IFNULL(dh.ID_doi_tuong_hoc_phi, 0)
          WHERE dk.Rut_bot = 1
            AND (pTu_ngay_hoc IS NULL OR dk.Ngay_dang_ky IS NULL OR dk.Ngay_dang_ky >= pTu_ngay_hoc)
            AND (pDen_ngay_hoc IS NULL OR dk.Ngay_dang_ky IS NULL OR dk.Ngay_dang_ky <= pDen_ngay_hoc)) y
    ORDER BY y.Ten_lop, y.Ma_sv, y.Ky_hieu;
END$$
DELIMITER ;
