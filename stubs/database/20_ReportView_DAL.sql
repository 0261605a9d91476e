-- MariaDB stand-in for the product's SQL Server database (not part of the product): ReportView_DAL's
-- procedure (a report's editable note).
DROP PROCEDURE IF EXISTS sp_htBaoCao_Load;
DELIMITER $$
CREATE PROCEDURE sp_htBaoCao_Load(pReportName VARCHAR(200))
BEGIN
    SELECT * FROM htBaoCao WHERE ReportName = pReportName;
END$$
DELIMITER ;
