-- MariaDB stand-in for the product's SQL Server database (not part of the product): ThamSoHeThong_DAL's
-- procedures (system settings, backup history).
DROP PROCEDURE IF EXISTS sp_ThamSoHeThong_Load;
DROP PROCEDURE IF EXISTS sp_htThamSoHeThong_Update_User;
DROP PROCEDURE IF EXISTS sp_htLichSu_SaoLuu_Load_List;
DROP PROCEDURE IF EXISTS sp_htDatabase_Backups_History;
DROP PROCEDURE IF EXISTS sp_htSaoLuuDuLieu;
DELIMITER $$
CREATE PROCEDURE sp_ThamSoHeThong_Load()
BEGIN
    SELECT * FROM htThamSoHeThong ORDER BY ID_ph, Nhom_tham_so, ID_tham_so;
END$$
CREATE PROCEDURE sp_htThamSoHeThong_Update_User(pID_tham_so VARCHAR(100), pGia_tri VARCHAR(500), pUserName VARCHAR(50))
BEGIN
    UPDATE htThamSoHeThong SET Gia_tri = pGia_tri, UserName = pUserName WHERE ID_tham_so = pID_tham_so;
END$$
CREATE PROCEDURE sp_htLichSu_SaoLuu_Load_List(pServer_name VARCHAR(100), pDatabase_name VARCHAR(100))
BEGIN
    SELECT * FROM htLichSuSaoLuu
    WHERE (pServer_name IS NULL OR Server_name = pServer_name) AND (pDatabase_name IS NULL OR Database_name = pDatabase_name)
    ORDER BY Ngay_sao_luu DESC;
END$$
CREATE PROCEDURE sp_htDatabase_Backups_History(pDatabase_name VARCHAR(100))
BEGIN
    SELECT Database_name, Backup_name, File_name, Ngay_sao_luu AS backup_finish_date FROM htLichSuSaoLuu
    WHERE pDatabase_name IS NULL OR Database_name = pDatabase_name
    ORDER BY Ngay_sao_luu DESC;
END$$
-- A procedure cannot write a backup file in MariaDB; this records the backup request of the given database, backup
-- name and file in the history (an empty name: database_yyyymmddhhmmss)
CREATE PROCEDURE sp_htSaoLuuDuLieu(pDatabase_name VARCHAR(100), pBackup_name VARCHAR(200), pFile_name VARCHAR(500))
BEGIN
    INSERT INTO htLichSuSaoLuu (Server_name, Database_name, Backup_name, File_name, Ngay_sao_luu, UserName)
    VALUES (@@hostname, pDatabase_name,
            COALESCE(NULLIF(pBackup_name, ''), CONCAT(pDatabase_name, '_', DATE_FORMAT(NOW(), '%Y%m%d%H%i%s'))),
            pFile_name, NOW(), CURRENT_USER());
END$$
DELIMITER ;
