-- MariaDB stand-in for the product's SQL Server database (not part of the product): HoatDongDoanThe_DAL's
-- procedures (students' union activities per term).
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_Load;
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_CheckExits;
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_Insert;
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_Update;
DROP PROCEDURE IF EXISTS sp_svHoatDongDoanThe_Delete;
DELIMITER $$
CREATE PROCEDURE sp_svHoatDongDoanThe_Load(pID_sv INT)
BEGIN
    SELECT * FROM svHoatDongDoanThe WHERE ID_sv = pID_sv ORDER BY Nam_hoc, Hoc_ky;
END$$
CREATE PROCEDURE sp_svHoatDongDoanThe_Load_List(pID_lops VARCHAR(8000), pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT h.ID_hoat_dong_doan_the, h.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ds.ID_lop, l.Ten_lop, h.Hoc_ky, h.Nam_hoc,
           h.Noi_dung_hoat_dong
    FROM svHoatDongDoanThe h
    INNER JOIN svHoSoSinhVien hs ON hs.ID_sv = h.ID_sv
    INNER JOIN svDanhSach ds ON ds.ID_sv = h.ID_sv AND ds.Active = 1
    INNER JOIN svLop l ON l.ID_lop = ds.ID_lop
    WHERE (pID_lops IS NULL OR FIND_IN_SET(ds.ID_lop, REPLACE(pID_lops, ' ', '')) > 0)
      AND (pHoc_ky IS NULL OR h.Hoc_ky = pHoc_ky) AND (pNam_hoc IS NULL OR h.Nam_hoc = pNam_hoc)
    ORDER BY l.Ten_lop, hs.Ho_ten;
END$$
CREATE PROCEDURE sp_svHoatDongDoanThe_CheckExits(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    SELECT * FROM svHoatDongDoanThe WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svHoatDongDoanThe_Insert(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pNoi_dung_hoat_dong VARCHAR(2000))
BEGIN
    INSERT INTO svHoatDongDoanThe (ID_sv, Hoc_ky, Nam_hoc, Noi_dung_hoat_dong) VALUES (pID_sv, pHoc_ky, pNam_hoc, pNoi_dung_hoat_dong);
END$$
CREATE PROCEDURE sp_svHoatDongDoanThe_Update(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(20), pNoi_dung_hoat_dong VARCHAR(2000),
    pID_hoat_dong_doan_the INT)
BEGIN
    UPDATE svHoatDongDoanThe SET ID_sv = pID_sv, Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, Noi_dung_hoat_dong = pNoi_dung_hoat_dong
    WHERE ID_hoat_dong_doan_the = pID_hoat_dong_doan_the;
END$$
CREATE PROCEDURE sp_svHoatDongDoanThe_Delete(pID_hoat_dong_doan_the INT)
BEGIN
    DELETE FROM svHoatDongDoanThe WHERE ID_hoat_dong_doan_the = pID_hoat_dong_doan_the;
END$$
DELIMITER ;
