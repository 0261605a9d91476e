-- MariaDB stand-in for the product's SQL Server database (not part of the product): the training-rule
-- procedure of QuyCheDaoTaoCore_DAL (001). Its inline SQL reads svHe, svThamSoQuyChe and htThamSoHeThong.
DROP PROCEDURE IF EXISTS sp_svHe_Load_QuyChe;
DELIMITER $$
CREATE PROCEDURE sp_svHe_Load_QuyChe(IN pID_he INT)
BEGIN
    SELECT ID_he, Ma_he, Ten_he, Quy_che FROM svHe WHERE ID_he = pID_he;
END$$
DELIMITER ;
