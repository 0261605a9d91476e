-- MariaDB stand-in for the product's SQL Server database (not part of the product): HoSoTuyenSinhKDCN_DAL's
-- procedures (applicant files of the enrolment desk: entry, checks, enrolment place, withdrawal, file numbers
-- and barcodes, statistics, transfer into the student records). The file delete, next code and year list
-- are in 20_HoSoTuyenSinh_DAL.sql.
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Load;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Load_List;
DROP PROCEDURE IF EXISTS sp_svThongKe_HoSoTuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_CheckExits;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_CMND_CheckExits;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Insert;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_NH_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_RutHS_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_CMND_CheckExist;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_DaNopTienNhapHoc_CheckExist;
DROP PROCEDURE IF EXISTS sp_HoSoTuyenSinh_Get_MaVach_SBD;
DROP PROCEDURE IF EXISTS sp_svDiaDiemNhapHoc_Insert;
DROP PROCEDURE IF EXISTS sp_svDiaDiemNhapHoc_Update;
DROP PROCEDURE IF EXISTS sp_svDiaDiemNhapHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Transfer_SoHS;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_KDCN_Transfer;
DELIMITER $$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Load(pID_ho_so INT, pNam_tuyen_sinh INT)
BEGIN
    SELECT h.*, n.Ten_nganh, t.Ten_truong_THPT FROM svHoSoTuyenSinh h
    LEFT JOIN svNganh n ON n.ID_nganh = h.ID_nganh_nhap_hoc LEFT JOIN svTruongTHPT t ON t.ID_truong_THPT = h.ID_truong_THPT
    WHERE h.ID_ho_so = pID_ho_so AND (pNam_tuyen_sinh IS NULL OR h.Nam_tuyen_sinh = pNam_tuyen_sinh);
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Load_List(pNam_tuyen_sinh INT)
BEGIN
    SELECT h.*, n.Ma_nganh, n.Ten_nganh, t.Ten_truong_THPT FROM svHoSoTuyenSinh h
    LEFT JOIN svNganh n ON n.ID_nganh = h.ID_nganh_nhap_hoc LEFT JOIN svTruongTHPT t ON t.ID_truong_THPT = h.ID_truong_THPT
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.Ho_so_xoa = 0 AND h.HVCTQGHCM = 0
    ORDER BY h.So_ho_so, h.Ho_ten;
END$$
-- Files received per major between the two dates: all, withdrawn, enrolled (given a student code)
CREATE PROCEDURE sp_svThongKe_HoSoTuyenSinh_Load_List(pNam_tuyen_sinh INT, pTu_ngay DATETIME, pDen_ngay DATETIME)
BEGIN
    SELECT h.ID_nganh_nhap_hoc, n.Ma_nganh, n.Ten_nganh, COUNT(*) AS So_ho_so, SUM(h.Rut_ho_so) AS So_rut_ho_so,
           SUM(IFNULL(h.Ma_sinh_vien, '') <> '') AS So_nhap_hoc
    FROM svHoSoTuyenSinh h LEFT JOIN svNganh n ON n.ID_nganh = h.ID_nganh_nhap_hoc
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.Ho_so_xoa = 0
      AND (pTu_ngay IS NULL OR h.CreateDate >= pTu_ngay) AND (pDen_ngay IS NULL OR h.CreateDate < DATE(pDen_ngay) + INTERVAL 1 DAY)
    GROUP BY h.ID_nganh_nhap_hoc, n.Ma_nganh, n.Ten_nganh ORDER BY n.Ma_nganh;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_CheckExits(pMa_sinh_vien VARCHAR(20))
BEGIN
    SELECT ID_ho_so, Ma_ho_so, Ho_ten FROM svHoSoTuyenSinh WHERE Ma_sinh_vien = pMa_sinh_vien;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_CMND_CheckExits(pCMND VARCHAR(20))
BEGIN
    SELECT ID_ho_so, Ma_ho_so, Ho_ten FROM svHoSoTuyenSinh WHERE CMND <> '' AND CMND = pCMND;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Insert(pMa_ho_so VARCHAR(50), pHo_ten VARCHAR(100), pNgay_sinh DATETIME, pID_gioi_tinh
        INT, pMa_vach VARCHAR(50), pSBD VARCHAR(50), pXet_diem_hoc_ba BOOLEAN, pCMND VARCHAR(20), pDienthoai_canhan VARCHAR(50),
        pEmail VARCHAR(100), pMa_tinh_THPT VARCHAR(20), pMa_huyen_THPT VARCHAR(20), pID_truong_THPT INT, pDoi_tuong VARCHAR(50),
        pID_khu_vuc_tuyen_sinh INT, pID_nganh_nhap_hoc INT, pID_to_hop_xet_tuyen INT, pDiem1 DOUBLE, pDiem2 DOUBLE, pDiem3
        DOUBLE, pDiem4 DOUBLE, pNam_tot_nghiep INT, pXep_hang_hoc_luc VARCHAR(50), pXep_hang_hanh_kiem VARCHAR(50), pDiem_UT_DT
        DOUBLE, pDiem_UT_KV DOUBLE, pTong_diem DOUBLE, pSo_ho_so VARCHAR(50), pDot_thi_tuyen_sinh INT, pNam_tuyen_sinh INT,
        pSo_ban_nhap_hoc INT, pDang_xet_tuyen BOOLEAN, pTTTT VARCHAR(50), pDia_chi_bao_tin VARCHAR(300), pKhoa_nhap_hoc INT,
        pMa_sinh_vien VARCHAR(20), pNhan_giay_bao_truc_tiep BOOLEAN, pCreateUserName VARCHAR(50))
BEGIN
    INSERT INTO svHoSoTuyenSinh (Ma_ho_so, Ho_ten, Ngay_sinh, ID_gioi_tinh, Ma_vach, SBD, Xet_diem_hoc_ba, CMND,
        Dienthoai_canhan, Email, Ma_tinh_THPT, Ma_huyen_THPT, ID_truong_THPT, Doi_tuong, ID_khu_vuc_tuyen_sinh,
        ID_nganh_nhap_hoc, ID_to_hop_xet_tuyen, Diem1, Diem2, Diem3, Diem4, Nam_tot_nghiep, Xep_hang_hoc_luc,
        Xep_hang_hanh_kiem, Diem_UT_DT, Diem_UT_KV, Tong_diem, So_ho_so, Dot_thi_tuyen_sinh, Nam_tuyen_sinh, So_ban_nhap_hoc,
        Dang_xet_tuyen, TTTT, Dia_chi_bao_tin, Khoa_nhap_hoc, Ma_sinh_vien, Nhan_giay_bao_truc_tiep, CreateUserName, CreateDate, Ngay_tiep_nhan)
    VALUES (pMa_ho_so, pHo_ten, pNgay_sinh, pID_gioi_tinh, pMa_vach, pSBD, pXet_diem_hoc_ba, pCMND, pDienthoai_canhan, pEmail,
        pMa_tinh_THPT, pMa_huyen_THPT, pID_truong_THPT, pDoi_tuong, pID_khu_vuc_tuyen_sinh, pID_nganh_nhap_hoc,
        pID_to_hop_xet_tuyen, pDiem1, pDiem2, pDiem3, pDiem4, pNam_tot_nghiep, pXep_hang_hoc_luc, pXep_hang_hanh_kiem,
        pDiem_UT_DT, pDiem_UT_KV, pTong_diem, pSo_ho_so, pDot_thi_tuyen_sinh, pNam_tuyen_sinh, pSo_ban_nhap_hoc,
        pDang_xet_tuyen, pTTTT, pDia_chi_bao_tin, pKhoa_nhap_hoc, pMa_sinh_vien, pNhan_giay_bao_truc_tiep, pCreateUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Update(pMa_ho_so VARCHAR(50), pHo_ten VARCHAR(100), pNgay_sinh DATETIME, pID_gioi_tinh
        INT, pMa_vach VARCHAR(50), pSBD VARCHAR(50), pXet_diem_hoc_ba BOOLEAN, pCMND VARCHAR(20), pDienthoai_canhan VARCHAR(50),
        pEmail VARCHAR(100), pMa_tinh_THPT VARCHAR(20), pMa_huyen_THPT VARCHAR(20), pID_truong_THPT INT, pDoi_tuong VARCHAR(50),
        pID_khu_vuc_tuyen_sinh INT, pID_nganh_nhap_hoc INT, pID_to_hop_xet_tuyen INT, pDiem1 DOUBLE, pDiem2 DOUBLE, pDiem3
        DOUBLE, pDiem4 DOUBLE, pNam_tot_nghiep INT, pXep_hang_hoc_luc VARCHAR(50), pXep_hang_hanh_kiem VARCHAR(50), pDiem_UT_DT
        DOUBLE, pDiem_UT_KV DOUBLE, pTong_diem DOUBLE, pSo_ho_so VARCHAR(50), pDot_thi_tuyen_sinh INT, pNam_tuyen_sinh INT,
        pDang_xet_tuyen BOOLEAN, pTTTT VARCHAR(50), pDia_chi_bao_tin VARCHAR(300), pKhoa_nhap_hoc INT, pMa_sinh_vien
        VARCHAR(20), pNhan_giay_bao_truc_tiep BOOLEAN, pModifyUserName VARCHAR(50), pID_ho_so INT)
BEGIN
    UPDATE svHoSoTuyenSinh SET Ma_ho_so = pMa_ho_so, Ho_ten = pHo_ten, Ngay_sinh = pNgay_sinh, ID_gioi_tinh = pID_gioi_tinh,
        Ma_vach = pMa_vach, SBD = pSBD, Xet_diem_hoc_ba = pXet_diem_hoc_ba, CMND = pCMND, Dienthoai_canhan = pDienthoai_canhan,
        Email = pEmail, Ma_tinh_THPT = pMa_tinh_THPT, Ma_huyen_THPT = pMa_huyen_THPT, ID_truong_THPT = pID_truong_THPT,
        Doi_tuong = pDoi_tuong, ID_khu_vuc_tuyen_sinh = pID_khu_vuc_tuyen_sinh, ID_nganh_nhap_hoc = pID_nganh_nhap_hoc,
        ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen, Diem1 = pDiem1, Diem2 = pDiem2, Diem3 = pDiem3, Diem4 = pDiem4,
        Nam_tot_nghiep = pNam_tot_nghiep, Xep_hang_hoc_luc = pXep_hang_hoc_luc, Xep_hang_hanh_kiem = pXep_hang_hanh_kiem,
        Diem_UT_DT = pDiem_UT_DT, Diem_UT_KV = pDiem_UT_KV, Tong_diem = pTong_diem, So_ho_so = pSo_ho_so, Dot_thi_tuyen_sinh =
        pDot_thi_tuyen_sinh, Nam_tuyen_sinh = pNam_tuyen_sinh, Dang_xet_tuyen = pDang_xet_tuyen, TTTT = pTTTT, Dia_chi_bao_tin =
        pDia_chi_bao_tin, Khoa_nhap_hoc = pKhoa_nhap_hoc, Ma_sinh_vien = pMa_sinh_vien, Nhan_giay_bao_truc_tiep =
        pNhan_giay_bao_truc_tiep, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_ho_so = pID_ho_so;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_NH_Update(pThoi_gian_nhap_hoc VARCHAR(100), pDia_diem_nhap_hoc VARCHAR(200),
    pDia_chi_nhap_hoc VARCHAR(300), pModifyUserName VARCHAR(50), pID_ho_so INT)
BEGIN
    UPDATE svHoSoTuyenSinh SET Thoi_gian_nhap_hoc = pThoi_gian_nhap_hoc, Dia_diem_nhap_hoc = pDia_diem_nhap_hoc,
        Dia_chi_nhap_hoc = pDia_chi_nhap_hoc, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_ho_so = pID_ho_so;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_RutHS_Update(pRut_ho_so BOOLEAN, pID_ho_so INT, pMa_ho_so VARCHAR(50), pNam_tuyen_sinh INT)
BEGIN
    UPDATE svHoSoTuyenSinh SET Rut_ho_so = IFNULL(pRut_ho_so, 0), ModifyDate = NOW()
    WHERE ID_ho_so = pID_ho_so AND (pMa_ho_so IS NULL OR Ma_ho_so = pMa_ho_so)
      AND (pNam_tuyen_sinh IS NULL OR Nam_tuyen_sinh = pNam_tuyen_sinh);
END$$
-- Files still in play (not deleted or withdrawn) that carry the identity card number
CREATE PROCEDURE sp_svHoSoTuyenSinh_CMND_CheckExist(pCMND VARCHAR(20))
BEGIN
    SELECT ID_ho_so, Ma_ho_so, Ho_ten, Nam_tuyen_sinh FROM svHoSoTuyenSinh
    WHERE CMND <> '' AND CMND = pCMND AND Ho_so_xoa = 0 AND Rut_ho_so = 0;
END$$
-- Receipts (not cancelled) of the student who holds the code
CREATE PROCEDURE sp_svHoSoTuyenSinh_DaNopTienNhapHoc_CheckExist(pMa_sinh_vien VARCHAR(20))
BEGIN
    SELECT b.ID_bien_lai, b.ID_sv, b.Ngay_thu FROM svBienLaiThu b INNER JOIN svHoSoSinhVien s ON s.ID_sv = b.ID_sv
    WHERE s.Ma_sv = pMa_sinh_vien AND b.Thu_chi = 1 AND b.Huy_phieu = 0;
END$$
-- The next Ban_so file numbers of the year, each with its barcode (year followed by the number)
CREATE PROCEDURE sp_HoSoTuyenSinh_Get_MaVach_SBD(pNam_tuyen_sinh INT, pBan_so INT)
BEGIN
    DECLARE vMax INT;
    SELECT IFNULL(MAX(CAST(So_ho_so AS UNSIGNED)), 0) INTO vMax FROM svHoSoTuyenSinh
    WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND So_ho_so REGEXP '^[0-9]+$';
    WITH RECURSIVE n (i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < pBan_so)
    SELECT LPAD(vMax + i, 5, '0') AS So_ho_so, CONCAT(pNam_tuyen_sinh, LPAD(vMax + i, 5, '0')) AS Ma_vach,
           CONCAT(pNam_tuyen_sinh, LPAD(vMax + i, 5, '0')) AS SBD
    FROM n WHERE IFNULL(pBan_so, 0) > 0;
END$$
CREATE PROCEDURE sp_svDiaDiemNhapHoc_Insert(pDia_diem_nhap_hoc VARCHAR(200), pDia_chi_nhap_hoc VARCHAR(300), pThoi_gian_nhap_hoc VARCHAR(100))
BEGIN
    INSERT INTO svDiaDiemNhapHoc (Dia_diem_nhap_hoc, Dia_chi_nhap_hoc, Thoi_gian_nhap_hoc)
    VALUES (pDia_diem_nhap_hoc, pDia_chi_nhap_hoc, pThoi_gian_nhap_hoc);
END$$
CREATE PROCEDURE sp_svDiaDiemNhapHoc_Update(pDia_diem_nhap_hoc VARCHAR(200), pDia_chi_nhap_hoc VARCHAR(300), pThoi_gian_nhap_hoc VARCHAR(100),
    pID_dia_diem_nhap_hoc INT)
BEGIN
    UPDATE svDiaDiemNhapHoc SET Dia_diem_nhap_hoc = pDia_diem_nhap_hoc, Dia_chi_nhap_hoc = pDia_chi_nhap_hoc,
        Thoi_gian_nhap_hoc = pThoi_gian_nhap_hoc
    WHERE ID_dia_diem_nhap_hoc = pID_dia_diem_nhap_hoc;
END$$
CREATE PROCEDURE sp_svDiaDiemNhapHoc_Load_List()
BEGIN
    SELECT * FROM svDiaDiemNhapHoc ORDER BY ID_dia_diem_nhap_hoc;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Transfer_SoHS(pNam_tuyen_sinh INT, pSo_ho_so VARCHAR(50))
BEGIN
    CALL sp_svHoSoTuyenSinh_TransferRows(pNam_tuyen_sinh, 0, pSo_ho_so, 1);
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_KDCN_Transfer(pNam_tuyen_sinh INT)
BEGIN
    CALL sp_svHoSoTuyenSinh_TransferRows(pNam_tuyen_sinh, 0, NULL, 1);
END$$
DELIMITER ;
