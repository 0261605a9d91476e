-- MariaDB stand-in for the product's SQL Server database (not part of the product): HoSoTuyenSinh_DAL's
-- procedures (applicant files, registrations per choice, review lists, acceptance, transfer of admitted
-- applicants into the student records, admission methods). The files' delete, code and year lists also
-- serve HoSoTuyenSinhKDCN_DAL.
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_XetTuyen_DiemHocBa;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_XetTuyen_KhuVuc_UuTien;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_XetTuyen_DoiTuong_UuTien;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_XetTuyen_NguyenVong_DangKy;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_TransferRows;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Transfer;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_HVCTQGHCM_Transfer;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Load_HVCTQGHCM;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDangKyXetTuyen_Load_XetTuyen;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Update_Approved;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Insert_Import;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Insert_Import_HVCTKQHCM;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Insert;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Update;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen_ID;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen;
DROP PROCEDURE IF EXISTS sp_svTuyenSinhDangKyXetTuyen_KetQuaDiem;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_Delete;
DROP PROCEDURE IF EXISTS sp_svHoSoTuyenSinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_HoSoTuyenSinh_Get_Ma_Ho_So;
DROP PROCEDURE IF EXISTS sp_HoSoTuyenSinh_Get_LIST_YEAR;
DROP PROCEDURE IF EXISTS sp_svXetTuyenSinh_Insert;
DROP PROCEDURE IF EXISTS sp_svXetTuyenSinh_Update;
DROP PROCEDURE IF EXISTS sp_svXetTuyenSinh_Load_List;
DROP PROCEDURE IF EXISTS sp_svXetTuyenSinh_CheckExist;
DELIMITER $$
-- Registrations of the year for the major that are reviewed on transcript marks
CREATE PROCEDURE sp_svHoSoTuyenSinh_XetTuyen_DiemHocBa(pNam_tuyen_sinh INT, pID_nganh_tuyen_sinh INT)
BEGIN
    SELECT d.ID_tuyen_sinh_dang_ky_xet_tuyen, d.ID_ho_so, h.Ma_ho_so, h.Ho_ten, h.Ngay_sinh, d.Nguyen_vong, d.ID_nganh_tuyen_sinh,
           d.ID_to_hop_xet_tuyen, d.DiemTBCHocBa, d.Diem1, d.Diem2, d.Diem3, d.Diem_UT_DT, d.Diem_UT_KV, d.Tong_diem_xet_tuyen,
           d.Trung_tuyen
    FROM svTuyenSinhDangKyXetTuyen d INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so = d.ID_ho_so
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND d.ID_nganh_tuyen_sinh = pID_nganh_tuyen_sinh AND h.Ho_so_xoa = 0
      AND (h.Xet_diem_hoc_ba = 1 OR d.DiemTBCHocBa IS NOT NULL)
    ORDER BY d.Tong_diem_xet_tuyen DESC, h.Ho_ten;
END$$
-- Priority areas of the year's files, with how many files each
CREATE PROCEDURE sp_svHoSoTuyenSinh_XetTuyen_KhuVuc_UuTien(pNam_tuyen_sinh INT)
BEGIN
    SELECT ID_khu_vuc_tuyen_sinh, MAX(Diem_UT_KV) AS Diem_UT_KV, COUNT(*) AS So_ho_so
    FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND Ho_so_xoa = 0 AND ID_khu_vuc_tuyen_sinh IS NOT NULL
    GROUP BY ID_khu_vuc_tuyen_sinh ORDER BY ID_khu_vuc_tuyen_sinh;
END$$
-- Priority groups of the year's files, with how many files each
CREATE PROCEDURE sp_svHoSoTuyenSinh_XetTuyen_DoiTuong_UuTien(pNam_tuyen_sinh INT)
BEGIN
    SELECT ID_doi_tuong_tuyen_sinh, MAX(Diem_UT_DT) AS Diem_UT_DT, COUNT(*) AS So_ho_so
    FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND Ho_so_xoa = 0 AND ID_doi_tuong_tuyen_sinh IS NOT NULL
    GROUP BY ID_doi_tuong_tuyen_sinh ORDER BY ID_doi_tuong_tuyen_sinh;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_XetTuyen_NguyenVong_DangKy(pNam_tuyen_sinh INT)
BEGIN
    SELECT d.*, h.Ma_ho_so, h.Ho_ten, h.Ngay_sinh, n.Ma_nganh, n.Ten_nganh
    FROM svTuyenSinhDangKyXetTuyen d INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so = d.ID_ho_so
    LEFT JOIN svNganh n ON n.ID_nganh = d.ID_nganh_tuyen_sinh
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.Ho_so_xoa = 0
    ORDER BY h.Ho_ten, d.ID_ho_so, d.Nguyen_vong;
END$$
-- Makes a student record for each file picked (admitted, or given a student code at enrolment, kept, not
-- yet transferred) and returns them; KDCN_Transfer of HoSoTuyenSinhKDCN_DAL uses it too
CREATE PROCEDURE sp_svHoSoTuyenSinh_TransferRows(pNam_tuyen_sinh INT, pHVCTQGHCM BOOLEAN, pSo_ho_so VARCHAR(50), pKDCN BOOLEAN)
BEGIN
    DECLARE vDone INT DEFAULT 0;
    DECLARE vID INT;
    DECLARE cur CURSOR FOR SELECT ID_ho_so FROM svHoSoTuyenSinh
        WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND ID_sv IS NULL AND Ho_so_xoa = 0 AND Rut_ho_so = 0
          AND (pHVCTQGHCM IS NULL OR HVCTQGHCM = pHVCTQGHCM)
          AND (Trung_tuyen = 1 OR pHVCTQGHCM = 1 OR (pKDCN = 1 AND IFNULL(Ma_sinh_vien, '') <> ''))
          AND (pSo_ho_so IS NULL OR So_ho_so = pSo_ho_so);
    DECLARE CONTINUE HANDLER FOR NOT FOUND SET vDone = 1;
    CREATE TEMPORARY TABLE IF NOT EXISTS tmpTransfer (ID_ho_so INT, ID_sv INT);
    DELETE FROM tmpTransfer;
    OPEN cur;
    fetch_loop: LOOP
        FETCH cur INTO vID;
        IF vDone = 1 THEN LEAVE fetch_loop; END IF;
        INSERT INTO svHoSoSinhVien (Ma_sv, SBD, Ho_ten, Ngay_sinh, ID_gioi_tinh, ID_tinh_ns, Que_quan, ID_dan_toc, Ton_giao,
            ID_doi_tuong_TS, ID_khu_vuc_tuyen_sinh, Dia_chi_tt, Xa_phuong_tt, ID_huyen_tt, ID_tinh_tt, CMND, Ngay_cap_CMND,
            ID_noi_cap_CMND, Dienthoai_canhan, Email, Dia_chi_bao_tin, Ho_ten_cha, Nghe_nghiep_cha, Ho_ten_me, Nghe_nghiep_me,
            Nam_nhap_hoc, ID_ho_so)
        SELECT COALESCE(NULLIF(Ma_sinh_vien, ''), NULLIF(Ma_ho_so, ''), CONCAT(Nam_tuyen_sinh, LPAD(ID_ho_so, 6, '0'))), SBD, Ho_ten,
            Ngay_sinh, ID_gioi_tinh, ID_tinh_ns, Que_quan, ID_dan_toc, Ton_giao, ID_doi_tuong_TS, ID_khu_vuc_tuyen_sinh, Dia_chi_tt,
            Xa_phuong_tt, ID_huyen_tt, ID_tinh_tt, CMND, Ngay_cap_CMND, ID_noi_cap_CMND, Dienthoai_canhan, Email, Dia_chi_bao_tin,
            Ho_ten_cha, Nghe_nghiep_cha, Ho_ten_me, Nghe_nghiep_me, Nam_tuyen_sinh, ID_ho_so
        FROM svHoSoTuyenSinh WHERE ID_ho_so = vID;
        UPDATE svHoSoTuyenSinh SET ID_sv = LAST_INSERT_ID() WHERE ID_ho_so = vID;
        INSERT INTO tmpTransfer VALUES (vID, LAST_INSERT_ID());
    END LOOP;
    CLOSE cur;
    SELECT t.ID_ho_so, t.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, h.id_he_nhap_hoc, h.ID_nganh_nhap_hoc
    FROM tmpTransfer t INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so = t.ID_ho_so
    ORDER BY s.Ho_ten;
    DROP TEMPORARY TABLE tmpTransfer;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Transfer(pNam_tuyen_sinh INT)
BEGIN
    CALL sp_svHoSoTuyenSinh_TransferRows(pNam_tuyen_sinh, 0, NULL, 0);
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_HVCTQGHCM_Transfer(pNam_tuyen_sinh INT)
BEGIN
    CALL sp_svHoSoTuyenSinh_TransferRows(pNam_tuyen_sinh, 1, NULL, 0);
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Load_HVCTQGHCM(pNam_tuyen_sinh INT)
BEGIN
    SELECT h.*, n.Ten_nganh FROM svHoSoTuyenSinh h LEFT JOIN svNganh n ON n.ID_nganh = h.ID_nganh_nhap_hoc
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.HVCTQGHCM = 1 ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Load_List(pNam_tuyen_sinh INT)
BEGIN
    SELECT h.*, he.Ten_he, k.Ten_khoa, n.Ma_nganh, n.Ten_nganh, dt.Dan_toc
    FROM svHoSoTuyenSinh h
    LEFT JOIN svHe he ON he.ID_he = h.id_he_nhap_hoc
    LEFT JOIN svKhoa k ON k.ID_khoa = h.ID_khoa_nhap_hoc
    LEFT JOIN svNganh n ON n.ID_nganh = h.ID_nganh_nhap_hoc
    LEFT JOIN svDanToc dt ON dt.ID_dan_toc = h.ID_dan_toc
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.HVCTQGHCM = 0
    ORDER BY h.Ho_ten;
END$$
-- The year's registrations with their files, for the review screens
CREATE PROCEDURE sp_svTuyenSinhDangKyXetTuyen_Load_XetTuyen(pNam_tuyen_sinh INT)
BEGIN
    SELECT d.*, h.Ma_ho_so, h.Ho_ten, h.Ngay_sinh, h.ID_gioi_tinh, h.CMND, h.ID_doi_tuong_tuyen_sinh, h.Ten_truongTHPT AS Truong_THPT,
           h.Trung_tuyen AS Ho_so_trung_tuyen, h.Dot_xet AS Dot_xet_ho_so, n.Ma_nganh, n.Ten_nganh, t.Ma_to_hop
    FROM svTuyenSinhDangKyXetTuyen d
    INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so = d.ID_ho_so
    LEFT JOIN svNganh n ON n.ID_nganh = d.ID_nganh_tuyen_sinh
    LEFT JOIN svTuyenSinhToHopXetTuyen t ON t.ID_to_hop_xet_tuyen = d.ID_to_hop_xet_tuyen
    WHERE h.Nam_tuyen_sinh = pNam_tuyen_sinh AND h.Ho_so_xoa = 0 AND h.Rut_ho_so = 0
    ORDER BY n.Ma_nganh, d.Tong_diem_xet_tuyen DESC, d.Nguyen_vong;
END$$
-- Accepts (val 1) or rejects (val 0) the file on its choice nv; returns the file as it now stands
CREATE PROCEDURE sp_svHoSoTuyenSinh_Update_Approved(pHo_so_id INT, pval INT, pnv INT)
BEGIN
    UPDATE svTuyenSinhDangKyXetTuyen SET Trung_tuyen = (Nguyen_vong = pnv AND pval <> 0) WHERE ID_ho_so = pHo_so_id;
    UPDATE svHoSoTuyenSinh h
    LEFT JOIN svTuyenSinhDangKyXetTuyen d ON d.ID_ho_so = h.ID_ho_so AND d.Nguyen_vong = pnv
    SET h.Trung_tuyen = (pval <> 0), h.ID_nganh_nhap_hoc = IF(pval <> 0 AND d.ID_ho_so IS NOT NULL, d.ID_nganh_tuyen_sinh, h.ID_nganh_nhap_hoc),
        h.ID_to_hop_xet_tuyen = IF(pval <> 0 AND d.ID_ho_so IS NOT NULL, d.ID_to_hop_xet_tuyen, h.ID_to_hop_xet_tuyen)
    WHERE h.ID_ho_so = pHo_so_id;
    SELECT * FROM svHoSoTuyenSinh WHERE ID_ho_so = pHo_so_id;
END$$
-- A file for an existing student, from the student's record
CREATE PROCEDURE sp_svHoSoTuyenSinh_Insert_Import(pID_sv INT, pId_he_tuyen_sinh INT, pID_nganh_tuyen_sinh INT, pNam_tuyen_sinh INT,
    pID_nguon_tuyen_sinh INT, pUserName VARCHAR(50))
BEGIN
    INSERT INTO svHoSoTuyenSinh (ID_sv, Ma_ho_so, Ma_sinh_vien, SBD, Ho_ten, Ngay_sinh, ID_gioi_tinh, ID_tinh_ns, Que_quan, ID_dan_toc,
        Ton_giao, CMND, Dienthoai_canhan, Email, Dia_chi_tt, ID_huyen_tt, ID_tinh_tt, id_he_nhap_hoc, ID_nganh_nhap_hoc, Nam_tuyen_sinh,
        ID_nguon_tuyen_sinh, Trung_tuyen, CreateDate, CreateUserName)
    SELECT s.ID_sv, s.Ma_sv, s.Ma_sv, s.SBD, s.Ho_ten, s.Ngay_sinh, s.ID_gioi_tinh, s.ID_tinh_ns, s.Que_quan, s.ID_dan_toc, s.Ton_giao,
        s.CMND, s.Dienthoai_canhan, s.Email, s.Dia_chi_tt, s.ID_huyen_tt, s.ID_tinh_tt, pId_he_tuyen_sinh, pID_nganh_tuyen_sinh,
        pNam_tuyen_sinh, pID_nguon_tuyen_sinh, 1, NOW(), pUserName
    FROM svHoSoSinhVien s WHERE s.ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Insert_Import_HVCTKQHCM(pHo_ten VARCHAR(100), pNgay_sinh DATETIME, pID_gioi_tinh INT,
    pID_tinh_ns INT, pNam_vao_dang VARCHAR(20), pTrinh_do_chuyen_mon VARCHAR(100), pHe_so_luong DOUBLE, pPhu_cap_chuc_vu DOUBLE,
    pChuc_vu_don_vi_cong_tac VARCHAR(200), pVan_bang_xet_tuyen VARCHAR(200), pGhi_chu_tuyen_sinh VARCHAR(1000),
    pNguoi_tiep_nhan VARCHAR(100), pDienthoai_canhan VARCHAR(50), pDien_uu_tien VARCHAR(100), pNam_tuyen_sinh INT,
    pid_he_nhap_hoc INT, pChuc_danh_quy_hoach VARCHAR(200), pDon_vi VARCHAR(200), pMa_ho_so VARCHAR(50),
    pMa_truong_THPT VARCHAR(20), pQue_quan VARCHAR(200), pCo_quan_cong_tac VARCHAR(200))
BEGIN
    INSERT INTO svHoSoTuyenSinh (Ho_ten, Ngay_sinh, ID_gioi_tinh, ID_tinh_ns, Nam_vao_dang, Trinh_do_chuyen_mon, He_so_luong,
        Phu_cap_chuc_vu, Chuc_vu_don_vi_cong_tac, Van_bang_xet_tuyen, Ghi_chu_tuyen_sinh, Nguoi_tiep_nhan, Dienthoai_canhan,
        Dien_uu_tien, Nam_tuyen_sinh, id_he_nhap_hoc, Chuc_danh_quy_hoach, Don_vi, Ma_ho_so, Ma_truong_THPT, Que_quan,
        Co_quan_cong_tac, HVCTQGHCM, Ngay_tiep_nhan, CreateDate)
    VALUES (pHo_ten, pNgay_sinh, pID_gioi_tinh, pID_tinh_ns, pNam_vao_dang, pTrinh_do_chuyen_mon, pHe_so_luong, pPhu_cap_chuc_vu,
        pChuc_vu_don_vi_cong_tac, pVan_bang_xet_tuyen, pGhi_chu_tuyen_sinh, pNguoi_tiep_nhan, pDienthoai_canhan, pDien_uu_tien,
        pNam_tuyen_sinh, pid_he_nhap_hoc, pChuc_danh_quy_hoach, pDon_vi, pMa_ho_so, pMa_truong_THPT, pQue_quan, pCo_quan_cong_tac, 1,
        NOW(), NOW());
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Insert(pMa_ho_so VARCHAR(50), pHo_ten VARCHAR(100), pNgay_sinh DATETIME, pID_gioi_tinh INT,
        pID_tinh_ns INT, pID_doi_tuong_TS INT, pDia_chi_tt VARCHAR(300), pXa_phuong_tt VARCHAR(100), pID_huyen_tt INT,
        pID_tinh_tt INT, pDienthoai_canhan VARCHAR(50), pEmail VARCHAR(100), pCMND VARCHAR(20), pID_noi_cap_CMND INT,
        pNgay_cap_CMND DATETIME, pDia_chi_bao_tin VARCHAR(300), pDien_thoai_NR VARCHAR(50), pDien_thoai_CQ VARCHAR(50),
        pHo_ten_cha VARCHAR(100), pNghe_nghiep_cha VARCHAR(100), pHo_ten_me VARCHAR(100), pNghe_nghiep_me VARCHAR(100), pDiem1
        DOUBLE, pDiem2 DOUBLE, pDiem3 DOUBLE, pDiem4 DOUBLE, pTong_diem DOUBLE, pTen_truongTHPT VARCHAR(200),
        pDia_chi_truong_PTTH VARCHAR(300), pID_doi_tuong_tuyen_sinh INT, pID_hanh_kiem_lop12 INT, pid_he_nhap_hoc INT,
        pID_khoa_nhap_hoc INT, pID_nganh_nhap_hoc INT, pID_nganh_nhap_hoc2 INT, pNam_tuyen_sinh INT, pID_nguon_tuyen_sinh INT,
        pNgay_tiep_nhan DATETIME, pNguoi_tiep_nhan VARCHAR(100), pTrung_tuyen BOOLEAN, pHo_so_xoa BOOLEAN, pCreateDate DATETIME,
        pModifyDate DATETIME, pCreateUserName VARCHAR(50), pModifyUserName VARCHAR(50), pTon_giao VARCHAR(100),
        pID_khu_vuc_tuyen_sinh INT, pDiem_UT_DT DOUBLE, pDiem_UT_KV DOUBLE, pNam_tot_nghiep INT, pMa_truong_THPT VARCHAR(20),
        pTu_van_tuyen_sinh BOOLEAN, pGhi_chu_tuyen_sinh VARCHAR(1000), pSo_dien_thoai_bo VARCHAR(50), pSo_dien_thoai_me
        VARCHAR(50), pDiemTBHK DOUBLE, pCo_quan_cu_di_hoc VARCHAR(200), pDa_co_bang_so_cap BOOLEAN, pDot_thi_tuyen_sinh INT,
        pTrinh_do_van_hoa VARCHAR(50), pID_giao_vien_tu_van INT, pID_dan_toc INT, pQue_quan VARCHAR(200), pHoc_van_hoa_THPT
        VARCHAR(50), pSize_Quan VARCHAR(20), pSize_Ao VARCHAR(20), pNoi_dang_ky_bao_hiem VARCHAR(200), pRut_ho_so BOOLEAN)
BEGIN
    INSERT INTO svHoSoTuyenSinh (Ma_ho_so, Ho_ten, Ngay_sinh, ID_gioi_tinh, ID_tinh_ns, ID_doi_tuong_TS, Dia_chi_tt,
        Xa_phuong_tt, ID_huyen_tt, ID_tinh_tt, Dienthoai_canhan, Email, CMND, ID_noi_cap_CMND, Ngay_cap_CMND, Dia_chi_bao_tin,
        Dien_thoai_NR, Dien_thoai_CQ, Ho_ten_cha, Nghe_nghiep_cha, Ho_ten_me, Nghe_nghiep_me, Diem1, Diem2, Diem3, Diem4,
        Tong_diem, Ten_truongTHPT, Dia_chi_truong_PTTH, ID_doi_tuong_tuyen_sinh, ID_hanh_kiem_lop12, id_he_nhap_hoc,
        ID_khoa_nhap_hoc, ID_nganh_nhap_hoc, ID_nganh_nhap_hoc2, Nam_tuyen_sinh, ID_nguon_tuyen_sinh, Ngay_tiep_nhan,
        Nguoi_tiep_nhan, Trung_tuyen, Ho_so_xoa, CreateDate, ModifyDate, CreateUserName, ModifyUserName, Ton_giao,
        ID_khu_vuc_tuyen_sinh, Diem_UT_DT, Diem_UT_KV, Nam_tot_nghiep, Ma_truong_THPT, Tu_van_tuyen_sinh, Ghi_chu_tuyen_sinh,
        So_dien_thoai_bo, So_dien_thoai_me, DiemTBHK, Co_quan_cu_di_hoc, Da_co_bang_so_cap, Dot_thi_tuyen_sinh,
        Trinh_do_van_hoa, ID_giao_vien_tu_van, ID_dan_toc, Que_quan, Hoc_van_hoa_THPT, Size_Quan, Size_Ao, Noi_dang_ky_bao_hiem,
        Rut_ho_so)
    VALUES (pMa_ho_so, pHo_ten, pNgay_sinh, pID_gioi_tinh, pID_tinh_ns, pID_doi_tuong_TS, pDia_chi_tt, pXa_phuong_tt,
        pID_huyen_tt, pID_tinh_tt, pDienthoai_canhan, pEmail, pCMND, pID_noi_cap_CMND, pNgay_cap_CMND, pDia_chi_bao_tin,
        pDien_thoai_NR, pDien_thoai_CQ, pHo_ten_cha, pNghe_nghiep_cha, pHo_ten_me, pNghe_nghiep_me, pDiem1, pDiem2, pDiem3,
        pDiem4, pTong_diem, pTen_truongTHPT, pDia_chi_truong_PTTH, pID_doi_tuong_tuyen_sinh, pID_hanh_kiem_lop12,
        pid_he_nhap_hoc, pID_khoa_nhap_hoc, pID_nganh_nhap_hoc, pID_nganh_nhap_hoc2, pNam_tuyen_sinh, pID_nguon_tuyen_sinh,
        pNgay_tiep_nhan, pNguoi_tiep_nhan, pTrung_tuyen, pHo_so_xoa, pCreateDate, pModifyDate, pCreateUserName, pModifyUserName,
        pTon_giao, pID_khu_vuc_tuyen_sinh, pDiem_UT_DT, pDiem_UT_KV, pNam_tot_nghiep, pMa_truong_THPT, pTu_van_tuyen_sinh,
        pGhi_chu_tuyen_sinh, pSo_dien_thoai_bo, pSo_dien_thoai_me, pDiemTBHK, pCo_quan_cu_di_hoc, pDa_co_bang_so_cap,
        pDot_thi_tuyen_sinh, pTrinh_do_van_hoa, pID_giao_vien_tu_van, pID_dan_toc, pQue_quan, pHoc_van_hoa_THPT, pSize_Quan,
        pSize_Ao, pNoi_dang_ky_bao_hiem, pRut_ho_so);
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Update(pID_ho_so INT, pMa_ho_so VARCHAR(50), pHo_ten VARCHAR(100), pNgay_sinh DATETIME,
        pID_gioi_tinh INT, pID_tinh_ns INT, pID_doi_tuong_TS INT, pDia_chi_tt VARCHAR(300), pXa_phuong_tt VARCHAR(100),
        pID_huyen_tt INT, pID_tinh_tt INT, pDienthoai_canhan VARCHAR(50), pEmail VARCHAR(100), pCMND VARCHAR(20),
        pID_noi_cap_CMND INT, pNgay_cap_CMND DATETIME, pDia_chi_bao_tin VARCHAR(300), pDien_thoai_NR VARCHAR(50), pDien_thoai_CQ
        VARCHAR(50), pHo_ten_cha VARCHAR(100), pNghe_nghiep_cha VARCHAR(100), pHo_ten_me VARCHAR(100), pNghe_nghiep_me
        VARCHAR(100), pDiem1 DOUBLE, pDiem2 DOUBLE, pDiem3 DOUBLE, pDiem4 DOUBLE, pTong_diem DOUBLE, pTen_truongTHPT
        VARCHAR(200), pDia_chi_truong_PTTH VARCHAR(300), pID_doi_tuong_tuyen_sinh INT, pID_hanh_kiem_lop12 INT, pid_he_nhap_hoc
        INT, pID_khoa_nhap_hoc INT, pID_nganh_nhap_hoc INT, pID_nganh_nhap_hoc2 INT, pNam_tuyen_sinh INT, pID_nguon_tuyen_sinh
        INT, pNgay_tiep_nhan DATETIME, pNguoi_tiep_nhan VARCHAR(100), pTrung_tuyen BOOLEAN, pHo_so_xoa BOOLEAN, pCreateDate
        DATETIME, pModifyDate DATETIME, pCreateUserName VARCHAR(50), pModifyUserName VARCHAR(50), pTon_giao VARCHAR(100),
        pID_khu_vuc_tuyen_sinh INT, pDiem_UT_DT DOUBLE, pDiem_UT_KV DOUBLE, pNam_tot_nghiep INT, pMa_truong_THPT VARCHAR(20),
        pTu_van_tuyen_sinh BOOLEAN, pGhi_chu_tuyen_sinh VARCHAR(1000), pSo_dien_thoai_bo VARCHAR(50), pSo_dien_thoai_me
        VARCHAR(50), pDiemTBHK DOUBLE, pCo_quan_cu_di_hoc VARCHAR(200), pDa_co_bang_so_cap BOOLEAN, pDot_thi_tuyen_sinh INT,
        pTrinh_do_van_hoa VARCHAR(50), pID_giao_vien_tu_van INT, pID_dan_toc INT, pQue_quan VARCHAR(200), pHoc_van_hoa_THPT
        VARCHAR(50), pSize_Quan VARCHAR(20), pSize_Ao VARCHAR(20), pNoi_dang_ky_bao_hiem VARCHAR(200), pRut_ho_so BOOLEAN)
BEGIN
    UPDATE svHoSoTuyenSinh SET Ma_ho_so = pMa_ho_so, Ho_ten = pHo_ten, Ngay_sinh = pNgay_sinh, ID_gioi_tinh = pID_gioi_tinh,
        ID_tinh_ns = pID_tinh_ns, ID_doi_tuong_TS = pID_doi_tuong_TS, Dia_chi_tt = pDia_chi_tt, Xa_phuong_tt = pXa_phuong_tt,
        ID_huyen_tt = pID_huyen_tt, ID_tinh_tt = pID_tinh_tt, Dienthoai_canhan = pDienthoai_canhan, Email = pEmail, CMND =
        pCMND, ID_noi_cap_CMND = pID_noi_cap_CMND, Ngay_cap_CMND = pNgay_cap_CMND, Dia_chi_bao_tin = pDia_chi_bao_tin,
        Dien_thoai_NR = pDien_thoai_NR, Dien_thoai_CQ = pDien_thoai_CQ, Ho_ten_cha = pHo_ten_cha, Nghe_nghiep_cha =
        pNghe_nghiep_cha, Ho_ten_me = pHo_ten_me, Nghe_nghiep_me = pNghe_nghiep_me, Diem1 = pDiem1, Diem2 = pDiem2, Diem3 =
        pDiem3, Diem4 = pDiem4, Tong_diem = pTong_diem, Ten_truongTHPT = pTen_truongTHPT, Dia_chi_truong_PTTH =
        pDia_chi_truong_PTTH, ID_doi_tuong_tuyen_sinh = pID_doi_tuong_tuyen_sinh, ID_hanh_kiem_lop12 = pID_hanh_kiem_lop12,
        id_he_nhap_hoc = pid_he_nhap_hoc, ID_khoa_nhap_hoc = pID_khoa_nhap_hoc, ID_nganh_nhap_hoc = pID_nganh_nhap_hoc,
        ID_nganh_nhap_hoc2 = pID_nganh_nhap_hoc2, Nam_tuyen_sinh = pNam_tuyen_sinh, ID_nguon_tuyen_sinh = pID_nguon_tuyen_sinh,
        Ngay_tiep_nhan = pNgay_tiep_nhan, Nguoi_tiep_nhan = pNguoi_tiep_nhan, Trung_tuyen = pTrung_tuyen, Ho_so_xoa =
        pHo_so_xoa, CreateDate = pCreateDate, ModifyDate = pModifyDate, CreateUserName = pCreateUserName, ModifyUserName =
        pModifyUserName, Ton_giao = pTon_giao, ID_khu_vuc_tuyen_sinh = pID_khu_vuc_tuyen_sinh, Diem_UT_DT = pDiem_UT_DT,
        Diem_UT_KV = pDiem_UT_KV, Nam_tot_nghiep = pNam_tot_nghiep, Ma_truong_THPT = pMa_truong_THPT, Tu_van_tuyen_sinh =
        pTu_van_tuyen_sinh, Ghi_chu_tuyen_sinh = pGhi_chu_tuyen_sinh, So_dien_thoai_bo = pSo_dien_thoai_bo, So_dien_thoai_me =
        pSo_dien_thoai_me, DiemTBHK = pDiemTBHK, Co_quan_cu_di_hoc = pCo_quan_cu_di_hoc, Da_co_bang_so_cap = pDa_co_bang_so_cap,
        Dot_thi_tuyen_sinh = pDot_thi_tuyen_sinh, Trinh_do_van_hoa = pTrinh_do_van_hoa, ID_giao_vien_tu_van =
        pID_giao_vien_tu_van, ID_dan_toc = pID_dan_toc, Que_quan = pQue_quan, Hoc_van_hoa_THPT = pHoc_van_hoa_THPT, Size_Quan =
        pSize_Quan, Size_Ao = pSize_Ao, Noi_dang_ky_bao_hiem = pNoi_dang_ky_bao_hiem, Rut_ho_so = pRut_ho_so
    WHERE ID_ho_so = pID_ho_so;
END$$
-- Accepts the registrations in the comma-separated list for the training system: each one and its file
CREATE PROCEDURE sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen_ID(pID_he INT, plist_ID_tuyen_sinh_dang_ky_xet_tuyen VARCHAR(8000))
BEGIN
    UPDATE svTuyenSinhDangKyXetTuyen SET Trung_tuyen = 1
    WHERE FIND_IN_SET(ID_tuyen_sinh_dang_ky_xet_tuyen, REPLACE(plist_ID_tuyen_sinh_dang_ky_xet_tuyen, ' ', '')) > 0;
    UPDATE svHoSoTuyenSinh h INNER JOIN svTuyenSinhDangKyXetTuyen d ON d.ID_ho_so = h.ID_ho_so
    SET h.Trung_tuyen = 1, h.id_he_nhap_hoc = pID_he, h.ID_nganh_nhap_hoc = d.ID_nganh_tuyen_sinh,
        h.ID_to_hop_xet_tuyen = d.ID_to_hop_xet_tuyen, h.Tong_diem_xet_tuyen = d.Tong_diem_xet_tuyen, h.Dot_xet = d.Dot_xet,
        h.Thu_tu_xet = d.Nguyen_vong
    WHERE FIND_IN_SET(d.ID_tuyen_sinh_dang_ky_xet_tuyen, REPLACE(plist_ID_tuyen_sinh_dang_ky_xet_tuyen, ' ', '')) > 0;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen(pID_ho_so INT, pDiem1 DOUBLE, pDiem2 DOUBLE, pDiem3 DOUBLE,
    pDiem4 DOUBLE, pTong_diem DOUBLE, pDiem_UT_DT DOUBLE, pDiem_UT_DT1 DOUBLE, pDiem_UT_KV DOUBLE, pid_he_nhap_hoc INT,
    pID_nganh_nhap_hoc INT, pID_to_hop_xet_tuyen INT, pID_khu_vuc_tuyen_sinh INT, pTen_truongTHPT VARCHAR(200), pThu_tu_xet INT,
    pTong_diem_xet_tuyen DOUBLE, pDot_xet INT)
BEGIN
    UPDATE svHoSoTuyenSinh SET Diem1 = pDiem1, Diem2 = pDiem2, Diem3 = pDiem3, Diem4 = pDiem4, Tong_diem = pTong_diem,
        Diem_UT_DT = pDiem_UT_DT, Diem_UT_DT1 = pDiem_UT_DT1, Diem_UT_KV = pDiem_UT_KV, id_he_nhap_hoc = pid_he_nhap_hoc,
        ID_nganh_nhap_hoc = pID_nganh_nhap_hoc, ID_to_hop_xet_tuyen = pID_to_hop_xet_tuyen,
        ID_khu_vuc_tuyen_sinh = pID_khu_vuc_tuyen_sinh, Ten_truongTHPT = pTen_truongTHPT, Thu_tu_xet = pThu_tu_xet,
        Tong_diem_xet_tuyen = pTong_diem_xet_tuyen, Dot_xet = pDot_xet, Trung_tuyen = 1
    WHERE ID_ho_so = pID_ho_so;
END$$
CREATE PROCEDURE sp_svTuyenSinhDangKyXetTuyen_KetQuaDiem(pID_tuyen_sinh_dang_ky_xet_tuyen INT, pDiem1 DOUBLE, pDiem2 DOUBLE,
    pDiem3 DOUBLE, pDiem4 DOUBLE, pTong_diem_xet_tuyen DOUBLE, pDiem_UT_DT DOUBLE, pDiem_UT_DT1 DOUBLE, pDiem_UT_KV DOUBLE,
    pDiemTBCHocBa DOUBLE, pID_khu_vuc_tuyen_sinh INT, pTen_truongTHPT VARCHAR(200), pTong_diem DOUBLE)
BEGIN
    UPDATE svTuyenSinhDangKyXetTuyen SET Diem1 = pDiem1, Diem2 = pDiem2, Diem3 = pDiem3, Diem4 = pDiem4,
        Tong_diem_xet_tuyen = pTong_diem_xet_tuyen, Diem_UT_DT = pDiem_UT_DT, Diem_UT_DT1 = pDiem_UT_DT1, Diem_UT_KV = pDiem_UT_KV,
        DiemTBCHocBa = pDiemTBCHocBa, ID_khu_vuc_tuyen_sinh = pID_khu_vuc_tuyen_sinh, Ten_truongTHPT = pTen_truongTHPT,
        Tong_diem = pTong_diem
    WHERE ID_tuyen_sinh_dang_ky_xet_tuyen = pID_tuyen_sinh_dang_ky_xet_tuyen;
END$$
-- The file goes with its registrations and handed-in papers
CREATE PROCEDURE sp_svHoSoTuyenSinh_Delete(pID_ho_so INT)
BEGIN
    DELETE FROM svTuyenSinhDangKyXetTuyen WHERE ID_ho_so = pID_ho_so;
    DELETE FROM svHoSoNopTuyenSinh WHERE ID_ho_so = pID_ho_so;
    DELETE FROM svHoSoTuyenSinh WHERE ID_ho_so = pID_ho_so;
END$$
CREATE PROCEDURE sp_svHoSoTuyenSinh_CheckExist(pID_ho_so INT)
BEGIN
    SELECT COUNT(*) AS So_ho_so FROM svHoSoTuyenSinh WHERE ID_ho_so = pID_ho_so;
END$$
-- The next numeric file code
CREATE PROCEDURE sp_HoSoTuyenSinh_Get_Ma_Ho_So()
BEGIN
    SELECT CAST(IFNULL(MAX(CAST(Ma_ho_so AS UNSIGNED)), 0) + 1 AS CHAR) AS Ma_ho_so
    FROM svHoSoTuyenSinh WHERE Ma_ho_so REGEXP '^[0-9]+$';
END$$
CREATE PROCEDURE sp_HoSoTuyenSinh_Get_LIST_YEAR()
BEGIN
    SELECT DISTINCT Nam_tuyen_sinh FROM svHoSoTuyenSinh ORDER BY Nam_tuyen_sinh DESC;
END$$
CREATE PROCEDURE sp_svXetTuyenSinh_Insert(pNam_tuyen_sinh INT, pID_he INT, pID_chuyen_nganh INT, pHinh_thuc_xet_tuyen VARCHAR(200),
    pTong_diem DOUBLE)
BEGIN
    INSERT INTO svXetTuyenSinh (Nam_tuyen_sinh, ID_he, ID_chuyen_nganh, Hinh_thuc_xet_tuyen, Tong_diem)
    VALUES (pNam_tuyen_sinh, pID_he, pID_chuyen_nganh, pHinh_thuc_xet_tuyen, IFNULL(pTong_diem, 0));
END$$
CREATE PROCEDURE sp_svXetTuyenSinh_Update(pNam_tuyen_sinh INT, pID_he INT, pID_chuyen_nganh INT, pHinh_thuc_xet_tuyen VARCHAR(200),
    pTong_diem DOUBLE)
BEGIN
    UPDATE svXetTuyenSinh SET Hinh_thuc_xet_tuyen = pHinh_thuc_xet_tuyen, Tong_diem = IFNULL(pTong_diem, 0)
    WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND ID_he = pID_he AND ID_chuyen_nganh = pID_chuyen_nganh;
END$$
CREATE PROCEDURE sp_svXetTuyenSinh_Load_List()
BEGIN
    SELECT x.*, h.Ten_he, cn.Chuyen_nganh FROM svXetTuyenSinh x
    LEFT JOIN svHe h ON h.ID_he = x.ID_he LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = x.ID_chuyen_nganh
    ORDER BY x.Nam_tuyen_sinh DESC, h.Ten_he, cn.Chuyen_nganh;
END$$
CREATE PROCEDURE sp_svXetTuyenSinh_CheckExist(pNam_tuyen_sinh INT, pID_he INT, pID_chuyen_nganh INT)
BEGIN
    SELECT * FROM svXetTuyenSinh WHERE Nam_tuyen_sinh = pNam_tuyen_sinh AND ID_he = pID_he AND ID_chuyen_nganh = pID_chuyen_nganh;
END$$
DELIMITER ;
