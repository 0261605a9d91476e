-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- BienLaiThu_DAL (enrolment fees, a student's charges against payments, debts over the whole course);
-- 001 TongHopHocPhi_DAL and DiemTongHopDAL call two of them with the same parameters.
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThuNhapHoc_TuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_No_ToanKhoa;
DROP PROCEDURE IF EXISTS sp_svDanhsachKhoanThu_TongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoSinhVien_GetID_SV;
DELIMITER $$
-- The fees a new student of the system and major pays at enrolment in the year.
CREATE PROCEDURE sp_svDanhsachKhoanThuNhapHoc_TuyenSinh_Load_List(IN pID_he INT, IN pNam_hoc VARCHAR(10), IN pID_nganh INT)
BEGIN
    SELECT n.ID_he, n.ID_nganh, n.Nam_hoc, n.ID_thu_chi, k.Ma_thu_chi, k.Ten_thu_chi, n.So_tien
    FROM svKhoanThuNhapHoc n
    INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = n.ID_thu_chi
    WHERE n.ID_he = pID_he AND n.Nam_hoc = pNam_hoc AND n.ID_nganh = pID_nganh
    ORDER BY k.Ten_thu_chi;
END$$
-- Per student of the listed classes over the whole course: what the tuition (Hoc_phi = 1) and/or
-- training-cost (Kinh_phi = 1) charges add up to, what the receipts between the dates paid against
-- them, and Thieu_thua = charged - paid (above 0: the student owes).
CREATE PROCEDURE sp_svBienLaiThu_TongHop_No_ToanKhoa(IN pdsID_lops VARCHAR(4000), IN pHoc_phi INT, IN pKinh_phi INT,
    IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT d.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, l.Khoa_hoc,
           IFNULL(pn.Phai_nop, 0) AS Phai_nop, IFNULL(dn.Da_nop, 0) AS Da_nop,
           IFNULL(pn.Phai_nop, 0) - IFNULL(dn.Da_nop, 0) AS Thieu_thua
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN (SELECT x.ID_sv, SUM(x.So_tien) AS Phai_nop FROM svDanhSachKhoanThu x
               INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = x.ID_thu_chi
               WHERE (IFNULL(pHoc_phi, 0) = 1 AND k.Hoc_phi = 1) OR (IFNULL(pKinh_phi, 0) = 1 AND k.Kinh_phi_DT = 1)
               GROUP BY x.ID_sv) pn ON pn.ID_sv = d.ID_sv
    LEFT JOIN (SELECT t.ID_sv, SUM(CASE WHEN t.Thu_chi = 1 THEN c.So_tien ELSE -c.So_tien END) AS Da_nop FROM svBienLaiThu t
               INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
               INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
               WHERE t.Huy_phieu = 0
                 AND (pTu_ngay IS NULL OR t.Ngay_thu >= pTu_ngay) AND (pDen_ngay IS NULL OR t.Ngay_thu <= pDen_ngay)
                 AND ((IFNULL(pHoc_phi, 0) = 1 AND k.Hoc_phi = 1) OR (IFNULL(pKinh_phi, 0) = 1 AND k.Kinh_phi_DT = 1))
               GROUP BY t.ID_sv) dn ON dn.ID_sv = d.ID_sv
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lops, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- A student's charges per term and fee type against what the receipts paid for them.
CREATE PROCEDURE sp_svDanhsachKhoanThu_TongHop_Load_List(IN pID_sv INT)
BEGIN
    SELECT x.ID_sv, x.Hoc_ky, x.Nam_hoc, x.Dot, x.ID_thu_chi, k.Ten_thu_chi, x.Ghi_chu, x.So_tien AS Phai_nop,
           IFNULL((SELECT SUM(CASE WHEN t.Thu_chi = 1 THEN c.So_tien ELSE -c.So_tien END) FROM svBienLaiThu t
                   INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                   WHERE t.ID_sv = x.ID_sv AND t.Huy_phieu = 0 AND c.ID_thu_chi = x.ID_thu_chi
                     AND t.Hoc_ky = x.Hoc_ky AND t.Nam_hoc = x.Nam_hoc AND IFNULL(t.Dot, 1) = x.Dot), 0) AS Da_nop,
           x.So_tien - IFNULL((SELECT SUM(CASE WHEN t.Thu_chi = 1 THEN c.So_tien ELSE -c.So_tien END) FROM svBienLaiThu t
                   INNER JOIN svBienLaiThuChiTiet c ON c.ID_bien_lai = t.ID_bien_lai
                   WHERE t.ID_sv = x.ID_sv AND t.Huy_phieu = 0 AND c.ID_thu_chi = x.ID_thu_chi
                     AND t.Hoc_ky = x.Hoc_ky AND t.Nam_hoc = x.Nam_hoc AND IFNULL(t.Dot, 1) = x.Dot), 0) AS So_tien_thieu
    FROM svDanhSachKhoanThu x
    INNER JOIN svLoaiThuChi k ON k.ID_thu_chi = x.ID_thu_chi
    WHERE x.ID_sv = pID_sv
    ORDER BY x.Nam_hoc, x.Hoc_ky, x.Dot, k.Ten_thu_chi;
END$$
CREATE PROCEDURE sp_svHoSoSinhVien_GetID_SV(IN pMa_sv VARCHAR(20))
BEGIN
    SELECT ID_sv FROM svHoSoSinhVien WHERE Ma_sv = pMa_sv;
END$$
DELIMITER ;
