-- MariaDB stand-in for the product's SQL Server database (not part of the product): DoiTuongChinhSach_DAL's
-- procedures (students' social-policy status per term and school year).
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_HocKy_NamHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_Check_Exits;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_Insert;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_Update;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_So_QD_Update;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_Delete;
DELIMITER $$
-- The classes' students with their policy status in the term (none: ID_doi_tuong NULL)
CREATE PROCEDURE sp_svDoiTuongChinhSach_HocKy_NamHoc_Load_List(pID_lops VARCHAR(8000), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, pHoc_ky AS Hoc_ky, pNam_hoc AS Nam_hoc,
           d.ID_doi_tuong, d.ID_doi_tuong AS ID_doi_tuong_ts, d.So_QD
    FROM svDanhSach ds
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svDoiTuongChinhSach d ON d.ID_sv = ds.ID_sv AND d.Hoc_ky = pHoc_ky AND d.Nam_hoc = pNam_hoc
    WHERE ds.Active = 1 AND (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svDoiTuongChinhSach_Check_Exits(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT * FROM svDoiTuongChinhSach WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDoiTuongChinhSach_Insert(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_doi_tuong INT, pSo_QD VARCHAR(50))
BEGIN
    INSERT INTO svDoiTuongChinhSach (ID_sv, Hoc_ky, Nam_hoc, ID_doi_tuong, So_QD) VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_doi_tuong, pSo_QD);
END$$
CREATE PROCEDURE sp_svDoiTuongChinhSach_Update(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_doi_tuong INT, pSo_QD VARCHAR(50))
BEGIN
    UPDATE svDoiTuongChinhSach SET ID_doi_tuong = pID_doi_tuong, So_QD = pSo_QD
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
-- Writes only the decision number
CREATE PROCEDURE sp_svDoiTuongChinhSach_So_QD_Update(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pID_doi_tuong INT, pSo_QD VARCHAR(50))
BEGIN
    UPDATE svDoiTuongChinhSach SET So_QD = pSo_QD WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDoiTuongChinhSach_Delete(pID_sv INT, pHoc_ky VARCHAR(10), pNam_hoc VARCHAR(20))
BEGIN
    DELETE FROM svDoiTuongChinhSach WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
