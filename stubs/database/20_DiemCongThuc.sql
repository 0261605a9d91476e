-- MariaDB stand-in for the product's SQL Server database (not part of the product): the grade-formula
-- procedures of DiemCongThuc_DAL (001).
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_HocPhan_CTDT_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_Insert;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_Update;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_HocPhan_CTDT_Update;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_Delete;
DROP PROCEDURE IF EXISTS sp_svDiemCongThuc_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svDiemCongThuc_Load_List()
BEGIN
    SELECT ID_cong_thuc, Ten_cong_thuc, Cong_thuc_tinh_diem_TBCHP, Cong_thuc_tinh_diem_TBCBP
    FROM svDiemCongThuc ORDER BY Ten_cong_thuc;
END$$
-- Every course of every training programme, with the formula it is assigned (if any)
CREATE PROCEDURE sp_svDiemCongThuc_HocPhan_CTDT_Load_List()
BEGIN
    SELECT ct.ID_dt, ct.ID_mon, dt.Khoa_hoc, dt.Ten_chuong_trinh, mh.Ky_hieu, mh.Ten_mon, ct.Ky_thu, ct.So_hoc_trinh,
           ct.ID_cong_thuc, cth.Ten_cong_thuc, ct.Cong_thuc_tinh_diem_TBCHP, ct.Cong_thuc_tinh_diem_TBCBP
    FROM svChuongTrinhDaoTaoChiTiet ct
    INNER JOIN svChuongTrinhDaoTao dt ON dt.ID_dt = ct.ID_dt
    INNER JOIN svMonHoc mh ON mh.ID_mon = ct.ID_mon
    LEFT JOIN svDiemCongThuc cth ON cth.ID_cong_thuc = ct.ID_cong_thuc
    ORDER BY ct.ID_dt, ct.Ky_thu, mh.Ky_hieu;
END$$
CREATE PROCEDURE sp_svDiemCongThuc_Insert(IN pTen_cong_thuc VARCHAR(200), IN pCong_thuc_tinh_diem_TBCHP VARCHAR(1000),
                                          IN pCong_thuc_tinh_diem_TBCBP VARCHAR(1000))
BEGIN
    INSERT INTO svDiemCongThuc (Ten_cong_thuc, Cong_thuc_tinh_diem_TBCHP, Cong_thuc_tinh_diem_TBCBP)
    VALUES (pTen_cong_thuc, pCong_thuc_tinh_diem_TBCHP, pCong_thuc_tinh_diem_TBCBP);
END$$
-- Changing a formula also changes it on the programme courses that use it
CREATE PROCEDURE sp_svDiemCongThuc_Update(IN pID_cong_thuc INT, IN pTen_cong_thuc VARCHAR(200),
                                          IN pCong_thuc_tinh_diem_TBCHP VARCHAR(1000), IN pCong_thuc_tinh_diem_TBCBP VARCHAR(1000))
BEGIN
    UPDATE svDiemCongThuc SET Ten_cong_thuc = pTen_cong_thuc, Cong_thuc_tinh_diem_TBCHP = pCong_thuc_tinh_diem_TBCHP,
           Cong_thuc_tinh_diem_TBCBP = pCong_thuc_tinh_diem_TBCBP
    WHERE ID_cong_thuc = pID_cong_thuc;
    UPDATE svChuongTrinhDaoTaoChiTiet SET Cong_thuc_tinh_diem_TBCHP = pCong_thuc_tinh_diem_TBCHP,
           Cong_thuc_tinh_diem_TBCBP = pCong_thuc_tinh_diem_TBCBP
    WHERE ID_cong_thuc = pID_cong_thuc;
END$$
-- Assigns a formula to one course of a programme (0 removes it); DiemMonHoc reads the copied formulas
CREATE PROCEDURE sp_svDiemCongThuc_HocPhan_CTDT_Update(IN pID_cong_thuc INT, IN pID_dt INT, IN pID_mon INT)
BEGIN
    UPDATE svChuongTrinhDaoTaoChiTiet ct
    LEFT JOIN svDiemCongThuc cth ON cth.ID_cong_thuc = pID_cong_thuc
    SET ct.ID_cong_thuc = cth.ID_cong_thuc,
        ct.Cong_thuc_tinh_diem_TBCHP = cth.Cong_thuc_tinh_diem_TBCHP,
        ct.Cong_thuc_tinh_diem_TBCBP = cth.Cong_thuc_tinh_diem_TBCBP
    WHERE ct.ID_dt = pID_dt AND ct.ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svDiemCongThuc_Delete(IN pID_cong_thuc INT)
BEGIN
    DELETE FROM svDiemCongThuc WHERE ID_cong_thuc = pID_cong_thuc;
END$$
-- Another formula with the same name (pID_cong_thuc is the one being edited, 0 for a new one)
CREATE PROCEDURE sp_svDiemCongThuc_CheckExist(IN pID_cong_thuc INT, IN pTen_cong_thuc VARCHAR(200))
BEGIN
    SELECT ID_cong_thuc, Ten_cong_thuc FROM svDiemCongThuc
    WHERE Ten_cong_thuc = pTen_cong_thuc AND ID_cong_thuc <> IFNULL(pID_cong_thuc, 0);
END$$
DELIMITER ;
