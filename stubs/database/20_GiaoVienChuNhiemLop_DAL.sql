-- MariaDB stand-in for the product's SQL Server database (not part of the product): GiaoVienChuNhiemLop_DAL's
-- procedures (homeroom teachers of classes; the _CDHH forms keep dated terms of office).
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CDHH_Load_List;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CheckExist;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CDHH_CheckExist;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_Load_ID_lop;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_Insert;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CDHH_Insert;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_Update;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CDHH_Update;
DROP PROCEDURE IF EXISTS sp_svGiaoVienChuNhiemLop_CDHH_Delete;
DELIMITER $$
-- The classes in the list, each with its homeroom teacher (if any)
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, l.Khoa_hoc, l.ID_khoa, k.Ten_khoa, g.ID_chu_nhiem_lop, g.Giao_vien_chu_nhiem, g.So_dien_thoai,
           g.Ghi_chu_chu_nhiem, g.ID_cb
    FROM svLop l
    LEFT JOIN svKhoa k ON k.ID_khoa = l.ID_khoa
    LEFT JOIN svGiaoVienChuNhiemLop g ON g.ID_lop = l.ID_lop
    WHERE pdsID_lop IS NULL OR FIND_IN_SET(l.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    ORDER BY l.Ten_lop;
END$$
-- Terms of office of the classes in the list, newest first
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CDHH_Load_List(pdsID_lop VARCHAR(8000))
BEGIN
    SELECT g.*, l.Ten_lop, l.Khoa_hoc
    FROM svGiaoVienChuNhiemLop g
    INNER JOIN svLop l ON l.ID_lop = g.ID_lop
    WHERE pdsID_lop IS NULL OR FIND_IN_SET(g.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0
    ORDER BY l.Ten_lop, g.Tu_ngay DESC;
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CheckExist(pID_lop INT)
BEGIN
    SELECT * FROM svGiaoVienChuNhiemLop WHERE ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CDHH_CheckExist(pID_lop INT, pCon_hieu_luc BOOLEAN)
BEGIN
    SELECT * FROM svGiaoVienChuNhiemLop WHERE ID_lop = pID_lop AND Con_hieu_luc = pCon_hieu_luc;
END$$
-- The teacher in office for the class
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_Load_ID_lop(pID_lop INT)
BEGIN
    SELECT ID_cb, Giao_vien_chu_nhiem FROM svGiaoVienChuNhiemLop WHERE ID_lop = pID_lop
    ORDER BY Con_hieu_luc DESC, Tu_ngay DESC, ID_chu_nhiem_lop DESC;
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_Insert(pID_lop INT, pGiao_vien_chu_nhiem VARCHAR(100), pSo_dien_thoai VARCHAR(50),
    pGhi_chu_chu_nhiem VARCHAR(1000), pID_cb INT)
BEGIN
    INSERT INTO svGiaoVienChuNhiemLop (ID_lop, Giao_vien_chu_nhiem, So_dien_thoai, Ghi_chu_chu_nhiem, ID_cb)
    VALUES (pID_lop, pGiao_vien_chu_nhiem, pSo_dien_thoai, pGhi_chu_chu_nhiem, pID_cb);
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CDHH_Insert(pID_lop INT, pGiao_vien_chu_nhiem VARCHAR(100), pSo_dien_thoai VARCHAR(50),
    pGhi_chu_chu_nhiem VARCHAR(1000), pID_cb INT, pTu_ngay DATETIME, pDen_ngay DATETIME, pCon_hieu_luc BOOLEAN)
BEGIN
    INSERT INTO svGiaoVienChuNhiemLop (ID_lop, Giao_vien_chu_nhiem, So_dien_thoai, Ghi_chu_chu_nhiem, ID_cb, Tu_ngay, Den_ngay,
        Con_hieu_luc)
    VALUES (pID_lop, pGiao_vien_chu_nhiem, pSo_dien_thoai, pGhi_chu_chu_nhiem, pID_cb, pTu_ngay, pDen_ngay, IFNULL(pCon_hieu_luc, 1));
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_Update(pID_lop INT, pGiao_vien_chu_nhiem VARCHAR(100), pSo_dien_thoai VARCHAR(50),
    pGhi_chu_chu_nhiem VARCHAR(1000), pID_cb INT)
BEGIN
    UPDATE svGiaoVienChuNhiemLop SET Giao_vien_chu_nhiem = pGiao_vien_chu_nhiem, So_dien_thoai = pSo_dien_thoai,
        Ghi_chu_chu_nhiem = pGhi_chu_chu_nhiem, ID_cb = pID_cb
    WHERE ID_lop = pID_lop;
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CDHH_Update(pID_lop INT, pGiao_vien_chu_nhiem VARCHAR(100), pSo_dien_thoai VARCHAR(50),
    pGhi_chu_chu_nhiem VARCHAR(1000), pID_cb INT, pTu_ngay DATETIME, pDen_ngay DATETIME, pCon_hieu_luc BOOLEAN,
    pID_chu_nhiem_lop INT)
BEGIN
    UPDATE svGiaoVienChuNhiemLop SET ID_lop = pID_lop, Giao_vien_chu_nhiem = pGiao_vien_chu_nhiem, So_dien_thoai = pSo_dien_thoai,
        Ghi_chu_chu_nhiem = pGhi_chu_chu_nhiem, ID_cb = pID_cb, Tu_ngay = pTu_ngay, Den_ngay = pDen_ngay,
        Con_hieu_luc = IFNULL(pCon_hieu_luc, 1)
    WHERE ID_chu_nhiem_lop = pID_chu_nhiem_lop;
END$$
CREATE PROCEDURE sp_svGiaoVienChuNhiemLop_CDHH_Delete(pID_chu_nhiem_lop INT)
BEGIN
    DELETE FROM svGiaoVienChuNhiemLop WHERE ID_chu_nhiem_lop = pID_chu_nhiem_lop;
END$$
DELIMITER ;
