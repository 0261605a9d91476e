-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- HoaDonDienTuViettelCauHinh_DAL (e-invoice connection settings).
DROP PROCEDURE IF EXISTS sp_htHoaDonDienTuViettelCauHinh_Load_List;
DROP PROCEDURE IF EXISTS sp_htHoaDonDienTuViettelCauHinh_Insert;
DROP PROCEDURE IF EXISTS sp_htHoaDonDienTuViettelCauHinh_Update;
DROP PROCEDURE IF EXISTS sp_htHoaDonDienTuViettelCauHinh_Delete;
DROP PROCEDURE IF EXISTS sp_htHoaDonDienTuViettelCauHinh_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_htHoaDonDienTuViettelCauHinh_Load_List()
BEGIN
    SELECT * FROM htHoaDonDienTuViettelCauHinh ORDER BY ID;
END$$
CREATE PROCEDURE sp_htHoaDonDienTuViettelCauHinh_Insert(IN pLinkAPI VARCHAR(500), IN pUserName VARCHAR(100), IN pPassWord VARCHAR(100),
    IN pinvoiceType INT, IN ptemplateCode VARCHAR(50), IN pinvoiceSeries VARCHAR(50), IN psellerLegalName VARCHAR(300),
    IN psellerAddressLine VARCHAR(300), IN psellerTaxCode VARCHAR(50), IN psellerPhoneNumber VARCHAR(50), IN psellerEmail VARCHAR(100),
    IN psellerBankName VARCHAR(200), IN psellerBankAccount VARCHAR(50), IN pSupplier VARCHAR(50))
BEGIN
    INSERT INTO htHoaDonDienTuViettelCauHinh (LinkAPI, UserName, PassWord, invoiceType, templateCode, invoiceSeries, sellerLegalName,
        sellerAddressLine, sellerTaxCode, sellerPhoneNumber, sellerEmail, sellerBankName, sellerBankAccount, Supplier)
    VALUES (pLinkAPI, pUserName, pPassWord, pinvoiceType, ptemplateCode, pinvoiceSeries, psellerLegalName,
        psellerAddressLine, psellerTaxCode, psellerPhoneNumber, psellerEmail, psellerBankName, psellerBankAccount, pSupplier);
END$$
CREATE PROCEDURE sp_htHoaDonDienTuViettelCauHinh_Update(IN pID INT, IN pLinkAPI VARCHAR(500), IN pUserName VARCHAR(100), IN pPassWord VARCHAR(100),
    IN pinvoiceType INT, IN ptemplateCode VARCHAR(50), IN pinvoiceSeries VARCHAR(50), IN psellerLegalName VARCHAR(300),
    IN psellerAddressLine VARCHAR(300), IN psellerTaxCode VARCHAR(50), IN psellerPhoneNumber VARCHAR(50), IN psellerEmail VARCHAR(100),
    IN psellerBankName VARCHAR(200), IN psellerBankAccount VARCHAR(50), IN pSupplier VARCHAR(50))
BEGIN
    UPDATE htHoaDonDienTuViettelCauHinh SET LinkAPI = pLinkAPI, UserName = pUserName, PassWord = pPassWord, invoiceType = pinvoiceType,
        templateCode = ptemplateCode, invoiceSeries = pinvoiceSeries, sellerLegalName = psellerLegalName,
        sellerAddressLine = psellerAddressLine, sellerTaxCode = psellerTaxCode, sellerPhoneNumber = psellerPhoneNumber,
        sellerEmail = psellerEmail, sellerBankName = psellerBankName, sellerBankAccount = psellerBankAccount, Supplier = pSupplier
    WHERE ID = pID;
END$$
CREATE PROCEDURE sp_htHoaDonDienTuViettelCauHinh_Delete(IN pID INT)
BEGIN
    DELETE FROM htHoaDonDienTuViettelCauHinh WHERE ID = pID;
END$$
CREATE PROCEDURE sp_htHoaDonDienTuViettelCauHinh_CheckExist(IN pID INT)
BEGIN
    SELECT * FROM htHoaDonDienTuViettelCauHinh WHERE ID = pID;
END$$
DELIMITER ;
