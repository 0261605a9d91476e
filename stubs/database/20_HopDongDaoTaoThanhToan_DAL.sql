-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- HopDongDaoTaoThanhToan_DAL (payments in and out on a training contract).
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTaoThanhToan_Load;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTaoThanhToanChungTu_Load;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTaoThanhToan_Insert;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTaoThanhToan_Update;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTaoThanhToan_Delete;
DELIMITER $$
CREATE PROCEDURE sp_svHopDongDaoTaoThanhToan_Load(IN pID_hd INT)
BEGIN
    SELECT * FROM svHopDongDaoTaoThanhToan WHERE ID_hd = pID_hd ORDER BY Ngay_chung_tu, ID_tt;
END$$
-- One voucher with the contract it belongs to (for printing).
CREATE PROCEDURE sp_svHopDongDaoTaoThanhToanChungTu_Load(IN pID_tt INT)
BEGIN
    SELECT t.*, h.So_HD, h.Ngay_ky_hd, h.Ma_lop, h.Ten_lop, h.Khoa
    FROM svHopDongDaoTaoThanhToan t
    INNER JOIN svHopDongDaoTao h ON h.ID_hd = t.ID_hd
    WHERE t.ID_tt = pID_tt;
END$$
CREATE PROCEDURE sp_svHopDongDaoTaoThanhToan_Insert(IN pID_hd INT, IN pSo_chung_tu VARCHAR(50), IN pNgay_chung_tu DATETIME,
    IN pNguoi_nop VARCHAR(200), IN pDia_chi VARCHAR(300), IN pNoi_dung VARCHAR(500), IN pSo_tien INT, IN pThu BOOLEAN, IN pChi BOOLEAN,
    IN pGhi_chu VARCHAR(500), IN pCreateUserName VARCHAR(50), IN pModifyUserName VARCHAR(50), IN pCreateDate DATETIME, IN pModifyDate DATETIME)
BEGIN
    INSERT INTO svHopDongDaoTaoThanhToan (ID_hd, So_chung_tu, Ngay_chung_tu, Nguoi_nop, Dia_chi, Noi_dung, So_tien, Thu, Chi, Ghi_chu,
        CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_hd, pSo_chung_tu, pNgay_chung_tu, pNguoi_nop, pDia_chi, pNoi_dung, pSo_tien, IFNULL(pThu, 0), IFNULL(pChi, 0), pGhi_chu,
        pCreateUserName, pModifyUserName, pCreateDate, pModifyDate);
END$$
CREATE PROCEDURE sp_svHopDongDaoTaoThanhToan_Update(IN pID_tt INT, IN pID_hd INT, IN pSo_chung_tu VARCHAR(50), IN pNgay_chung_tu DATETIME,
    IN pNguoi_nop VARCHAR(200), IN pDia_chi VARCHAR(300), IN pNoi_dung VARCHAR(500), IN pSo_tien INT, IN pThu BOOLEAN, IN pChi BOOLEAN,
    IN pGhi_chu VARCHAR(500), IN pCreateUserName VARCHAR(50), IN pModifyUserName VARCHAR(50), IN pCreateDate DATETIME, IN pModifyDate DATETIME)
BEGIN
    UPDATE svHopDongDaoTaoThanhToan SET ID_hd = pID_hd, So_chung_tu = pSo_chung_tu, Ngay_chung_tu = pNgay_chung_tu, Nguoi_nop = pNguoi_nop,
        Dia_chi = pDia_chi, Noi_dung = pNoi_dung, So_tien = pSo_tien, Thu = IFNULL(pThu, 0), Chi = IFNULL(pChi, 0), Ghi_chu = pGhi_chu,
        CreateUserName = pCreateUserName, ModifyUserName = pModifyUserName, CreateDate = pCreateDate, ModifyDate = pModifyDate
    WHERE ID_tt = pID_tt;
END$$
CREATE PROCEDURE sp_svHopDongDaoTaoThanhToan_Delete(IN pID_tt INT)
BEGIN
    DELETE FROM svHopDongDaoTaoThanhToan WHERE ID_tt = pID_tt;
END$$
DELIMITER ;
