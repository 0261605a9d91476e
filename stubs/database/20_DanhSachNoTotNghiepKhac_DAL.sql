-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachNoTotNghiepKhac_DAL (other debts that hold a student back from graduating).
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_CheckExits;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachNoTotNghiepKhac_Delete;
DELIMITER $$
-- The debts of the listed classes' students, of one kind when ID_loai_no_khac is given.
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_Load_List(IN pdsID_lop VARCHAR(4000), IN pID_loai_no_khac INT)
BEGIN
    SELECT n.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, n.ID_loai_no_khac, n.Noi_dung, n.Ly_do,
           n.CreateUserName, n.CreateDate
    FROM svDanhSachNoTotNghiepKhac n
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = n.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = n.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pID_loai_no_khac IS NULL OR n.ID_loai_no_khac = pID_loai_no_khac)
    ORDER BY l.Ten_lop, s.Ma_sv, n.ID_loai_no_khac;
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_Load_List_All(IN pdsID_lop VARCHAR(4000))
BEGIN
    CALL sp_svDanhSachNoTotNghiepKhac_Load_List(pdsID_lop, NULL);
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_CheckExits(IN pID_sv INT, IN pID_loai_no_khac INT)
BEGIN
    SELECT * FROM svDanhSachNoTotNghiepKhac WHERE ID_sv = pID_sv AND ID_loai_no_khac = pID_loai_no_khac;
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_Insert(IN pID_sv INT, IN pID_loai_no_khac INT, IN pNoi_dung VARCHAR(500),
    IN pLy_do VARCHAR(500), IN pCreateUserName VARCHAR(50))
BEGIN
    INSERT INTO svDanhSachNoTotNghiepKhac (ID_sv, ID_loai_no_khac, Noi_dung, Ly_do, CreateUserName, CreateDate)
    VALUES (pID_sv, pID_loai_no_khac, pNoi_dung, pLy_do, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_Update(IN pID_sv INT, IN pID_loai_no_khac INT, IN pNoi_dung VARCHAR(500),
    IN pLy_do VARCHAR(500), IN pCreateUserName VARCHAR(50))
BEGIN
    UPDATE svDanhSachNoTotNghiepKhac SET Noi_dung = pNoi_dung, Ly_do = pLy_do, CreateUserName = pCreateUserName
    WHERE ID_sv = pID_sv AND ID_loai_no_khac = pID_loai_no_khac;
END$$
CREATE PROCEDURE sp_svDanhSachNoTotNghiepKhac_Delete(IN pID_sv INT, IN pID_loai_no_khac INT)
BEGIN
    DELETE FROM svDanhSachNoTotNghiepKhac WHERE ID_sv = pID_sv AND ID_loai_no_khac = pID_loai_no_khac;
END$$
DELIMITER ;
