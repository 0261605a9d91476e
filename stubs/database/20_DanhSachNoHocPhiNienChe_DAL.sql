-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachNoHocPhiNienChe_DAL (tuition debts of the yearly system per term).
DROP PROCEDURE IF EXISTS sp_svDanhSachNoHocPhiNienChe_Load;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoHocPhiNienChe_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoHocPhiNienChe_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoHocPhiNienChe_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoHocPhiNienChe_CheckExist;
DELIMITER $$
-- The students of the listed classes that owe tuition for the term.
CREATE PROCEDURE sp_svDanhSachNoHocPhiNienChe_Load(IN pdsID_lop VARCHAR(4000), IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT n.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, n.Hoc_ky, n.Nam_hoc,
           n.So_tien_no, n.Ngay_cap_nhat, n.UserName
    FROM svDanhSachNoHocPhiNienChe n
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = n.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = n.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pHoc_ky IS NULL OR n.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR n.Nam_hoc = pNam_hoc)
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachNoHocPhiNienChe_Insert(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSo_tien_no INT,
    IN pNgay_cap_nhat DATETIME, IN pUserName VARCHAR(50))
BEGIN
    INSERT INTO svDanhSachNoHocPhiNienChe (ID_sv, Hoc_ky, Nam_hoc, So_tien_no, Ngay_cap_nhat, UserName)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pSo_tien_no, pNgay_cap_nhat, pUserName);
END$$
CREATE PROCEDURE sp_svDanhSachNoHocPhiNienChe_Update(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pSo_tien_no INT,
    IN pNgay_cap_nhat DATETIME, IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDanhSachNoHocPhiNienChe SET So_tien_no = pSo_tien_no, Ngay_cap_nhat = pNgay_cap_nhat, UserName = pUserName
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDanhSachNoHocPhiNienChe_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svDanhSachNoHocPhiNienChe WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDanhSachNoHocPhiNienChe_CheckExist(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT * FROM svDanhSachNoHocPhiNienChe WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
