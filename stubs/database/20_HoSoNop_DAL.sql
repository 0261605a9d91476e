-- MariaDB stand-in for the product's SQL Server database (not part of the product): HoSoNop_DAL's
-- procedures (papers students hand in and get back).
DROP PROCEDURE IF EXISTS sp_svLoaiGiayTo_Load_List;
DROP PROCEDURE IF EXISTS sp_svTableHoSoNop_Load;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_SinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_Insert;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_Update_TraGiayTo;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_Delete;
DROP PROCEDURE IF EXISTS sp_svHoSoNopSV_Delete;
DROP PROCEDURE IF EXISTS sp_svHoSoNop_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svLoaiGiayTo_Load_List()
BEGIN
    SELECT * FROM svLoaiGiayTo ORDER BY ID_giay_to;
END$$
-- Every kind of paper, with whether and how the student handed it in
CREATE PROCEDURE sp_svTableHoSoNop_Load(pID_sv INT)
BEGIN
    SELECT g.ID_giay_to, g.Ma_giay_to, g.Ten_giay_to, (n.ID_sv IS NOT NULL) AS Da_nop, n.Nguoi_nhan, n.Ngay_nop, n.Ghi_chu_nop,
           n.Nop_truc_tiep, n.Da_tra, n.Nguoi_tra, n.Ngay_tra, n.Ghi_chu_tra
    FROM svLoaiGiayTo g
    LEFT JOIN svHoSoNop n ON n.ID_giay_to = g.ID_giay_to AND n.ID_sv = pID_sv
    ORDER BY g.ID_giay_to;
END$$
-- Papers handed in by the students of the classes
CREATE PROCEDURE sp_svHoSoNop_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT n.*, g.Ten_giay_to, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop
    FROM svHoSoNop n
    INNER JOIN svLoaiGiayTo g ON g.ID_giay_to = n.ID_giay_to
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = n.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = n.ID_sv AND ds.Active = 1
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE pdsID_lop IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    ORDER BY l.Ten_lop, hs.Ho_ten, n.ID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNop_SinhVien_Load_List(pID_sv INT)
BEGIN
    SELECT n.*, g.Ten_giay_to FROM svHoSoNop n INNER JOIN svLoaiGiayTo g ON g.ID_giay_to = n.ID_giay_to
    WHERE n.ID_sv = pID_sv ORDER BY n.ID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNop_Insert(pID_giay_to INT, pID_sv INT, pNguoi_nhan VARCHAR(100), pGhi_chu_nop VARCHAR(500), pNop_truc_tiep BOOLEAN)
BEGIN
    INSERT INTO svHoSoNop (ID_sv, ID_giay_to, Nguoi_nhan, Ngay_nop, Ghi_chu_nop, Nop_truc_tiep)
    VALUES (pID_sv, pID_giay_to, pNguoi_nhan, NOW(), pGhi_chu_nop, IFNULL(pNop_truc_tiep, 1));
END$$
CREATE PROCEDURE sp_svHoSoNop_Update(pID_giay_to INT, pID_sv INT, pNguoi_nhan VARCHAR(100), pGhi_chu_nop VARCHAR(500), pNop_truc_tiep BOOLEAN)
BEGIN
    UPDATE svHoSoNop SET Nguoi_nhan = pNguoi_nhan, Ghi_chu_nop = pGhi_chu_nop, Nop_truc_tiep = IFNULL(pNop_truc_tiep, 1)
    WHERE ID_sv = pID_sv AND ID_giay_to = pID_giay_to;
END$$
-- Handing the paper back (or taking back that it was)
CREATE PROCEDURE sp_svHoSoNop_Update_TraGiayTo(pID_giay_to INT, pID_sv INT, pDa_tra BOOLEAN, pNguoi_tra VARCHAR(100), pGhi_chu_tra VARCHAR(500))
BEGIN
    UPDATE svHoSoNop SET Da_tra = IFNULL(pDa_tra, 0), Nguoi_tra = pNguoi_tra, Ghi_chu_tra = pGhi_chu_tra,
        Ngay_tra = CASE WHEN IFNULL(pDa_tra, 0) THEN NOW() ELSE NULL END
    WHERE ID_sv = pID_sv AND ID_giay_to = pID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNop_Delete(pID_sv INT, pID_giay_to INT)
BEGIN
    DELETE FROM svHoSoNop WHERE ID_sv = pID_sv AND ID_giay_to = pID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopSV_Delete(pID_sv INT)
BEGIN
    DELETE FROM svHoSoNop WHERE ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svHoSoNop_CheckExist(pID_sv INT, pID_giay_to INT)
BEGIN
    SELECT * FROM svHoSoNop WHERE ID_sv = pID_sv AND ID_giay_to = pID_giay_to;
END$$
DELIMITER ;
