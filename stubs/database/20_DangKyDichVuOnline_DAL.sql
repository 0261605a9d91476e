-- MariaDB stand-in for the product's SQL Server database (not part of the product): DangKyDichVuOnline_DAL's
-- procedures (students' online service requests).
DROP PROCEDURE IF EXISTS sp_svDangKyDichVuOnline_Load_List;
DROP PROCEDURE IF EXISTS sp_svDangKyDichVuOnline_Insert;
DROP PROCEDURE IF EXISTS sp_svDangKyDichVuOnline_Update;
DROP PROCEDURE IF EXISTS sp_svDangKyDichVuOnline_Delete;
DELIMITER $$
CREATE PROCEDURE sp_svDangKyDichVuOnline_Load_List()
BEGIN
    SELECT d.*, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, l.Ten_lop
    FROM svDangKyDichVuOnline d
    LEFT JOIN svHoSoSinhVien hs ON hs.ID_sv = d.ID_sv
    LEFT JOIN svDanhSach ds ON ds.ID_sv = d.ID_sv AND ds.Active = 1
    LEFT JOIN svLop l ON l.ID_lop = ds.ID_lop
    ORDER BY d.Ngay_dang_ky DESC, d.ID_dang_ky_dich_vu DESC;
END$$
CREATE PROCEDURE sp_svDangKyDichVuOnline_Insert(pID_sv INT, pID_loai_dich_vu INT, pNgay_dang_ky DATETIME, pTrang_thai_xu_ly INT,
    pNguoi_xu_ly VARCHAR(50), pNgay_xu_ly DATETIME, pNhan_ket_qua BOOLEAN, pGhi_chu_dich_vu VARCHAR(1000))
BEGIN
    INSERT INTO svDangKyDichVuOnline (ID_sv, ID_loai_dich_vu, Ngay_dang_ky, Trang_thai_xu_ly, Nguoi_xu_ly, Ngay_xu_ly, Nhan_ket_qua,
        Ghi_chu_dich_vu)
    VALUES (pID_sv, pID_loai_dich_vu, pNgay_dang_ky, IFNULL(pTrang_thai_xu_ly, 0), pNguoi_xu_ly, pNgay_xu_ly, IFNULL(pNhan_ket_qua, 0),
        pGhi_chu_dich_vu);
END$$
CREATE PROCEDURE sp_svDangKyDichVuOnline_Update(pID_dang_ky_dich_vu INT, pID_sv INT, pID_loai_dich_vu INT, pNgay_dang_ky DATETIME,
    pTrang_thai_xu_ly INT, pNguoi_xu_ly VARCHAR(50), pNgay_xu_ly DATETIME, pNhan_ket_qua BOOLEAN, pGhi_chu_dich_vu VARCHAR(1000))
BEGIN
    UPDATE svDangKyDichVuOnline SET ID_sv = pID_sv, ID_loai_dich_vu = pID_loai_dich_vu, Ngay_dang_ky = pNgay_dang_ky,
        Trang_thai_xu_ly = IFNULL(pTrang_thai_xu_ly, 0), Nguoi_xu_ly = pNguoi_xu_ly, Ngay_xu_ly = pNgay_xu_ly,
        Nhan_ket_qua = IFNULL(pNhan_ket_qua, 0), Ghi_chu_dich_vu = pGhi_chu_dich_vu
    WHERE ID_dang_ky_dich_vu = pID_dang_ky_dich_vu;
END$$
CREATE PROCEDURE sp_svDangKyDichVuOnline_Delete(pID_dang_ky_dich_vu INT)
BEGIN
    DELETE FROM svDangKyDichVuOnline WHERE ID_dang_ky_dich_vu = pID_dang_ky_dich_vu;
END$$
DELIMITER ;
