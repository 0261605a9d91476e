-- MariaDB stand-in for the product's SQL Server database (not part of the product): HoSoNopTuyenSinh_DAL's
-- procedures (papers applicants hand in at enrolment).
DROP PROCEDURE IF EXISTS sp_svLoaiGiayTo_Load_List_ID_he;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_Load;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_Insert;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_Delete;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinhSV_Delete;
DROP PROCEDURE IF EXISTS sp_svHoSoNopTuyenSinh_CheckExist;
DELIMITER $$
-- Kinds of paper asked of the training system (kinds without a system are asked of all)
CREATE PROCEDURE sp_svLoaiGiayTo_Load_List_ID_he(pID_he INT)
BEGIN
    SELECT * FROM svLoaiGiayTo WHERE ID_he IS NULL OR pID_he IS NULL OR ID_he = pID_he ORDER BY ID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_Load(pID_ho_so INT)
BEGIN
    SELECT n.*, g.Ten_giay_to FROM svHoSoNopTuyenSinh n INNER JOIN svLoaiGiayTo g ON g.ID_giay_to = n.ID_giay_to
    WHERE n.ID_ho_so = pID_ho_so ORDER BY n.ID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_Load_List(pNam_tuyen_sinh VARCHAR(10))
BEGIN
    SELECT n.*, g.Ten_giay_to, h.Ma_ho_so, h.Ho_ten, h.Ngay_sinh, h.Nam_tuyen_sinh
    FROM svHoSoNopTuyenSinh n
    INNER JOIN svLoaiGiayTo g ON g.ID_giay_to = n.ID_giay_to
    INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so = n.ID_ho_so
    WHERE pNam_tuyen_sinh IS NULL OR pNam_tuyen_sinh = '' OR h.Nam_tuyen_sinh = pNam_tuyen_sinh
    ORDER BY h.Ho_ten, n.ID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_Insert(pID_giay_to INT, pGhi_chu_nop VARCHAR(500), pGhi_chu_tra VARCHAR(500), pDa_tra BOOLEAN,
    pNgay_tra DATETIME, pID_ho_so INT)
BEGIN
    INSERT INTO svHoSoNopTuyenSinh (ID_ho_so, ID_giay_to, Ngay_nop, Ghi_chu_nop, Da_tra, Ngay_tra, Ghi_chu_tra)
    VALUES (pID_ho_so, pID_giay_to, NOW(), pGhi_chu_nop, IFNULL(pDa_tra, 0), pNgay_tra, pGhi_chu_tra);
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_Update(pID_ho_so INT, pID_giay_to INT, pGhi_chu_nop VARCHAR(500), pGhi_chu_tra VARCHAR(500),
    pDa_tra BOOLEAN, pNgay_tra DATETIME)
BEGIN
    UPDATE svHoSoNopTuyenSinh SET Ghi_chu_nop = pGhi_chu_nop, Ghi_chu_tra = pGhi_chu_tra, Da_tra = IFNULL(pDa_tra, 0), Ngay_tra = pNgay_tra
    WHERE ID_ho_so = pID_ho_so AND ID_giay_to = pID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_Delete(pID_ho_so INT, pID_giay_to INT)
BEGIN
    DELETE FROM svHoSoNopTuyenSinh WHERE ID_ho_so = pID_ho_so AND ID_giay_to = pID_giay_to;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinhSV_Delete(pID_ho_so INT)
BEGIN
    DELETE FROM svHoSoNopTuyenSinh WHERE ID_ho_so = pID_ho_so;
END$$
CREATE PROCEDURE sp_svHoSoNopTuyenSinh_CheckExist(pID_ho_so INT, pID_giay_to INT)
BEGIN
    SELECT * FROM svHoSoNopTuyenSinh WHERE ID_ho_so = pID_ho_so AND ID_giay_to = pID_giay_to;
END$$
DELIMITER ;
