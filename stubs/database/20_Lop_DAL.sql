-- MariaDB stand-in for the product's SQL Server database (not part of the product): Lop_DAL's procedures
-- (classes: majors per system and faculty, class list, insert/update/delete, head count, leaving school).
DROP PROCEDURE IF EXISTS sp_svNganh_Load_HeKhoa;
DROP PROCEDURE IF EXISTS sp_svLop_ChuyenHeDaoTao;
DROP PROCEDURE IF EXISTS sp_svLopSiSo_Update;
DROP PROCEDURE IF EXISTS sp_svLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svLop_Load_List_all;
DROP PROCEDURE IF EXISTS sp_svLop_Insert;
DROP PROCEDURE IF EXISTS sp_svLop_Update;
DROP PROCEDURE IF EXISTS sp_svLopRaVaoTruong_Update;
DROP PROCEDURE IF EXISTS sp_svLop_Delete;
DELIMITER $$
-- Majors that have a class in the given training system and faculty
CREATE PROCEDURE sp_svNganh_Load_HeKhoa(pID_he INT, pID_khoa INT)
BEGIN
    SELECT DISTINCT n.ID_nganh, n.Ma_nganh, n.Ten_nganh, n.Ten_nganh_en
    FROM svNganh n
    INNER JOIN svChuyenNganh cn ON cn.ID_nganh = n.ID_nganh
    INNER JOIN svLop l ON l.ID_chuyen_nganh = cn.ID_chuyen_nganh
    WHERE (pID_he IS NULL OR l.ID_he = pID_he) AND (pID_khoa IS NULL OR l.ID_khoa = pID_khoa)
    ORDER BY n.Ten_nganh;
END$$
CREATE PROCEDURE sp_svLop_ChuyenHeDaoTao(pID_he_cu INT, pKhoa_hoc INT, pID_he_moi INT)
BEGIN
    UPDATE svLop SET ID_he = pID_he_moi WHERE ID_he = pID_he_cu AND Khoa_hoc = pKhoa_hoc;
END$$
-- Head count from the active students of the class list
CREATE PROCEDURE sp_svLopSiSo_Update(pID_lop INT)
BEGIN
    UPDATE svLop SET So_sv = (SELECT COUNT(*) FROM svDanhSach ds WHERE ds.ID_lop = pID_lop AND ds.Active = 1)
    WHERE ID_lop = pID_lop;
END$$
-- Classes whose IDs are in the comma-separated list (NULL: all)
CREATE PROCEDURE sp_svLop_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.ID_he, h.Ten_he, l.ID_khoa, k.Ten_khoa, l.ID_chuyen_nganh, cn.Chuyen_nganh,
           cn.ID_nganh, n.Ten_nganh, l.Khoa_hoc, l.Nien_khoa, l.ID_dt, l.So_sv, l.Ra_truong
    FROM svLop l
    LEFT JOIN svHe h ON h.ID_he = l.ID_he
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    LEFT JOIN svNganh n ON n.ID_nganh = cn.ID_nganh
    WHERE pdsID_lop IS NULL OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    ORDER BY l.Khoa_hoc DESC, l.Ten_lop;
END$$
CREATE PROCEDURE sp_svLop_Load_List_all()
BEGIN
    CALL sp_svLop_Load_List(NULL);
END$$
CREATE PROCEDURE sp_svLop_Insert(pTen_lop VARCHAR(100), pID_he INT, pID_khoa INT, pID_chuyen_nganh INT,
    pKhoa_hoc INT, pNien_khoa VARCHAR(50), pID_dt INT, pSo_sv INT)
BEGIN
    INSERT INTO svLop (Ten_lop, ID_he, ID_khoa, ID_chuyen_nganh, Khoa_hoc, Nien_khoa, ID_dt, So_sv)
    VALUES (pTen_lop, pID_he, pID_khoa, pID_chuyen_nganh, pKhoa_hoc, pNien_khoa, IFNULL(pID_dt, 0), IFNULL(pSo_sv, 0));
END$$
CREATE PROCEDURE sp_svLop_Update(pID_lop INT, pTen_lop VARCHAR(100), pID_he INT, pID_khoa INT, pID_chuyen_nganh INT,
    pKhoa_hoc INT, pNien_khoa VARCHAR(50), pID_dt INT, pSo_sv INT)
BEGIN
    UPDATE svLop SET Ten_lop = pTen_lop, ID_he = pID_he, ID_khoa = pID_khoa, ID_chuyen_nganh = pID_chuyen_nganh,
        Khoa_hoc = pKhoa_hoc, Nien_khoa = pNien_khoa, ID_dt = IFNULL(pID_dt, 0), So_sv = IFNULL(pSo_sv, 0)
    WHERE ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_svLopRaVaoTruong_Update(pID_lop INT, pRa_truong BOOLEAN)
BEGIN
    UPDATE svLop SET Ra_truong = pRa_truong WHERE ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_svLop_Delete(pID_lop INT)
BEGIN
    DELETE FROM svLop WHERE ID_lop = pID_lop;
END$$
DELIMITER ;
