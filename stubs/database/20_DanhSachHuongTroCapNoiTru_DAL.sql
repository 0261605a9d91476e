-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- DanhSachHuongTroCapNoiTru_DAL (boarding allowances per student and term).
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_Copy;
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_CheckExits;
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachHuongTroCapNoiTru_Delete;
DELIMITER $$
-- Copies the old term's list into the new term for the students the new term lacks.
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_Copy(IN pHoc_ky_old INT, IN pNam_hoc_old VARCHAR(10), IN pHoc_ky_new INT, IN pNam_hoc_new VARCHAR(10))
BEGIN
    INSERT INTO svDanhSachHuongTroCapNoiTru (ID_sv, Hoc_ky, Nam_hoc, ID_doi_tuong_tro_cap, Muc_huong_tro_cap_thang, Tong_so_thang_huong,
        Tong_muc_huong_theo_khoa_hoc, So_tin_chi_huong_trong_ky, So_tin_chi_khoa_hoc, So_tien_huong_theo_ky, Ho_tro_do_dung_ca_nhan,
        Ho_tro_tien_di_lai, Tong_tien_huong_trong_ky)
    SELECT o.ID_sv, pHoc_ky_new, pNam_hoc_new, o.ID_doi_tuong_tro_cap, o.Muc_huong_tro_cap_thang, o.Tong_so_thang_huong,
        o.Tong_muc_huong_theo_khoa_hoc, o.So_tin_chi_huong_trong_ky, o.So_tin_chi_khoa_hoc, o.So_tien_huong_theo_ky, o.Ho_tro_do_dung_ca_nhan,
        o.Ho_tro_tien_di_lai, o.Tong_tien_huong_trong_ky
    FROM svDanhSachHuongTroCapNoiTru o
    WHERE o.Hoc_ky = pHoc_ky_old AND o.Nam_hoc = pNam_hoc_old
      AND NOT EXISTS (SELECT 1 FROM svDanhSachHuongTroCapNoiTru n WHERE n.ID_sv = o.ID_sv AND n.Hoc_ky = pHoc_ky_new AND n.Nam_hoc = pNam_hoc_new);
END$$
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_Load_List(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop
    FROM svDanhSachHuongTroCapNoiTru t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    INNER JOIN svDanhSach d ON d.ID_sv = t.ID_sv
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
      AND FIND_IN_SET(d.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY l.Ten_lop, s.Ma_sv;
END$$
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_CheckExits(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT * FROM svDanhSachHuongTroCapNoiTru WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_Insert(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_doi_tuong_tro_cap INT, IN pID_sv INT,
    IN pMuc_huong_tro_cap_thang DOUBLE, IN pTong_so_thang_huong INT, IN pTong_muc_huong_theo_khoa_hoc DOUBLE,
    IN pSo_tin_chi_huong_trong_ky INT, IN pSo_tin_chi_khoa_hoc INT, IN pSo_tien_huong_theo_ky DOUBLE, IN pHo_tro_do_dung_ca_nhan DOUBLE,
    IN pHo_tro_tien_di_lai DOUBLE, IN pTong_tien_huong_trong_ky DOUBLE)
BEGIN
    INSERT INTO svDanhSachHuongTroCapNoiTru (ID_sv, Hoc_ky, Nam_hoc, ID_doi_tuong_tro_cap, Muc_huong_tro_cap_thang, Tong_so_thang_huong,
        Tong_muc_huong_theo_khoa_hoc, So_tin_chi_huong_trong_ky, So_tin_chi_khoa_hoc, So_tien_huong_theo_ky, Ho_tro_do_dung_ca_nhan,
        Ho_tro_tien_di_lai, Tong_tien_huong_trong_ky)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_doi_tuong_tro_cap, pMuc_huong_tro_cap_thang, pTong_so_thang_huong,
        pTong_muc_huong_theo_khoa_hoc, pSo_tin_chi_huong_trong_ky, pSo_tin_chi_khoa_hoc, pSo_tien_huong_theo_ky, pHo_tro_do_dung_ca_nhan,
        pHo_tro_tien_di_lai, pTong_tien_huong_trong_ky);
END$$
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_Update(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pID_doi_tuong_tro_cap INT, IN pID_sv INT,
    IN pMuc_huong_tro_cap_thang DOUBLE, IN pTong_so_thang_huong INT, IN pTong_muc_huong_theo_khoa_hoc DOUBLE,
    IN pSo_tin_chi_huong_trong_ky INT, IN pSo_tin_chi_khoa_hoc INT, IN pSo_tien_huong_theo_ky DOUBLE, IN pHo_tro_do_dung_ca_nhan DOUBLE,
    IN pHo_tro_tien_di_lai DOUBLE, IN pTong_tien_huong_trong_ky DOUBLE, IN pID_huong_tro_cap INT)
BEGIN
    UPDATE svDanhSachHuongTroCapNoiTru SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_doi_tuong_tro_cap = pID_doi_tuong_tro_cap, ID_sv = pID_sv,
        Muc_huong_tro_cap_thang = pMuc_huong_tro_cap_thang, Tong_so_thang_huong = pTong_so_thang_huong,
        Tong_muc_huong_theo_khoa_hoc = pTong_muc_huong_theo_khoa_hoc, So_tin_chi_huong_trong_ky = pSo_tin_chi_huong_trong_ky,
        So_tin_chi_khoa_hoc = pSo_tin_chi_khoa_hoc, So_tien_huong_theo_ky = pSo_tien_huong_theo_ky,
        Ho_tro_do_dung_ca_nhan = pHo_tro_do_dung_ca_nhan, Ho_tro_tien_di_lai = pHo_tro_tien_di_lai,
        Tong_tien_huong_trong_ky = pTong_tien_huong_trong_ky
    WHERE ID_huong_tro_cap = pID_huong_tro_cap;
END$$
CREATE PROCEDURE sp_svDanhSachHuongTroCapNoiTru_Delete(IN pID_sv INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    DELETE FROM svDanhSachHuongTroCapNoiTru WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
