-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- BienLaiThuHoaDonDienTu_DALL (a user's e-invoice account, and the e-invoice state of fee receipts).
DROP PROCEDURE IF EXISTS sp_htUser_Load_HoaDonDienTu;
DROP PROCEDURE IF EXISTS sp_htUser_Update_HoaDonDienTu;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_Load_List;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_All;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_ChiTiet;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_ChiTiet_All;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_Update;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_EFY_Update;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_HoaDonDienTu_VNPT_Update;
DELIMITER $$
CREATE PROCEDURE sp_htUser_Load_HoaDonDienTu(IN pUserID INT)
BEGIN
    SELECT UserID, UserName, Full_name, Ten_dang_nhap_hoa_don, Mat_khau_hoa_don, Ten_dang_nhap_service_hoa_don,
           Mat_khau_service_hoa_don, LinkPublishService, LinkPortalService, PatternVNPT, SerialVNPT, LinkBusinessService
    FROM htUsers WHERE UserID = pUserID;
END$$
CREATE PROCEDURE sp_htUser_Update_HoaDonDienTu(IN pUserID INT, IN pTen_dang_nhap_hoa_don VARCHAR(100), IN pMat_khau_hoa_don VARCHAR(100),
    IN pTen_dang_nhap_service_hoa_don VARCHAR(100), IN pMat_khau_service_hoa_don VARCHAR(100), IN pLinkPublishService VARCHAR(500),
    IN pLinkPortalService VARCHAR(500), IN pPatternVNPT VARCHAR(50), IN pSerialVNPT VARCHAR(50), IN pLinkBusinessService VARCHAR(500))
BEGIN
    UPDATE htUsers SET Ten_dang_nhap_hoa_don = pTen_dang_nhap_hoa_don, Mat_khau_hoa_don = pMat_khau_hoa_don,
        Ten_dang_nhap_service_hoa_don = pTen_dang_nhap_service_hoa_don, Mat_khau_service_hoa_don = pMat_khau_service_hoa_don,
        LinkPublishService = pLinkPublishService, LinkPortalService = pLinkPortalService, PatternVNPT = pPatternVNPT,
        SerialVNPT = pSerialVNPT, LinkBusinessService = pLinkBusinessService
    WHERE UserID = pUserID;
END$$
-- Receipts of the listed classes' students written between the two dates, with their totals.
CREATE PROCEDURE sp_svBienLaiThu_Load_List(IN pdsID_lop VARCHAR(4000), IN pTu_ngay DATETIME, IN pDen_ngay DATETIME)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop,
           (SELECT SUM(c.So_tien) FROM svBienLaiThuChiTiet c WHERE c.ID_bien_lai = t.ID_bien_lai) AS So_tien
    FROM svBienLaiThu t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
      AND (pTu_ngay IS NULL OR t.Ngay_thu >= DATE(pTu_ngay))
      AND (pDen_ngay IS NULL OR t.Ngay_thu < DATE_ADD(DATE(pDen_ngay), INTERVAL 1 DAY))
    ORDER BY t.Ngay_thu, t.Ky_hieu_bien_lai, t.So_bien_lai;
END$$
-- One receipt as an e-invoice is made from it: the buyer (student and class) and the total; only a
-- receipt that is not cancelled.
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu(IN pID_bien_lai INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.Dia_chi_tt, s.Email, s.Dienthoai_canhan, l.Ten_lop,
           (SELECT SUM(c.So_tien) FROM svBienLaiThuChiTiet c WHERE c.ID_bien_lai = t.ID_bien_lai) AS So_tien
    FROM svBienLaiThu t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svDanhSach d ON d.ID_sv = t.ID_sv AND d.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.ID_bien_lai = pID_bien_lai AND t.Huy_phieu = 0;
END$$
-- The same, whether the receipt is cancelled or not.
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_All(IN pID_bien_lai INT)
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, s.Dia_chi_tt, s.Email, s.Dienthoai_canhan, l.Ten_lop,
           (SELECT SUM(c.So_tien) FROM svBienLaiThuChiTiet c WHERE c.ID_bien_lai = t.ID_bien_lai) AS So_tien
    FROM svBienLaiThu t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svDanhSach d ON d.ID_sv = t.ID_sv AND d.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.ID_bien_lai = pID_bien_lai;
END$$
-- The receipt's lines (the invoice items), those with an amount, of a receipt that is not cancelled.
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_ChiTiet(IN pID_bien_lai INT)
BEGIN
    SELECT c.ID_chi_tiet, c.ID_bien_lai, c.ID_thu_chi, k.Ten_thu_chi, c.ID_mon, m.Ten_mon, c.So_tien, c.Ghi_chu
    FROM svBienLaiThuChiTiet c
    INNER JOIN svBienLaiThu t ON t.ID_bien_lai = c.ID_bien_lai
    LEFT JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
    LEFT JOIN svMonHoc m ON m.ID_mon = c.ID_mon
    WHERE c.ID_bien_lai = pID_bien_lai AND t.Huy_phieu = 0 AND c.So_tien <> 0
    ORDER BY c.ID_chi_tiet;
END$$
-- Every line of the receipt.
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_ChiTiet_All(IN pID_bien_lai INT)
BEGIN
    SELECT c.ID_chi_tiet, c.ID_bien_lai, c.ID_thu_chi, k.Ten_thu_chi, c.ID_mon, m.Ten_mon, c.So_tien, c.Ghi_chu
    FROM svBienLaiThuChiTiet c
    LEFT JOIN svLoaiThuChi k ON k.ID_thu_chi = c.ID_thu_chi
    LEFT JOIN svMonHoc m ON m.ID_mon = c.ID_mon
    WHERE c.ID_bien_lai = pID_bien_lai
    ORDER BY c.ID_chi_tiet;
END$$
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_Update(IN pID_bien_lai INT, IN pidTransaction VARCHAR(100), IN pinvoiceNo VARCHAR(50),
    IN pInvoiceStatus VARCHAR(50), IN psignStatus VARCHAR(50), IN pID_hoa_don_dien_tu VARCHAR(100), IN pHuy_hoa_don_dien_tu BOOLEAN)
BEGIN
    UPDATE svBienLaiThu SET idTransaction = pidTransaction, invoiceNo = pinvoiceNo, InvoiceStatus = pInvoiceStatus, signStatus = psignStatus,
        ID_hoa_don_dien_tu = pID_hoa_don_dien_tu, Huy_hoa_don_dien_tu = IFNULL(pHuy_hoa_don_dien_tu, 0)
    WHERE ID_bien_lai = pID_bien_lai;
END$$
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_EFY_Update(IN pID_bien_lai INT, IN pidTransaction VARCHAR(100), IN pInvoiceStatus VARCHAR(50),
    IN pInvoiceNo VARCHAR(50), IN pinvoice_code VARCHAR(100), IN pnumber_form VARCHAR(50), IN psymbol VARCHAR(50), IN pinvoice_date DATETIME)
BEGIN
    UPDATE svBienLaiThu SET idTransaction = pidTransaction, InvoiceStatus = pInvoiceStatus, invoiceNo = pInvoiceNo, invoice_code = pinvoice_code,
        number_form = pnumber_form, symbol = psymbol, invoice_date = pinvoice_date
    WHERE ID_bien_lai = pID_bien_lai;
END$$
CREATE PROCEDURE sp_svBienLaiThu_HoaDonDienTu_VNPT_Update(IN pID_bien_lai INT, IN pidTransaction VARCHAR(100), IN pInvoiceStatus VARCHAR(50),
    IN pInvoiceNo VARCHAR(50), IN pinvoice_code VARCHAR(100), IN pnumber_form VARCHAR(50), IN psymbol VARCHAR(50), IN pinvoice_date DATETIME,
    IN pTenHeThongVNPT VARCHAR(100))
BEGIN
    UPDATE svBienLaiThu SET idTransaction = pidTransaction, InvoiceStatus = pInvoiceStatus, invoiceNo = pInvoiceNo, invoice_code = pinvoice_code,
        number_form = pnumber_form, symbol = psymbol, invoice_date = pinvoice_date, TenHeThongVNPT = pTenHeThongVNPT
    WHERE ID_bien_lai = pID_bien_lai;
END$$
DELIMITER ;
