-- MariaDB stand-in for the product's SQL Server database (not part of the product):
-- the SQL Server functions that the given inline SQL calls and MariaDB lacks.
DROP FUNCTION IF EXISTS getdate;
CREATE FUNCTION getdate() RETURNS DATETIME NOT DETERMINISTIC RETURN NOW();
