-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- MucHocPhiTinChiHocPhan_DAL (fee of each course per term, system, round and tuition group).
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_Load;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_Copy;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_Insert;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_Update;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_Delete;
DROP PROCEDURE IF EXISTS sp_svMucHocPhiTinChiHocPhan_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_Load(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pDot INT, IN pID_doi_tuong_hoc_phi INT)
BEGIN
    SELECT f.*, m.Ky_hieu, m.Ten_mon
    FROM svMucHocPhiTinChiHocPhan f
    LEFT JOIN svMonHoc m ON m.ID_mon = f.ID_mon
    WHERE f.Hoc_ky = pHoc_ky AND f.Nam_hoc = pNam_hoc
      AND (pID_he IS NULL OR f.ID_he = pID_he) AND (pDot IS NULL OR f.Dot = pDot)
      AND (pID_doi_tuong_hoc_phi IS NULL OR f.ID_doi_tuong_hoc_phi = pID_doi_tuong_hoc_phi)
    ORDER BY m.Ky_hieu;
END$$
-- Copies the old term's fees into the new term, leaving fees the new term already has.
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_Copy(IN pHoc_ky_old INT, IN pNam_hoc_old VARCHAR(10), IN pHoc_ky_new INT, IN pNam_hoc_new VARCHAR(10))
BEGIN
    INSERT IGNORE INTO svMucHocPhiTinChiHocPhan (Hoc_ky, Nam_hoc, ID_he, Dot, ID_doi_tuong_hoc_phi, ID_mon, So_tien_hoc_di, So_tien_hoc_lai)
    SELECT pHoc_ky_new, pNam_hoc_new, ID_he, Dot, ID_doi_tuong_hoc_phi, ID_mon, So_tien_hoc_di, So_tien_hoc_lai
    FROM svMucHocPhiTinChiHocPhan WHERE Hoc_ky = pHoc_ky_old AND Nam_hoc = pNam_hoc_old;
END$$
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_Insert(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pDot INT,
    IN pID_doi_tuong_hoc_phi INT, IN pID_mon INT, IN pSo_tien_hoc_di INT, IN pSo_tien_hoc_lai INT)
BEGIN
    INSERT INTO svMucHocPhiTinChiHocPhan (Hoc_ky, Nam_hoc, ID_he, Dot, ID_doi_tuong_hoc_phi, ID_mon, So_tien_hoc_di, So_tien_hoc_lai)
    VALUES (pHoc_ky, pNam_hoc, pID_he, pDot, pID_doi_tuong_hoc_phi, pID_mon, pSo_tien_hoc_di, pSo_tien_hoc_lai);
END$$
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_Update(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pDot INT,
    IN pID_doi_tuong_hoc_phi INT, IN pID_mon INT, IN pSo_tien_hoc_di INT, IN pSo_tien_hoc_lai INT)
BEGIN
    UPDATE svMucHocPhiTinChiHocPhan SET So_tien_hoc_di = pSo_tien_hoc_di, So_tien_hoc_lai = pSo_tien_hoc_lai
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_he = pID_he AND Dot = pDot
      AND ID_doi_tuong_hoc_phi = pID_doi_tuong_hoc_phi AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_Delete(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pDot INT,
    IN pID_doi_tuong_hoc_phi INT, IN pID_mon INT)
BEGIN
    DELETE FROM svMucHocPhiTinChiHocPhan
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_he = pID_he AND Dot = pDot
      AND ID_doi_tuong_hoc_phi = pID_doi_tuong_hoc_phi AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svMucHocPhiTinChiHocPhan_CheckExist(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_he INT, IN pDot INT,
    IN pID_doi_tuong_hoc_phi INT, IN pID_mon INT)
BEGIN
    SELECT * FROM svMucHocPhiTinChiHocPhan
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_he = pID_he AND Dot = pDot
      AND ID_doi_tuong_hoc_phi = pID_doi_tuong_hoc_phi AND ID_mon = pID_mon;
END$$
DELIMITER ;
