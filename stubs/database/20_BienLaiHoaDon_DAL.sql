-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- BienLaiHoaDon_DAL (receipt books per financial year, their usage and cancelled receipts).
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_BaoCaoSuDung_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_Huy_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_Insert;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_Update;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_Delete;
DROP PROCEDURE IF EXISTS sp_svBienLaiHoaDon_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svBienLaiHoaDon_Load_List(IN pNam_tai_chinh INT)
BEGIN
    SELECT * FROM svBienLaiHoaDon WHERE pNam_tai_chinh IS NULL OR Nam = pNam_tai_chinh ORDER BY Ky_hieu_bien_lai;
END$$
-- Usage report: per book of the year, the numbers held and issued, the receipts written on it
-- (svBienLaiThu with the book's symbol), cancelled, deleted and lost, and what remains (a range
-- counts when its first number is above 0).
CREATE PROCEDURE sp_svBienLaiHoaDon_BaoCaoSuDung_Load_List(IN pNam_tai_chinh INT)
BEGIN
    SELECT b.Nam, b.Ky_hieu_bien_lai, b.Ten_loai_bien_lai, b.Ky_hieu_mau_bien_lai,
           b.So_hoa_don_ton_tu, b.So_hoa_don_ton_den, b.So_hoa_don_phat_hanh_tu, b.So_hoa_don_phat_hanh_den,
           (CASE WHEN b.So_hoa_don_ton_tu > 0 AND b.So_hoa_don_ton_den >= b.So_hoa_don_ton_tu THEN b.So_hoa_don_ton_den - b.So_hoa_don_ton_tu + 1 ELSE 0 END)
             + (CASE WHEN b.So_hoa_don_phat_hanh_tu > 0 AND b.So_hoa_don_phat_hanh_den >= b.So_hoa_don_phat_hanh_tu THEN b.So_hoa_don_phat_hanh_den - b.So_hoa_don_phat_hanh_tu + 1 ELSE 0 END) AS Tong_so,
           MIN(t.So_bien_lai) AS Su_dung_tu_so, MAX(t.So_bien_lai) AS Su_dung_den_so,
           COUNT(t.ID_bien_lai) AS So_da_su_dung,
           SUM(CASE WHEN t.Huy_phieu = 1 THEN 1 ELSE 0 END) AS So_huy,
           IFNULL(b.So_hoa_don_xoa_bo, 0) AS So_hoa_don_xoa_bo, b.Hoa_don_xoa_bo_so,
           IFNULL(b.So_hoa_don_mat, 0) AS So_hoa_don_mat, b.Hoa_don_mat,
           (CASE WHEN b.So_hoa_don_ton_tu > 0 AND b.So_hoa_don_ton_den >= b.So_hoa_don_ton_tu THEN b.So_hoa_don_ton_den - b.So_hoa_don_ton_tu + 1 ELSE 0 END)
             + (CASE WHEN b.So_hoa_don_phat_hanh_tu > 0 AND b.So_hoa_don_phat_hanh_den >= b.So_hoa_don_phat_hanh_tu THEN b.So_hoa_don_phat_hanh_den - b.So_hoa_don_phat_hanh_tu + 1 ELSE 0 END)
             - COUNT(t.ID_bien_lai) - IFNULL(b.So_hoa_don_xoa_bo, 0) - IFNULL(b.So_hoa_don_mat, 0) AS So_ton_cuoi_ky
    FROM svBienLaiHoaDon b
    LEFT JOIN svBienLaiThu t ON t.Ky_hieu_bien_lai = b.Ky_hieu_bien_lai AND (t.Nam = b.Nam OR (t.Nam IS NULL AND YEAR(t.Ngay_thu) = b.Nam))
    WHERE pNam_tai_chinh IS NULL OR b.Nam = pNam_tai_chinh
    GROUP BY b.Nam, b.Ky_hieu_bien_lai, b.Ten_loai_bien_lai, b.Ky_hieu_mau_bien_lai, b.So_hoa_don_ton_tu, b.So_hoa_don_ton_den,
             b.So_hoa_don_phat_hanh_tu, b.So_hoa_don_phat_hanh_den, b.So_hoa_don_xoa_bo, b.Hoa_don_xoa_bo_so, b.So_hoa_don_mat, b.Hoa_don_mat
    ORDER BY b.Ky_hieu_bien_lai;
END$$
-- The cancelled receipts written on the year's books.
CREATE PROCEDURE sp_svBienLaiHoaDon_Huy_Load_List(IN pNam_tai_chinh INT)
BEGIN
    SELECT t.ID_bien_lai, t.Ky_hieu_bien_lai, b.Ten_loai_bien_lai, t.So_bien_lai, t.Ngay_thu, t.Ngay_huy, t.Ly_do_huy,
           t.ID_sv, s.Ma_sv, s.Ho_ten, t.Nguoi_nop, t.UserName,
           (SELECT SUM(c.So_tien) FROM svBienLaiThuChiTiet c WHERE c.ID_bien_lai = t.ID_bien_lai) AS So_tien
    FROM svBienLaiThu t
    INNER JOIN svBienLaiHoaDon b ON b.Ky_hieu_bien_lai = t.Ky_hieu_bien_lai AND (t.Nam = b.Nam OR (t.Nam IS NULL AND YEAR(t.Ngay_thu) = b.Nam))
    LEFT JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    WHERE t.Huy_phieu = 1 AND (pNam_tai_chinh IS NULL OR b.Nam = pNam_tai_chinh)
    ORDER BY t.Ky_hieu_bien_lai, t.So_bien_lai;
END$$
CREATE PROCEDURE sp_svBienLaiHoaDon_Insert(IN pNam INT, IN pKy_hieu_bien_lai VARCHAR(50), IN pTen_loai_bien_lai VARCHAR(200),
    IN pKy_hieu_mau_bien_lai VARCHAR(50), IN pSo_hoa_don_ton_tu INT, IN pSo_hoa_don_ton_den INT, IN pSo_hoa_don_phat_hanh_tu INT,
    IN pSo_hoa_don_phat_hanh_den INT, IN pSo_hoa_don_xoa_bo INT, IN pHoa_don_xoa_bo_so VARCHAR(500), IN pSo_hoa_don_mat INT,
    IN pHoa_don_mat VARCHAR(500))
BEGIN
    INSERT INTO svBienLaiHoaDon (Nam, Ky_hieu_bien_lai, Ten_loai_bien_lai, Ky_hieu_mau_bien_lai, So_hoa_don_ton_tu, So_hoa_don_ton_den,
        So_hoa_don_phat_hanh_tu, So_hoa_don_phat_hanh_den, So_hoa_don_xoa_bo, Hoa_don_xoa_bo_so, So_hoa_don_mat, Hoa_don_mat)
    VALUES (pNam, pKy_hieu_bien_lai, pTen_loai_bien_lai, pKy_hieu_mau_bien_lai, pSo_hoa_don_ton_tu, pSo_hoa_don_ton_den,
        pSo_hoa_don_phat_hanh_tu, pSo_hoa_don_phat_hanh_den, pSo_hoa_don_xoa_bo, pHoa_don_xoa_bo_so, pSo_hoa_don_mat, pHoa_don_mat);
END$$
CREATE PROCEDURE sp_svBienLaiHoaDon_Update(IN pNam INT, IN pKy_hieu_bien_lai VARCHAR(50), IN pTen_loai_bien_lai VARCHAR(200),
    IN pKy_hieu_mau_bien_lai VARCHAR(50), IN pSo_hoa_don_ton_tu INT, IN pSo_hoa_don_ton_den INT, IN pSo_hoa_don_phat_hanh_tu INT,
    IN pSo_hoa_don_phat_hanh_den INT, IN pSo_hoa_don_xoa_bo INT, IN pHoa_don_xoa_bo_so VARCHAR(500), IN pSo_hoa_don_mat INT,
    IN pHoa_don_mat VARCHAR(500))
BEGIN
    UPDATE svBienLaiHoaDon SET Ten_loai_bien_lai = pTen_loai_bien_lai, Ky_hieu_mau_bien_lai = pKy_hieu_mau_bien_lai,
        So_hoa_don_ton_tu = pSo_hoa_don_ton_tu, So_hoa_don_ton_den = pSo_hoa_don_ton_den, So_hoa_don_phat_hanh_tu = pSo_hoa_don_phat_hanh_tu,
        So_hoa_don_phat_hanh_den = pSo_hoa_don_phat_hanh_den, So_hoa_don_xoa_bo = pSo_hoa_don_xoa_bo, Hoa_don_xoa_bo_so = pHoa_don_xoa_bo_so,
        So_hoa_don_mat = pSo_hoa_don_mat, Hoa_don_mat = pHoa_don_mat
    WHERE Nam = pNam AND Ky_hieu_bien_lai = pKy_hieu_bien_lai;
END$$
CREATE PROCEDURE sp_svBienLaiHoaDon_Delete(IN pNam INT, IN pKy_hieu_bien_lai VARCHAR(50))
BEGIN
    DELETE FROM svBienLaiHoaDon WHERE Nam = pNam AND Ky_hieu_bien_lai = pKy_hieu_bien_lai;
END$$
CREATE PROCEDURE sp_svBienLaiHoaDon_CheckExist(IN pNam INT, IN pKy_hieu_bien_lai VARCHAR(50))
BEGIN
    SELECT * FROM svBienLaiHoaDon WHERE Nam = pNam AND Ky_hieu_bien_lai = pKy_hieu_bien_lai;
END$$
DELIMITER ;
