-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanToc_DAL's
-- procedures (ethnic groups).
DROP PROCEDURE IF EXISTS sp_svDanToc_Load;
DROP PROCEDURE IF EXISTS sp_svDanToc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanToc_Insert;
DROP PROCEDURE IF EXISTS sp_svDanToc_Update;
DROP PROCEDURE IF EXISTS sp_svDanToc_Delete;
DROP PROCEDURE IF EXISTS sp_svDanToc_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svDanToc_Load(pID_dan_toc INT)
BEGIN
    SELECT * FROM svDanToc WHERE ID_dan_toc = pID_dan_toc;
END$$
CREATE PROCEDURE sp_svDanToc_Load_List()
BEGIN
    SELECT * FROM svDanToc ORDER BY Dan_toc;
END$$
CREATE PROCEDURE sp_svDanToc_Insert(pMa_dan_toc VARCHAR(20), pDan_toc VARCHAR(100), pDan_toc_en VARCHAR(100))
BEGIN
    INSERT INTO svDanToc (Ma_dan_toc, Dan_toc, Dan_toc_en) VALUES (pMa_dan_toc, pDan_toc, pDan_toc_en);
END$$
CREATE PROCEDURE sp_svDanToc_Update(pID_dan_toc INT, pMa_dan_toc VARCHAR(20), pDan_toc VARCHAR(100), pDan_toc_en VARCHAR(100))
BEGIN
    UPDATE svDanToc SET Ma_dan_toc = pMa_dan_toc, Dan_toc = pDan_toc, Dan_toc_en = pDan_toc_en WHERE ID_dan_toc = pID_dan_toc;
END$$
CREATE PROCEDURE sp_svDanToc_Delete(pID_dan_toc INT)
BEGIN
    DELETE FROM svDanToc WHERE ID_dan_toc = pID_dan_toc;
END$$
CREATE PROCEDURE sp_svDanToc_CheckExist(pMa_dan_toc VARCHAR(20))
BEGIN
    SELECT * FROM svDanToc WHERE Ma_dan_toc = pMa_dan_toc;
END$$
DELIMITER ;
