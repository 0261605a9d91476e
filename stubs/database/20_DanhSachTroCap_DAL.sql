-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachTroCap_DAL (allowances per student and term).
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Copy;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Check;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_Delete;
DELIMITER $$
-- Copies the old term's list into the new term, leaving rows the new term already has.
CREATE PROCEDURE sp_svDanhSachTroCap_Copy(IN pHoc_ky_old INT, IN pNam_hoc_old VARCHAR(10), IN pHoc_ky_new INT, IN pNam_hoc_new VARCHAR(10))
BEGIN
    INSERT IGNORE INTO svDanhSachTroCap (ID_sv, Hoc_ky, Nam_hoc, ID_dt_hb, Sotien_trocap, Ghi_chu, Sotien_trocap_hoctap, Phantram_trocap)
    SELECT ID_sv, pHoc_ky_new, pNam_hoc_new, ID_dt_hb, Sotien_trocap, Ghi_chu, Sotien_trocap_hoctap, Phantram_trocap
    FROM svDanhSachTroCap WHERE Hoc_ky = pHoc_ky_old AND Nam_hoc = pNam_hoc_old;
END$$
CREATE PROCEDURE sp_svDanhSachTroCap_Load_List(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT t.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, t.Hoc_ky, t.Nam_hoc, t.ID_dt_hb,
           t.Sotien_trocap, t.Sotien_trocap_hoctap, t.Phantram_trocap, t.Ghi_chu
    FROM svDanhSachTroCap t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachTroCap_Check(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_dt_hb INT)
BEGIN
    SELECT * FROM svDanhSachTroCap
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND (pID_dt_hb IS NULL OR ID_dt_hb = pID_dt_hb);
END$$
CREATE PROCEDURE sp_svDanhSachTroCap_Insert(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSotien_trocap DOUBLE, IN pID_sv INT,
    IN pGhi_chu VARCHAR(500), IN pID_dt_hb INT, IN pSotien_trocap_hoctap DOUBLE, IN pPhantram_trocap DOUBLE)
BEGIN
    INSERT INTO svDanhSachTroCap (ID_sv, Hoc_ky, Nam_hoc, ID_dt_hb, Sotien_trocap, Ghi_chu, Sotien_trocap_hoctap, Phantram_trocap)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_dt_hb, pSotien_trocap, pGhi_chu, pSotien_trocap_hoctap, pPhantram_trocap);
END$$
CREATE PROCEDURE sp_svDanhSachTroCap_Update(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSotien_trocap DOUBLE,
    IN pGhi_chu VARCHAR(500), IN pID_dt_hb INT, IN pSotien_trocap_hoctap DOUBLE, IN pPhantram_trocap DOUBLE)
BEGIN
    UPDATE svDanhSachTroCap SET Sotien_trocap = pSotien_trocap, Ghi_chu = pGhi_chu, Sotien_trocap_hoctap = pSotien_trocap_hoctap,
        Phantram_trocap = pPhantram_trocap
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_dt_hb = pID_dt_hb;
END$$
CREATE PROCEDURE sp_svDanhSachTroCap_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_dt_hb INT)
BEGIN
    DELETE FROM svDanhSachTroCap
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND (pID_dt_hb IS NULL OR ID_dt_hb = pID_dt_hb);
END$$
DELIMITER ;
