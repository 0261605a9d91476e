-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanhMuc_DAL's procedure
-- (an exam sign-up period; ToChucThiDangKyCaiThienDiem_DAL sends the same names plus @Cho_dang_ky).
DROP PROCEDURE IF EXISTS sp_svToChucThiQuyDinhDangKy_Insert;
DELIMITER $$
CREATE PROCEDURE sp_svToChucThiQuyDinhDangKy_Insert(pHoc_ky INT, pNam_hoc VARCHAR(20), pTu_ngay DATETIME, pDen_ngay DATETIME,
    pCho_dang_ky BOOLEAN)
BEGIN
    INSERT INTO svToChucThiQuyDinhDangKy (Hoc_ky, Nam_hoc, Tu_ngay, Den_ngay, Cho_dang_ky)
    VALUES (pHoc_ky, pNam_hoc, pTu_ngay, pDen_ngay, IFNULL(pCho_dang_ky, 1));
END$$
DELIMITER ;
