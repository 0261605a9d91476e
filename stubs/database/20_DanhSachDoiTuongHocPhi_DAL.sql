-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachDoiTuongHocPhi_DAL (each student's tuition group per term, for the first and the second major).
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Copy;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Nganh2_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachDoiTuongHocPhi_CheckExist;
DELIMITER $$
-- Students of the listed classes who have no tuition group for the term yet.
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Load_List(IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT d.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop
    FROM svDanhSach d
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE d.Active = 1 AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND NOT EXISTS (SELECT 1 FROM svDanhSachDoiTuongHocPhi t WHERE t.ID_sv = d.ID_sv AND t.Hoc_ky = pHoc_ky
                      AND t.Nam_hoc = pNam_hoc AND t.ID_doi_tuong_hoc_phi IS NOT NULL)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
-- Second-major students of the listed programmes (ID_dt) who have no second-major tuition group for the term.
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Nganh2_Load_List(IN pdsID_dt VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT n.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, n.ID_dt
    FROM svDanhSachNganh2 n
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = n.ID_sv
    WHERE n.Ngung_hoc = 0 AND FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
      AND NOT EXISTS (SELECT 1 FROM svDanhSachDoiTuongHocPhi t WHERE t.ID_sv = n.ID_sv AND t.Hoc_ky = pHoc_ky
                      AND t.Nam_hoc = pNam_hoc AND t.ID_doi_tuong_hoc_phi_nganh2 IS NOT NULL)
    ORDER BY s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Load_List(IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, t.Hoc_ky, t.Nam_hoc,
           t.ID_doi_tuong_hoc_phi, g.Ma_doi_tuong_hoc_phi, g.Doi_tuong_hoc_phi
    FROM svDanhSachDoiTuongHocPhi t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svDoiTuongHocPhi g ON g.ID_doi_tuong_hoc_phi = t.ID_doi_tuong_hoc_phi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.ID_doi_tuong_hoc_phi IS NOT NULL
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Nganh2_Load_List(IN pdsID_dt VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, n.ID_dt, t.Hoc_ky, t.Nam_hoc,
           t.ID_doi_tuong_hoc_phi_nganh2 AS ID_doi_tuong_hoc_phi, g.Ma_doi_tuong_hoc_phi, g.Doi_tuong_hoc_phi
    FROM svDanhSachDoiTuongHocPhi t
    INNER JOIN svDanhSachNganh2 n ON n.ID_sv = t.ID_sv
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svDoiTuongHocPhi g ON g.ID_doi_tuong_hoc_phi = t.ID_doi_tuong_hoc_phi_nganh2
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.ID_doi_tuong_hoc_phi_nganh2 IS NOT NULL
      AND FIND_IN_SET(n.ID_dt, REPLACE(IFNULL(pdsID_dt, ''), ' ', '')) > 0
    ORDER BY s.Ma_sv;
END$$
-- Carries the old term's groups into the new term for the students the new term lacks.
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Copy(IN pHoc_ky_old INT, IN pNam_hoc_old VARCHAR(10), IN pHoc_ky_new INT, IN pNam_hoc_new VARCHAR(10))
BEGIN
    INSERT IGNORE INTO svDanhSachDoiTuongHocPhi (ID_sv, Hoc_ky, Nam_hoc, ID_lop, ID_doi_tuong_hoc_phi, ID_doi_tuong_hoc_phi_nganh2)
    SELECT ID_sv, pHoc_ky_new, pNam_hoc_new, ID_lop, ID_doi_tuong_hoc_phi, ID_doi_tuong_hoc_phi_nganh2
    FROM svDanhSachDoiTuongHocPhi WHERE Hoc_ky = pHoc_ky_old AND Nam_hoc = pNam_hoc_old;
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_lop INT, IN pID_doi_tuong_hoc_phi INT)
BEGIN
    INSERT INTO svDanhSachDoiTuongHocPhi (ID_sv, Hoc_ky, Nam_hoc, ID_lop, ID_doi_tuong_hoc_phi)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_lop, pID_doi_tuong_hoc_phi);
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Update(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_lop INT, IN pID_doi_tuong_hoc_phi INT)
BEGIN
    UPDATE svDanhSachDoiTuongHocPhi SET ID_lop = IFNULL(pID_lop, ID_lop), ID_doi_tuong_hoc_phi = pID_doi_tuong_hoc_phi
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
-- The second-major group sits on the student's row of the term; the row is made when missing.
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Nganh2_Update(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_doi_tuong_hoc_phi INT)
BEGIN
    INSERT INTO svDanhSachDoiTuongHocPhi (ID_sv, Hoc_ky, Nam_hoc, ID_doi_tuong_hoc_phi_nganh2)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_doi_tuong_hoc_phi)
    ON DUPLICATE KEY UPDATE ID_doi_tuong_hoc_phi_nganh2 = pID_doi_tuong_hoc_phi;
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svDanhSachDoiTuongHocPhi WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDanhSachDoiTuongHocPhi_CheckExist(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT * FROM svDanhSachDoiTuongHocPhi WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
