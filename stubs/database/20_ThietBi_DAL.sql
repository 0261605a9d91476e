-- MariaDB stand-in for the product's SQL Server database (not part of the product): ThietBi_DAL's
-- procedures (equipment catalogue).
DROP PROCEDURE IF EXISTS sp_tkbThietBi_Load;
DROP PROCEDURE IF EXISTS sp_tkbThietBi_Load_List;
DROP PROCEDURE IF EXISTS sp_tkbThietBi_Insert;
DROP PROCEDURE IF EXISTS sp_tkbThietBi_Update;
DROP PROCEDURE IF EXISTS sp_tkbThietBi_Delete;
DROP PROCEDURE IF EXISTS sp_tkbThietBi_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_tkbThietBi_Load(pID_thiet_bi INT)
BEGIN
    SELECT * FROM tkbThietBi WHERE ID_thiet_bi = pID_thiet_bi;
END$$
CREATE PROCEDURE sp_tkbThietBi_Load_List()
BEGIN
    SELECT * FROM tkbThietBi ORDER BY Ma_thiet_bi;
END$$
CREATE PROCEDURE sp_tkbThietBi_Insert(pMa_thiet_bi VARCHAR(20), pTen_thiet_bi VARCHAR(200), pDon_vi_tinh VARCHAR(50),
    pHang_san_xuat VARCHAR(200), pXuat_xu VARCHAR(200), pChung_loai VARCHAR(200), pCreateUserName VARCHAR(50))
BEGIN
    INSERT INTO tkbThietBi (Ma_thiet_bi, Ten_thiet_bi, Don_vi_tinh, Hang_san_xuat, Xuat_xu, Chung_loai, CreateDate, CreateUserName)
    VALUES (pMa_thiet_bi, pTen_thiet_bi, pDon_vi_tinh, pHang_san_xuat, pXuat_xu, pChung_loai, NOW(), pCreateUserName);
END$$
CREATE PROCEDURE sp_tkbThietBi_Update(pMa_thiet_bi VARCHAR(20), pTen_thiet_bi VARCHAR(200), pDon_vi_tinh VARCHAR(50),
    pHang_san_xuat VARCHAR(200), pXuat_xu VARCHAR(200), pChung_loai VARCHAR(200), pModifyUserName VARCHAR(50), pID_thiet_bi INT)
BEGIN
    UPDATE tkbThietBi SET Ma_thiet_bi = pMa_thiet_bi, Ten_thiet_bi = pTen_thiet_bi, Don_vi_tinh = pDon_vi_tinh,
        Hang_san_xuat = pHang_san_xuat, Xuat_xu = pXuat_xu, Chung_loai = pChung_loai, ModifyDate = NOW(),
        ModifyUserName = pModifyUserName
    WHERE ID_thiet_bi = pID_thiet_bi;
END$$
-- Equipment still placed in a room is not removed
CREATE PROCEDURE sp_tkbThietBi_Delete(pID_thiet_bi INT)
BEGIN
    DELETE FROM tkbThietBi WHERE ID_thiet_bi = pID_thiet_bi
        AND NOT EXISTS (SELECT 1 FROM tkbThietBiPhongHoc WHERE ID_thiet_bi = pID_thiet_bi);
END$$
CREATE PROCEDURE sp_tkbThietBi_CheckExist(pMa_thiet_bi VARCHAR(20))
BEGIN
    SELECT * FROM tkbThietBi WHERE Ma_thiet_bi = pMa_thiet_bi;
END$$
DELIMITER ;
