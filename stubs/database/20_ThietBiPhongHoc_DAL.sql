-- MariaDB stand-in for the product's SQL Server database (not part of the product): ThietBiPhongHoc_DAL's
-- procedures (the equipment placed in each room: how many, how many broken, how many replaced).
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_Load;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_PhongHoc_Load;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_Insert;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_Update;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_Delete;
DROP PROCEDURE IF EXISTS sp_tkbThietBiPhongHoc_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_Load(pID_thiet_bi_phong INT)
BEGIN
    SELECT tp.*, tb.Ma_thiet_bi, tb.Ten_thiet_bi, tb.Don_vi_tinh, p.Ten_phong
    FROM tkbThietBiPhongHoc tp
    JOIN tkbThietBi tb ON tb.ID_thiet_bi = tp.ID_thiet_bi
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = tp.ID_phong
    WHERE tp.ID_thiet_bi_phong = pID_thiet_bi_phong;
END$$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_PhongHoc_Load(pID_phong INT)
BEGIN
    SELECT tp.*, tb.Ma_thiet_bi, tb.Ten_thiet_bi, tb.Don_vi_tinh, tb.Hang_san_xuat, tb.Xuat_xu, tb.Chung_loai, p.Ten_phong
    FROM tkbThietBiPhongHoc tp
    JOIN tkbThietBi tb ON tb.ID_thiet_bi = tp.ID_thiet_bi
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = tp.ID_phong
    WHERE tp.ID_phong = pID_phong
    ORDER BY tb.Ma_thiet_bi;
END$$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_Load_List()
BEGIN
    SELECT tp.*, tb.Ma_thiet_bi, tb.Ten_thiet_bi, tb.Don_vi_tinh, tb.Hang_san_xuat, tb.Xuat_xu, tb.Chung_loai, p.Ten_phong
    FROM tkbThietBiPhongHoc tp
    JOIN tkbThietBi tb ON tb.ID_thiet_bi = tp.ID_thiet_bi
    LEFT JOIN tkbPhongHoc p ON p.ID_phong = tp.ID_phong
    ORDER BY p.Ten_phong, tb.Ma_thiet_bi;
END$$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_Insert(pID_phong INT, pID_thiet_bi INT, pSo_luong INT, pSo_luong_hong INT,
    pSo_luong_thay_the INT, pGhi_chu_thiet_bi VARCHAR(500), pCreateUserName VARCHAR(50))
BEGIN
    INSERT INTO tkbThietBiPhongHoc (ID_phong, ID_thiet_bi, So_luong, So_luong_hong, So_luong_thay_the, Ghi_chu_thiet_bi,
        CreateDate, CreateUserName)
    VALUES (pID_phong, pID_thiet_bi, IFNULL(pSo_luong, 0), IFNULL(pSo_luong_hong, 0), IFNULL(pSo_luong_thay_the, 0),
        pGhi_chu_thiet_bi, NOW(), pCreateUserName);
END$$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_Update(pID_phong INT, pID_thiet_bi INT, pSo_luong INT, pSo_luong_hong INT,
    pSo_luong_thay_the INT, pGhi_chu_thiet_bi VARCHAR(500), pModifyUserName VARCHAR(50), pID_thiet_bi_phong INT)
BEGIN
    UPDATE tkbThietBiPhongHoc SET ID_phong = pID_phong, ID_thiet_bi = pID_thiet_bi, So_luong = IFNULL(pSo_luong, 0),
        So_luong_hong = IFNULL(pSo_luong_hong, 0), So_luong_thay_the = IFNULL(pSo_luong_thay_the, 0),
        Ghi_chu_thiet_bi = pGhi_chu_thiet_bi, ModifyDate = NOW(), ModifyUserName = pModifyUserName
    WHERE ID_thiet_bi_phong = pID_thiet_bi_phong;
END$$
CREATE PROCEDURE sp_tkbThietBiPhongHoc_Delete(pID_thiet_bi_phong INT)
BEGIN
    DELETE FROM tkbThietBiPhongHoc WHERE ID_thiet_bi_phong = pID_thiet_bi_phong;
END$$
-- One row per piece of equipment and room
CREATE PROCEDURE sp_tkbThietBiPhongHoc_CheckExist(pID_phong INT, pID_thiet_bi INT)
BEGIN
    SELECT * FROM tkbThietBiPhongHoc WHERE ID_phong = pID_phong AND ID_thiet_bi = pID_thiet_bi;
END$$
DELIMITER ;
