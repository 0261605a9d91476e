-- MariaDB stand-in for the product's SQL Server database (not part of the product): HopLopSinhVien_DAL's
-- procedures (class meetings).
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_Load_SoSV;
DROP PROCEDURE IF EXISTS sp_HopLopSinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_Insert;
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_Update;
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_Delete;
DROP PROCEDURE IF EXISTS sp_svHopLopSinhVien_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_svHopLopSinhVien_Load(pHoc_ky INT, pNam_hoc VARCHAR(20), pdsID_lops VARCHAR(8000))
BEGIN
    SELECT h.*, l.Ten_lop FROM svHopLopSinhVien h INNER JOIN svLop l ON l.ID_lop = h.ID_lop
    WHERE (pdsID_lops IS NULL OR FIND_IN_SET(h.ID_lop, REPLACE(pdsID_lops, ' ', '')) > 0)
      AND (pHoc_ky IS NULL OR h.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR h.Nam_hoc = pNam_hoc)
    ORDER BY l.Ten_lop, h.Ngay_hop_lop;
END$$
-- Active students of the class
CREATE PROCEDURE sp_svHopLopSinhVien_Load_SoSV(pID_lop INT)
BEGIN
    SELECT COUNT(*) AS So_sv FROM svDanhSach WHERE ID_lop = pID_lop AND Active = 1;
END$$
CREATE PROCEDURE sp_HopLopSinhVien_Load_List()
BEGIN
    SELECT h.*, l.Ten_lop FROM svHopLopSinhVien h INNER JOIN svLop l ON l.ID_lop = h.ID_lop
    ORDER BY h.Nam_hoc, h.Hoc_ky, l.Ten_lop, h.Ngay_hop_lop;
END$$
CREATE PROCEDURE sp_svHopLopSinhVien_Insert(pID_lop INT, pID_gv INT, pNgay_hop_lop DATETIME, pThu VARCHAR(20), pCa_hoc VARCHAR(20),
    pPhong_hoc VARCHAR(50), pSo_sv_lop INT, pSo_sv_tham_gia INT, pNoi_dung VARCHAR(4000), pGhi_chu VARCHAR(1000),
    pCreateDate DATETIME, pCreateUserName VARCHAR(50), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    INSERT INTO svHopLopSinhVien (ID_lop, ID_gv, Ngay_hop_lop, Thu, Ca_hoc, Phong_hoc, So_sv_lop, So_sv_tham_gia, Noi_dung,
        Ghi_chu, CreateDate, CreateUserName, Hoc_ky, Nam_hoc)
    VALUES (pID_lop, pID_gv, pNgay_hop_lop, pThu, pCa_hoc, pPhong_hoc, pSo_sv_lop, pSo_sv_tham_gia, pNoi_dung, pGhi_chu,
        pCreateDate, pCreateUserName, pHoc_ky, pNam_hoc);
END$$
CREATE PROCEDURE sp_svHopLopSinhVien_Update(pID_hop_lop INT, pID_lop INT, pID_gv INT, pNgay_hop_lop DATETIME, pThu VARCHAR(20),
    pCa_hoc VARCHAR(20), pPhong_hoc VARCHAR(50), pSo_sv_lop INT, pSo_sv_tham_gia INT, pNoi_dung VARCHAR(4000),
    pGhi_chu VARCHAR(1000), pModifyDate DATETIME, pModifyUserName VARCHAR(50), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    UPDATE svHopLopSinhVien SET ID_lop = pID_lop, ID_gv = pID_gv, Ngay_hop_lop = pNgay_hop_lop, Thu = pThu, Ca_hoc = pCa_hoc,
        Phong_hoc = pPhong_hoc, So_sv_lop = pSo_sv_lop, So_sv_tham_gia = pSo_sv_tham_gia, Noi_dung = pNoi_dung,
        Ghi_chu = pGhi_chu, ModifyDate = pModifyDate, ModifyUserName = pModifyUserName, Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc
    WHERE ID_hop_lop = pID_hop_lop;
END$$
CREATE PROCEDURE sp_svHopLopSinhVien_Delete(pID_hop_lop INT)
BEGIN
    DELETE FROM svHopLopSinhVien WHERE ID_hop_lop = pID_hop_lop;
END$$
CREATE PROCEDURE sp_svHopLopSinhVien_CheckExist(pID_lop INT, pID_gv INT, pNgay_hop_lop DATETIME, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT * FROM svHopLopSinhVien
    WHERE ID_lop = pID_lop AND ID_gv = pID_gv AND Ngay_hop_lop = pNgay_hop_lop AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
