-- MariaDB stand-in for the product's SQL Server database (not part of the product): KeKhaiCongViecDaoTao_DAL's
-- procedures (exam work declared per term, course and faculty).
DROP PROCEDURE IF EXISTS sp_KeKhaiCongViecDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecDaoTao_Insert;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecDaoTao_Update;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecDaoTao_Delete;
DROP PROCEDURE IF EXISTS sp_gdKeKhaiCongViecDaoTao_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_KeKhaiCongViecDaoTao_Load_List()
BEGIN
    SELECT d.*, k.Ten_khoa, h.Ten_he
    FROM gdKeKhaiCongViecDaoTao d
    LEFT JOIN svKhoa k ON k.ID_khoa = d.ID_khoa
    LEFT JOIN svHe h ON h.ID_he = d.ID_he
    ORDER BY d.Nam_hoc DESC, d.Hoc_ky DESC, k.Ten_khoa, d.Ten_mon;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecDaoTao_Insert(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_cong_viec INT, pID_mon INT, pID_khoa INT,
    pID_he INT, pKhoa_hoc INT, pTen_mon VARCHAR(200), pSo_lop_tc INT, pSo_phong_thi INT, pSo_sv_hoc INT, pSo_sv_khoa INT,
    pTien_ra_de INT, pTien_coi_thi INT, pTien_cham_thi INT, pTien_chi_dao_phuc_vu INT)
BEGIN
    INSERT INTO gdKeKhaiCongViecDaoTao (Hoc_ky, Nam_hoc, ID_cong_viec, ID_mon, ID_khoa, ID_he, Khoa_hoc, Ten_mon, So_lop_tc,
        So_phong_thi, So_sv_hoc, So_sv_khoa, Tien_ra_de, Tien_coi_thi, Tien_cham_thi, Tien_chi_dao_phuc_vu)
    VALUES (pHoc_ky, pNam_hoc, pID_cong_viec, pID_mon, pID_khoa, pID_he, pKhoa_hoc, pTen_mon, IFNULL(pSo_lop_tc, 0),
        IFNULL(pSo_phong_thi, 0), IFNULL(pSo_sv_hoc, 0), IFNULL(pSo_sv_khoa, 0), IFNULL(pTien_ra_de, 0), IFNULL(pTien_coi_thi, 0),
        IFNULL(pTien_cham_thi, 0), IFNULL(pTien_chi_dao_phuc_vu, 0));
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecDaoTao_Update(pID_cv_dt INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_cong_viec INT, pID_mon INT,
    pID_khoa INT, pID_he INT, pKhoa_hoc INT, pTen_mon VARCHAR(200), pSo_lop_tc INT, pSo_phong_thi INT, pSo_sv_hoc INT,
    pSo_sv_khoa INT, pTien_ra_de INT, pTien_coi_thi INT, pTien_cham_thi INT, pTien_chi_dao_phuc_vu INT)
BEGIN
    UPDATE gdKeKhaiCongViecDaoTao SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_cong_viec = pID_cong_viec, ID_mon = pID_mon,
        ID_khoa = pID_khoa, ID_he = pID_he, Khoa_hoc = pKhoa_hoc, Ten_mon = pTen_mon, So_lop_tc = IFNULL(pSo_lop_tc, 0),
        So_phong_thi = IFNULL(pSo_phong_thi, 0), So_sv_hoc = IFNULL(pSo_sv_hoc, 0), So_sv_khoa = IFNULL(pSo_sv_khoa, 0),
        Tien_ra_de = IFNULL(pTien_ra_de, 0), Tien_coi_thi = IFNULL(pTien_coi_thi, 0), Tien_cham_thi = IFNULL(pTien_cham_thi, 0),
        Tien_chi_dao_phuc_vu = IFNULL(pTien_chi_dao_phuc_vu, 0)
    WHERE ID_cv_dt = pID_cv_dt;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecDaoTao_Delete(pID_cv_dt INT)
BEGIN
    DELETE FROM gdKeKhaiCongViecDaoTao WHERE ID_cv_dt = pID_cv_dt;
END$$
CREATE PROCEDURE sp_gdKeKhaiCongViecDaoTao_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(20), pID_cong_viec INT, pID_mon INT, pID_khoa INT)
BEGIN
    SELECT ID_cv_dt FROM gdKeKhaiCongViecDaoTao
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_cong_viec = pID_cong_viec AND ID_mon = pID_mon AND ID_khoa = pID_khoa
    ORDER BY ID_cv_dt;
END$$
DELIMITER ;
