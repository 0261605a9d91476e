-- MariaDB stand-in for the product's SQL Server database (not part of the product): the stored
-- procedures of the staff-record DAL classes, first half (BacLuong_DAL … HoSoChinh_DAL).
-- A department list (ID_phong_ban_list / ID_phong_ban_access_list) is a comma-separated string of
-- ID_phong_ban values; NULL or '' means every department.

-- ===== BacLuong_DAL: salary steps of a pay scale (hrBacLuong, key ID_ngach_luong + Bac_luong)
DROP PROCEDURE IF EXISTS sp_hrBacLuong_Load;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_Update;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_TheoNgach_Delete;
DROP PROCEDURE IF EXISTS sp_hrBacLuong_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrBacLuong_Load(IN pID_ngach_luong INT)
BEGIN
    SELECT b.ID_ngach_luong, b.Bac_luong, b.He_so_luong, b.Phan_tram_vuot_khung, n.Ma_ngach_luong, n.Ten_ngach_luong
    FROM hrBacLuong b LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = b.ID_ngach_luong
    WHERE b.ID_ngach_luong = pID_ngach_luong
    ORDER BY b.Bac_luong;
END$$
CREATE PROCEDURE sp_hrBacLuong_Load_List()
BEGIN
    SELECT b.ID_ngach_luong, b.Bac_luong, b.He_so_luong, b.Phan_tram_vuot_khung, n.Ma_ngach_luong, n.Ten_ngach_luong
    FROM hrBacLuong b LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = b.ID_ngach_luong
    ORDER BY n.Ma_ngach_luong, b.ID_ngach_luong, b.Bac_luong;
END$$
CREATE PROCEDURE sp_hrBacLuong_Insert(IN pBac_luong INT, IN pHe_so_luong DOUBLE, IN pPhan_tram_vuot_khung INT, IN pID_ngach_luong INT)
BEGIN
    INSERT INTO hrBacLuong (ID_ngach_luong, Bac_luong, He_so_luong, Phan_tram_vuot_khung)
    VALUES (pID_ngach_luong, pBac_luong, pHe_so_luong, pPhan_tram_vuot_khung);
END$$
CREATE PROCEDURE sp_hrBacLuong_Update(IN pID_ngach_luong INT, IN pBac_luong INT, IN pHe_so_luong DOUBLE, IN pPhan_tram_vuot_khung INT)
BEGIN
    UPDATE hrBacLuong SET He_so_luong = pHe_so_luong, Phan_tram_vuot_khung = pPhan_tram_vuot_khung
    WHERE ID_ngach_luong = pID_ngach_luong AND Bac_luong = pBac_luong;
END$$
CREATE PROCEDURE sp_hrBacLuong_Delete(IN pID_ngach_luong INT, IN pBac_luong INT)
BEGIN
    DELETE FROM hrBacLuong WHERE ID_ngach_luong = pID_ngach_luong AND Bac_luong = pBac_luong;
END$$
CREATE PROCEDURE sp_hrBacLuong_TheoNgach_Delete(IN pID_ngach_luong INT)
BEGIN
    DELETE FROM hrBacLuong WHERE ID_ngach_luong = pID_ngach_luong;
END$$
CREATE PROCEDURE sp_hrBacLuong_CheckExist(IN pID_ngach_luong INT, IN pBac_luong INT)
BEGIN
    SELECT ID_ngach_luong, Bac_luong, He_so_luong, Phan_tram_vuot_khung FROM hrBacLuong
    WHERE ID_ngach_luong = pID_ngach_luong AND Bac_luong = pBac_luong;
END$$
DELIMITER ;

-- ===== BaoHiemQuanTrinh_DAL: insurance periods of a staff member (hrBaoHiemQuanTrinh)
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Load;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDanhSachBaoHiemHienTai_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Update;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Import_Update;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrBaoHiemQuanTrinh_TheoLoaiPhatSinh_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Load(IN pID_bao_hiem INT)
BEGIN
    SELECT b.*, TIMESTAMPDIFF(MONTH, b.Tu_ngay_bao_hiem, IFNULL(b.Den_ngay_bao_hiem, NOW())) AS So_thang_dong_bao_hiem
    FROM hrBaoHiemQuanTrinh b WHERE b.ID_bao_hiem = pID_bao_hiem;
END$$
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.*, TIMESTAMPDIFF(MONTH, b.Tu_ngay_bao_hiem, IFNULL(b.Den_ngay_bao_hiem, NOW())) AS So_thang_dong_bao_hiem
    FROM hrBaoHiemQuanTrinh b WHERE b.ID_can_bo = pID_can_bo
    ORDER BY b.Tu_ngay_bao_hiem;
END$$
-- Each staff member's current period: the latest one that has no end date or ends today or later
CREATE PROCEDURE sp_hrDanhSachBaoHiemHienTai_Load_List(IN pID_phong_ban_list VARCHAR(4000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.So_so_BHXH,
           b.ID_bao_hiem, b.ID_loai_phat_sinh, b.Tu_ngay_bao_hiem, b.Den_ngay_bao_hiem, b.Dien_giai_bao_hiem,
           b.So_tien_dong_bao_hiem, b.Dong_tai_don_vi, b.Ty_le_dong_BHXH, b.Ty_le_dong_BHYT, b.He_so_luong_dong_bhxh
    FROM hrBaoHiemQuanTrinh b
    JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (b.Den_ngay_bao_hiem IS NULL OR b.Den_ngay_bao_hiem >= CURDATE())
      AND b.Tu_ngay_bao_hiem = (SELECT MAX(b2.Tu_ngay_bao_hiem) FROM hrBaoHiemQuanTrinh b2
                                WHERE b2.ID_can_bo = b.ID_can_bo AND (b2.Den_ngay_bao_hiem IS NULL OR b2.Den_ngay_bao_hiem >= CURDATE()))
      AND (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY pb.Ten_phong_ban, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Insert(IN pID_can_bo INT, IN pID_loai_phat_sinh INT, IN pTu_ngay_bao_hiem DATETIME,
    IN pDen_ngay_bao_hiem DATETIME, IN pDien_giai_bao_hiem VARCHAR(500), IN pSo_tien_dong_bao_hiem INT, IN pDong_tai_don_vi BOOLEAN,
    IN pTy_le_dong_bhxh DOUBLE, IN pTy_le_dong_bhyt DOUBLE, IN pHe_so_luong_dong_bhxh DOUBLE, IN pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrBaoHiemQuanTrinh (ID_can_bo, ID_loai_phat_sinh, Tu_ngay_bao_hiem, Den_ngay_bao_hiem, Dien_giai_bao_hiem,
        So_tien_dong_bao_hiem, Dong_tai_don_vi, Ty_le_dong_BHXH, Ty_le_dong_BHYT, He_so_luong_dong_bhxh, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_loai_phat_sinh, pTu_ngay_bao_hiem, pDen_ngay_bao_hiem, pDien_giai_bao_hiem,
        pSo_tien_dong_bao_hiem, pDong_tai_don_vi, pTy_le_dong_bhxh, pTy_le_dong_bhyt, pHe_so_luong_dong_bhxh, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Update(IN pID_bao_hiem INT, IN pID_can_bo INT, IN pID_loai_phat_sinh INT, IN pTu_ngay_bao_hiem DATETIME,
    IN pDen_ngay_bao_hiem DATETIME, IN pDien_giai_bao_hiem VARCHAR(500), IN pSo_tien_dong_bao_hiem INT, IN pDong_tai_don_vi BOOLEAN,
    IN pTy_le_dong_BHXH DOUBLE, IN pTy_le_dong_BHYT DOUBLE, IN pHe_so_luong_dong_bhxh DOUBLE, IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrBaoHiemQuanTrinh SET ID_can_bo = pID_can_bo, ID_loai_phat_sinh = pID_loai_phat_sinh, Tu_ngay_bao_hiem = pTu_ngay_bao_hiem,
        Den_ngay_bao_hiem = pDen_ngay_bao_hiem, Dien_giai_bao_hiem = pDien_giai_bao_hiem, So_tien_dong_bao_hiem = pSo_tien_dong_bao_hiem,
        Dong_tai_don_vi = pDong_tai_don_vi, Ty_le_dong_BHXH = pTy_le_dong_BHXH, Ty_le_dong_BHYT = pTy_le_dong_BHYT,
        He_so_luong_dong_bhxh = pHe_so_luong_dong_bhxh, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_bao_hiem = pID_bao_hiem;
END$$
-- Import: the period of this staff member, type and start date is updated, or added when there is none
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Import_Update(IN pID_can_bo INT, IN pID_loai_phat_sinh INT, IN pTu_ngay_bao_hiem DATETIME,
    IN pDen_ngay_bao_hiem DATETIME, IN pDien_giai_bao_hiem VARCHAR(500), IN pSo_tien_dong_bao_hiem INT, IN pDong_tai_don_vi BOOLEAN,
    IN pTy_le_dong_bhxh DOUBLE, IN pTy_le_dong_bhyt DOUBLE, IN pHe_so_luong_dong_bhxh DOUBLE, IN pModifyUserName VARCHAR(100))
BEGIN
    IF EXISTS (SELECT 1 FROM hrBaoHiemQuanTrinh WHERE ID_can_bo = pID_can_bo AND ID_loai_phat_sinh <=> pID_loai_phat_sinh
               AND Tu_ngay_bao_hiem <=> pTu_ngay_bao_hiem) THEN
        UPDATE hrBaoHiemQuanTrinh SET Den_ngay_bao_hiem = pDen_ngay_bao_hiem, Dien_giai_bao_hiem = pDien_giai_bao_hiem,
            So_tien_dong_bao_hiem = pSo_tien_dong_bao_hiem, Dong_tai_don_vi = pDong_tai_don_vi, Ty_le_dong_BHXH = pTy_le_dong_bhxh,
            Ty_le_dong_BHYT = pTy_le_dong_bhyt, He_so_luong_dong_bhxh = pHe_so_luong_dong_bhxh, ModifyUserName = pModifyUserName, ModifyDate = NOW()
        WHERE ID_can_bo = pID_can_bo AND ID_loai_phat_sinh <=> pID_loai_phat_sinh AND Tu_ngay_bao_hiem <=> pTu_ngay_bao_hiem;
    ELSE
        INSERT INTO hrBaoHiemQuanTrinh (ID_can_bo, ID_loai_phat_sinh, Tu_ngay_bao_hiem, Den_ngay_bao_hiem, Dien_giai_bao_hiem,
            So_tien_dong_bao_hiem, Dong_tai_don_vi, Ty_le_dong_BHXH, Ty_le_dong_BHYT, He_so_luong_dong_bhxh, CreateUserName, CreateDate)
        VALUES (pID_can_bo, pID_loai_phat_sinh, pTu_ngay_bao_hiem, pDen_ngay_bao_hiem, pDien_giai_bao_hiem,
            pSo_tien_dong_bao_hiem, pDong_tai_don_vi, pTy_le_dong_bhxh, pTy_le_dong_bhyt, pHe_so_luong_dong_bhxh, pModifyUserName, NOW());
    END IF;
END$$
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_Delete(IN pID_bao_hiem INT)
BEGIN
    DELETE FROM hrBaoHiemQuanTrinh WHERE ID_bao_hiem = pID_bao_hiem;
END$$
-- The staff member's periods of this type, latest first (callers read the first row's Den_ngay_bao_hiem)
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_CheckExist(IN pID_can_bo INT, IN pID_loai_phat_sinh INT)
BEGIN
    SELECT * FROM hrBaoHiemQuanTrinh WHERE ID_can_bo = pID_can_bo AND ID_loai_phat_sinh = pID_loai_phat_sinh
    ORDER BY Tu_ngay_bao_hiem DESC, ID_bao_hiem DESC;
END$$
-- Periods of this staff member and type that overlap the given one (an open end runs on for ever)
CREATE PROCEDURE sp_hrBaoHiemQuanTrinh_TheoLoaiPhatSinh_CheckExist(IN pID_can_bo INT, IN pID_loai_phat_sinh INT,
    IN pTu_ngay_bao_hiem DATETIME, IN pDen_ngay_bao_hiem DATETIME)
BEGIN
    -- An unset end date arrives as NULL (open period); a year-1 date is read the same way
    IF pDen_ngay_bao_hiem < '1753-01-01' THEN SET pDen_ngay_bao_hiem = NULL; END IF;
    SELECT * FROM hrBaoHiemQuanTrinh
    WHERE ID_can_bo = pID_can_bo AND ID_loai_phat_sinh = pID_loai_phat_sinh
      AND (pDen_ngay_bao_hiem IS NULL OR Tu_ngay_bao_hiem IS NULL OR Tu_ngay_bao_hiem <= pDen_ngay_bao_hiem)
      AND (Den_ngay_bao_hiem IS NULL OR pTu_ngay_bao_hiem IS NULL OR Den_ngay_bao_hiem >= pTu_ngay_bao_hiem);
END$$
DELIMITER ;

-- ===== BienCheHopDong_DAL: staffing / contract records (hrBienCheHopDong)
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Load;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Insert;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Update;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Update_HieuLuc;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Update_Theo_So_QuyetDinh_LoaiHopDong;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_Delete;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrBienCheHopDong_SoQD_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrBienCheHopDong_Load(IN pID_can_bo INT)
BEGIN
    SELECT b.*, l.Loai_hop_dong, l.Dai_han
    FROM hrBienCheHopDong b LEFT JOIN hrLoaiHopDong l ON l.ID_loai_hop_dong = b.ID_loai_hop_dong
    WHERE b.ID_can_bo = pID_can_bo ORDER BY b.Ngay_bat_dau_hop_dong;
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_Load_List()
BEGIN
    SELECT b.*, l.Loai_hop_dong, l.Dai_han, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrBienCheHopDong b
    JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiHopDong l ON l.ID_loai_hop_dong = b.ID_loai_hop_dong
    ORDER BY h.Ho_ten, b.Ngay_bat_dau_hop_dong;
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_Insert(IN pID_can_bo INT, IN pID_loai_hop_dong INT, IN pNgay_bat_dau_hop_dong DATETIME,
    IN pNgay_ket_thuc_hop_dong DATETIME, IN pThoi_han_hop_dong INT, IN pSo_quyet_dinh_hop_dong VARCHAR(100),
    IN pNgay_quyet_dinh_hop_dong DATETIME, IN pCo_quan_quyet_dinh_hop_dong VARCHAR(200), IN pHieu_luc_hop_dong BOOLEAN,
    IN pGhi_chu_hop_dong VARCHAR(500))
BEGIN
    INSERT INTO hrBienCheHopDong (ID_can_bo, ID_loai_hop_dong, Ngay_bat_dau_hop_dong, Ngay_ket_thuc_hop_dong, Thoi_han_hop_dong,
        So_quyet_dinh_hop_dong, Ngay_quyet_dinh_hop_dong, Co_quan_quyet_dinh_hop_dong, Hieu_luc_hop_dong, Ghi_chu_hop_dong)
    VALUES (pID_can_bo, pID_loai_hop_dong, pNgay_bat_dau_hop_dong, pNgay_ket_thuc_hop_dong, pThoi_han_hop_dong,
        pSo_quyet_dinh_hop_dong, pNgay_quyet_dinh_hop_dong, pCo_quan_quyet_dinh_hop_dong, pHieu_luc_hop_dong, pGhi_chu_hop_dong);
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_Update(IN pID_bien_che_hop_dong INT, IN pID_can_bo INT, IN pID_loai_hop_dong INT,
    IN pNgay_bat_dau_hop_dong DATETIME, IN pNgay_ket_thuc_hop_dong DATETIME, IN pThoi_han_hop_dong INT,
    IN pSo_quyet_dinh_hop_dong VARCHAR(100), IN pNgay_quyet_dinh_hop_dong DATETIME, IN pCo_quan_quyet_dinh_hop_dong VARCHAR(200),
    IN pHieu_luc_hop_dong BOOLEAN, IN pGhi_chu_hop_dong VARCHAR(500))
BEGIN
    UPDATE hrBienCheHopDong SET ID_can_bo = pID_can_bo, ID_loai_hop_dong = pID_loai_hop_dong, Ngay_bat_dau_hop_dong = pNgay_bat_dau_hop_dong,
        Ngay_ket_thuc_hop_dong = pNgay_ket_thuc_hop_dong, Thoi_han_hop_dong = pThoi_han_hop_dong, So_quyet_dinh_hop_dong = pSo_quyet_dinh_hop_dong,
        Ngay_quyet_dinh_hop_dong = pNgay_quyet_dinh_hop_dong, Co_quan_quyet_dinh_hop_dong = pCo_quan_quyet_dinh_hop_dong,
        Hieu_luc_hop_dong = pHieu_luc_hop_dong, Ghi_chu_hop_dong = pGhi_chu_hop_dong
    WHERE ID_bien_che_hop_dong = pID_bien_che_hop_dong;
END$$
-- Ends the effect of every contract of the staff member (before a new one takes effect)
CREATE PROCEDURE sp_hrBienCheHopDong_Update_HieuLuc(IN pID_can_bo INT)
BEGIN
    UPDATE hrBienCheHopDong SET Hieu_luc_hop_dong = 0 WHERE ID_can_bo = pID_can_bo AND Hieu_luc_hop_dong <> 0;
END$$
-- The contract of this staff member, decision number and contract type takes the values given
CREATE PROCEDURE sp_hrBienCheHopDong_Update_Theo_So_QuyetDinh_LoaiHopDong(IN pID_can_bo INT, IN pID_loai_hop_dong INT,
    IN pNgay_bat_dau_hop_dong DATETIME, IN pNgay_ket_thuc_hop_dong DATETIME, IN pThoi_han_hop_dong INT,
    IN pSo_quyet_dinh_hop_dong VARCHAR(100), IN pNgay_quyet_dinh_hop_dong DATETIME, IN pCo_quan_quyet_dinh_hop_dong VARCHAR(200),
    IN pHieu_luc_hop_dong BOOLEAN, IN pGhi_chu_hop_dong VARCHAR(500))
BEGIN
    UPDATE hrBienCheHopDong SET Ngay_bat_dau_hop_dong = pNgay_bat_dau_hop_dong, Ngay_ket_thuc_hop_dong = pNgay_ket_thuc_hop_dong,
        Thoi_han_hop_dong = pThoi_han_hop_dong, Ngay_quyet_dinh_hop_dong = pNgay_quyet_dinh_hop_dong,
        Co_quan_quyet_dinh_hop_dong = pCo_quan_quyet_dinh_hop_dong, Hieu_luc_hop_dong = pHieu_luc_hop_dong, Ghi_chu_hop_dong = pGhi_chu_hop_dong
    WHERE ID_can_bo = pID_can_bo AND So_quyet_dinh_hop_dong = pSo_quyet_dinh_hop_dong AND ID_loai_hop_dong = pID_loai_hop_dong;
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_Delete(IN pID_bien_che_hop_dong INT)
BEGIN
    DELETE FROM hrBienCheHopDong WHERE ID_bien_che_hop_dong = pID_bien_che_hop_dong;
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_CheckExist(IN pID_loai_hop_dong INT, IN pID_can_bo INT, IN pSo_quyet_dinh_hop_dong VARCHAR(100),
    IN pNgay_bat_dau_hop_dong DATETIME)
BEGIN
    SELECT * FROM hrBienCheHopDong
    WHERE ID_can_bo = pID_can_bo AND ID_loai_hop_dong = pID_loai_hop_dong AND So_quyet_dinh_hop_dong = pSo_quyet_dinh_hop_dong
      AND Ngay_bat_dau_hop_dong <=> pNgay_bat_dau_hop_dong;
END$$
CREATE PROCEDURE sp_hrBienCheHopDong_SoQD_CheckExist(IN pID_can_bo INT, IN pSo_quyet_dinh_hop_dong VARCHAR(100))
BEGIN
    SELECT * FROM hrBienCheHopDong WHERE ID_can_bo = pID_can_bo AND So_quyet_dinh_hop_dong = pSo_quyet_dinh_hop_dong;
END$$
DELIMITER ;

-- ===== BaoCaoThongKe_DAL: department reports over the staff records. Staff counted: those whose work
-- status (hrTrangThaiLamViec) is neither resigned (Thoi_viec) nor retired (Ve_huu). A "long" report gives one
-- row per department and value with its So_luong; the others give one row per department with a count per column.
DROP PROCEDURE IF EXISTS sp_hrBaoCao_DanhSach_TienLuong_CongChuc;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_DanhSach_PhuCap_CongChuc;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_li;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoDaoTaoBoiDuong_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_HocVi_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_LinhVuc_Load_list;
DROP PROCEDURE IF EXISTS BaoCao_PhongBan_SoLuong_HocHam_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_LLCT_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TinHoc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TiengDanToc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_HangVienChuc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoDangVien_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoDanToc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list;
DROP PROCEDURE IF EXISTS sp_hrBaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list;
DELIMITER $$
-- Staff list with the current salary and the sum of the current allowance coefficients
CREATE PROCEDURE sp_hrBaoCao_DanhSach_TienLuong_CongChuc()
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.Ngay_sinh, pb.ID_phong_ban, pb.Ten_phong_ban, n.Ma_ngach_luong, n.Ten_ngach_luong,
           l.Bac_luong, l.He_so_luong, l.Phan_tram_vuot_khung, l.Phan_tram_huong_luong, l.He_so_chenh_lech_luong, l.So_tien_luong,
           l.Ngay_huong_luong, l.Ngay_xet_luong_lan_sau,
           (SELECT SUM(p.He_so_phu_cap) FROM hrPhuCap p WHERE p.ID_can_bo = h.ID_can_bo) AS Tong_he_so_phu_cap
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrLuong l ON l.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = l.ID_ngach_luong
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    ORDER BY pb.Ma_phong_ban, h.Ho_ten;
END$$
-- Staff list with each current allowance
CREATE PROCEDURE sp_hrBaoCao_DanhSach_PhuCap_CongChuc()
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, pb.ID_phong_ban, pb.Ten_phong_ban, lp.Ma_phu_cap, lp.Ten_phu_cap,
           p.He_so_phu_cap, p.Phan_tram_huong_phu_cap, p.So_tien_phu_cap, p.Ngay_huong_phu_cap
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN hrPhuCap p ON p.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = p.ID_loai_phu_cap
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    ORDER BY pb.Ma_phong_ban, h.Ho_ten, lp.Ma_phu_cap;
END$$
-- Head count and quality per department. MariaDB names are at most 64 characters: this is
-- sp_hrBaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_list cut to 64 (UDB must cut longer names the same way).
CREATE PROCEDURE sp_hrBaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_li()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(h.ID_gioi_tinh = 1) AS So_nu,
           SUM(IFNULL(t.Dang_vien, 0) = 1) AS So_dang_vien,
           SUM(IFNULL(t.ID_hoc_ham, 0) > 0) AS So_co_hoc_ham,
           SUM(IFNULL(t.ID_hoc_vi, 0) > 0) AS So_co_hoc_vi,
           SUM(IFNULL(t.Trinh_do_ly_luan_chinh_tri, '') <> '') AS So_co_ly_luan_chinh_tri,
           SUM(IFNULL(t.Trinh_do_quan_ly_nha_nuoc, '') <> '') AS So_co_quan_ly_nha_nuoc,
           ROUND(AVG(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE())), 1) AS Tuoi_binh_quan
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department and course type (hrDaoTaoBoiDuong)
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoDaoTaoBoiDuong_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, lb.ID_loai_boi_duong, lb.Loai_boi_duong, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN hrDaoTaoBoiDuong b ON b.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrLoaiVanBang v ON v.ID_loai_van_bang = b.ID_loai_van_bang_boi_duong
    JOIN hrLoaiBoiDuong lb ON lb.ID_loai_boi_duong = IFNULL(b.ID_loai_boi_duong, v.ID_loai_boi_duong)
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, lb.ID_loai_boi_duong, lb.Loai_boi_duong
    ORDER BY pb.Ma_phong_ban, lb.Loai_boi_duong;
END$$
-- Political background per department
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(IFNULL(t.Dang_vien, 0) = 1) AS Dang_vien,
           SUM(IFNULL(t.Doan_vien, 0) = 1) AS Doan_vien,
           SUM(IFNULL(t.Tham_gia_quan_doi, 0) = 1) AS Tham_gia_quan_doi,
           SUM(IFNULL(t.Thuong_tat, 0) = 1) AS Thuong_tat,
           SUM(IFNULL(t.Gia_dinh_liet_si, 0) = 1) AS Gia_dinh_liet_si
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department and highest degree (hrDaoTaoChuyenMon, hrTrinhDoDaoTao)
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_HocVi_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, td.ID_trinh_do_dao_tao, td.Trinh_do_dao_tao AS Hoc_vi, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN hrTrinhDoDaoTao td ON td.ID_trinh_do_dao_tao = (
        SELECT d.ID_trinh_do_dao_tao FROM hrDaoTaoChuyenMon d JOIN hrTrinhDoDaoTao x ON x.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
        WHERE d.ID_can_bo = h.ID_can_bo ORDER BY x.Thu_tu_trinh_do_dao_tao DESC LIMIT 1)
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, td.ID_trinh_do_dao_tao, td.Trinh_do_dao_tao
    ORDER BY pb.Ma_phong_ban, MAX(td.Thu_tu_trinh_do_dao_tao) DESC;
END$$
-- Staff per department and field of work
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_LinhVuc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Linh_vuc_cong_tac AS Linh_vuc_cong_tac, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Linh_vuc_cong_tac IS NOT NULL AND t.Linh_vuc_cong_tac <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Linh_vuc_cong_tac
    ORDER BY pb.Ma_phong_ban, Linh_vuc_cong_tac;
END$$
-- Staff per department and academic title (ID_hoc_ham)
CREATE PROCEDURE BaoCao_PhongBan_SoLuong_HocHam_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.ID_hoc_ham, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND IFNULL(t.ID_hoc_ham, 0) > 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.ID_hoc_ham
    ORDER BY pb.Ma_phong_ban, t.ID_hoc_ham;
END$$
-- Staff per department and political theory level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_LLCT_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ly_luan_chinh_tri AS Trinh_do_ly_luan_chinh_tri, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_ly_luan_chinh_tri IS NOT NULL AND t.Trinh_do_ly_luan_chinh_tri <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ly_luan_chinh_tri
    ORDER BY pb.Ma_phong_ban, Trinh_do_ly_luan_chinh_tri;
END$$
-- Staff per department and computing level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TinHoc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_tin_hoc AS Trinh_do_tin_hoc, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_tin_hoc IS NOT NULL AND t.Trinh_do_tin_hoc <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_tin_hoc
    ORDER BY pb.Ma_phong_ban, Trinh_do_tin_hoc;
END$$
-- Staff per department and foreign-language level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu AS Trinh_do_ngoai_ngu, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_ngoai_ngu IS NOT NULL AND t.Trinh_do_ngoai_ngu <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu
    ORDER BY pb.Ma_phong_ban, Trinh_do_ngoai_ngu;
END$$
-- Staff per department and ethnic language spoken
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TiengDanToc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Tieng_dan_toc AS Tieng_dan_toc, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Tieng_dan_toc IS NOT NULL AND t.Tieng_dan_toc <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Tieng_dan_toc
    ORDER BY pb.Ma_phong_ban, Tieng_dan_toc;
END$$
-- Staff per department and civil-servant grade
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_HangVienChuc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Hang_vien_chuc AS Hang_vien_chuc, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Hang_vien_chuc IS NOT NULL AND t.Hang_vien_chuc <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Hang_vien_chuc
    ORDER BY pb.Ma_phong_ban, Hang_vien_chuc;
END$$
-- Party members per department
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoDangVien_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(IFNULL(t.Dang_vien, 0) = 1) AS Dang_vien,
           SUM(IFNULL(t.Dang_vien, 0) = 1 AND t.Ngay_vao_dang_chinh_thuc IS NOT NULL) AS Dang_vien_chinh_thuc,
           SUM(IFNULL(t.Dang_vien, 0) = 1 AND t.Ngay_vao_dang_chinh_thuc IS NULL) AS Dang_vien_du_bi,
           SUM(IFNULL(t.Dang_vien, 0) = 0) AS Khong_phai_dang_vien
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department and ethnic group
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoDanToc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, dt.Dan_toc AS Dan_toc, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN svDanToc dt ON dt.ID_dan_toc = h.ID_dan_toc
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND dt.Dan_toc IS NOT NULL AND dt.Dan_toc <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, dt.Dan_toc
    ORDER BY pb.Ma_phong_ban, Dan_toc;
END$$
-- Staff per department by age band
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE()) < 30) AS Duoi_30,
           SUM(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE()) BETWEEN 30 AND 39) AS Tu_30_den_39,
           SUM(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE()) BETWEEN 40 AND 49) AS Tu_40_den_49,
           SUM(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE()) BETWEEN 50 AND 59) AS Tu_50_den_59,
           SUM(TIMESTAMPDIFF(YEAR, h.Ngay_sinh, CURDATE()) >= 60) AS Tu_60_tro_len,
           SUM(h.Ngay_sinh IS NULL) AS Khong_ro_tuoi
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department by gender (svGioiTinh: 0 male, 1 female)
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(h.ID_gioi_tinh = 0) AS Nam,
           SUM(h.ID_gioi_tinh = 1) AS Nu
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department and current pay scale (hrLuong)
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, n.ID_ngach_luong, n.Ma_ngach_luong, n.Ten_ngach_luong, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN hrLuong l ON l.ID_can_bo = h.ID_can_bo
    JOIN hrNgachLuong n ON n.ID_ngach_luong = l.ID_ngach_luong
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, n.ID_ngach_luong, n.Ma_ngach_luong, n.Ten_ngach_luong
    ORDER BY pb.Ma_phong_ban, n.Ma_ngach_luong;
END$$
-- Staff per department and level in a language other than English
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu AS Trinh_do_ngoai_ngu, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_ngoai_ngu IS NOT NULL AND t.Trinh_do_ngoai_ngu <> ''
      AND t.Trinh_do_ngoai_ngu NOT LIKE '%Anh%' AND t.Trinh_do_ngoai_ngu NOT LIKE '%English%'
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu
    ORDER BY pb.Ma_phong_ban, Trinh_do_ngoai_ngu;
END$$
-- Staff per department and English level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu AS Trinh_do_ngoai_ngu, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_ngoai_ngu IS NOT NULL AND t.Trinh_do_ngoai_ngu <> ''
      AND (t.Trinh_do_ngoai_ngu LIKE '%Anh%' OR t.Trinh_do_ngoai_ngu LIKE '%English%')
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_ngoai_ngu
    ORDER BY pb.Ma_phong_ban, Trinh_do_ngoai_ngu;
END$$
-- Staff per department who speak an ethnic language
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(IFNULL(t.Tieng_dan_toc, '') <> '') AS Biet_tieng_dan_toc,
           SUM(IFNULL(t.Tieng_dan_toc, '') = '') AS Khong_biet_tieng_dan_toc
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department with a computing level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, COUNT(*) AS Tong_so,
           SUM(IFNULL(t.Trinh_do_tin_hoc, '') <> '') AS Co_trinh_do_tin_hoc,
           SUM(IFNULL(t.Trinh_do_tin_hoc, '') = '') AS Chua_co_trinh_do_tin_hoc
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban
    ORDER BY pb.Ma_phong_ban;
END$$
-- Staff per department and religion
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, tg.Ton_giao AS Ton_giao, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    JOIN hrTonGiao tg ON tg.ID_ton_giao = h.ID_ton_giao
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND tg.Ton_giao IS NOT NULL AND tg.Ton_giao <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, tg.Ton_giao
    ORDER BY pb.Ma_phong_ban, Ton_giao;
END$$
-- Staff per department and state-management level
CREATE PROCEDURE sp_hrBaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list()
BEGIN
    SELECT pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_quan_ly_nha_nuoc AS Trinh_do_quan_ly_nha_nuoc, COUNT(DISTINCT h.ID_can_bo) AS So_luong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    WHERE IFNULL(tt.Thoi_viec, 0) = 0 AND IFNULL(tt.Ve_huu, 0) = 0 AND t.Trinh_do_quan_ly_nha_nuoc IS NOT NULL AND t.Trinh_do_quan_ly_nha_nuoc <> ''
    GROUP BY pb.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban, t.Trinh_do_quan_ly_nha_nuoc
    ORDER BY pb.Ma_phong_ban, Trinh_do_quan_ly_nha_nuoc;
END$$
DELIMITER ;

-- ===== BoNhiemChucVu_DAL: appointments to positions (hrBoNhiemChucVu; Kiem_nhiem = 0 is the main post)
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Load;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_HienTai_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_NotIn_MienNhiem_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Chinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Insert;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Update;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Theo_SoQuyetDinh_Update;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_Delete;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_HieuLuc_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_HienTai_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Load(IN pID_bo_nhiem_chuc_vu INT)
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem, pb.Ten_phong_ban AS Ten_phong_ban_chuc_vu
    FROM hrBoNhiemChucVu b
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = b.ID_phong_ban_chuc_vu
    WHERE b.ID_bo_nhiem_chuc_vu = pID_bo_nhiem_chuc_vu;
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem, pb.Ten_phong_ban AS Ten_phong_ban_chuc_vu
    FROM hrBoNhiemChucVu b
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = b.ID_phong_ban_chuc_vu
    WHERE b.ID_can_bo = pID_can_bo ORDER BY b.Tu_ngay_bo_nhiem;
END$$
-- Appointments in effect today
CREATE PROCEDURE sp_hrBoNhiemChucVu_HienTai_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem, pb.Ten_phong_ban AS Ten_phong_ban_chuc_vu
    FROM hrBoNhiemChucVu b
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = b.ID_phong_ban_chuc_vu
    WHERE b.ID_can_bo = pID_can_bo AND b.Trang_thai_hieu_luc = 1
      AND (b.Tu_ngay_bo_nhiem IS NULL OR b.Tu_ngay_bo_nhiem <= NOW())
      AND (b.Den_ngay_bo_nhiem IS NULL OR b.Den_ngay_bo_nhiem >= CURDATE())
    ORDER BY b.Kiem_nhiem, b.Tu_ngay_bo_nhiem;
END$$
-- Appointments of the staff member that no dismissal (hrMienNhiemChucVu) has ended
CREATE PROCEDURE sp_hrBoNhiemChucVu_NotIn_MienNhiem_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem
    FROM hrBoNhiemChucVu b
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    WHERE b.ID_can_bo = pID_can_bo
      AND b.ID_bo_nhiem_chuc_vu NOT IN (SELECT m.ID_bo_nhiem_chuc_vu FROM hrMienNhiemChucVu m WHERE m.ID_bo_nhiem_chuc_vu IS NOT NULL)
    ORDER BY b.Tu_ngay_bo_nhiem;
END$$
-- Main (not concurrent) appointments of the staff member
CREATE PROCEDURE sp_hrBoNhiemChucVu_Chinh_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem
    FROM hrBoNhiemChucVu b
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    WHERE b.ID_can_bo = pID_can_bo AND IFNULL(b.Kiem_nhiem, 0) = 0
    ORDER BY b.Tu_ngay_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Load_List_All()
BEGIN
    SELECT b.*, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrBoNhiemChucVu b
    JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    ORDER BY h.Ho_ten, b.Tu_ngay_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Insert(IN pID_can_bo INT, IN pTu_ngay_bo_nhiem DATETIME, IN pDen_ngay_bo_nhiem DATETIME,
    IN pID_chuc_vu INT, IN pHe_so_phu_cap_chuc_vu DOUBLE, IN pID_hinh_thuc_bo_nhiem INT, IN pKiem_nhiem BOOLEAN,
    IN pSo_quyet_dinh_bo_nhiem VARCHAR(100), IN pNgay_quyet_dinh_bo_nhiem DATETIME, IN pNguoi_quyet_dinh_bo_nhiem VARCHAR(200),
    IN pCo_quan_quyet_dinh_bo_nhiem VARCHAR(200), IN pGhi_chu_chuc_vu VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pTrang_thai_hieu_luc BOOLEAN, IN pID_phong_ban_chuc_vu INT)
BEGIN
    INSERT INTO hrBoNhiemChucVu (ID_can_bo, Tu_ngay_bo_nhiem, Den_ngay_bo_nhiem, ID_chuc_vu, He_so_phu_cap_chuc_vu, ID_hinh_thuc_bo_nhiem,
        Kiem_nhiem, So_quyet_dinh_bo_nhiem, Ngay_quyet_dinh_bo_nhiem, Nguoi_quyet_dinh_bo_nhiem, Co_quan_quyet_dinh_bo_nhiem,
        Ghi_chu_chuc_vu, Trang_thai_hieu_luc, ID_phong_ban_chuc_vu, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_bo_nhiem, pDen_ngay_bo_nhiem, pID_chuc_vu, pHe_so_phu_cap_chuc_vu, pID_hinh_thuc_bo_nhiem,
        pKiem_nhiem, pSo_quyet_dinh_bo_nhiem, pNgay_quyet_dinh_bo_nhiem, pNguoi_quyet_dinh_bo_nhiem, pCo_quan_quyet_dinh_bo_nhiem,
        pGhi_chu_chuc_vu, pTrang_thai_hieu_luc, pID_phong_ban_chuc_vu, pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Update(IN pID_bo_nhiem_chuc_vu INT, IN pTu_ngay_bo_nhiem DATETIME, IN pDen_ngay_bo_nhiem DATETIME,
    IN pID_chuc_vu INT, IN pHe_so_phu_cap_chuc_vu DOUBLE, IN pID_hinh_thuc_bo_nhiem INT, IN pKiem_nhiem BOOLEAN,
    IN pSo_quyet_dinh_bo_nhiem VARCHAR(100), IN pNgay_quyet_dinh_bo_nhiem DATETIME, IN pNguoi_quyet_dinh_bo_nhiem VARCHAR(200),
    IN pCo_quan_quyet_dinh_bo_nhiem VARCHAR(200), IN pGhi_chu_chuc_vu VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pID_can_bo INT, IN pTrang_thai_hieu_luc BOOLEAN, IN pID_phong_ban_chuc_vu INT)
BEGIN
    UPDATE hrBoNhiemChucVu SET ID_can_bo = pID_can_bo, Tu_ngay_bo_nhiem = pTu_ngay_bo_nhiem, Den_ngay_bo_nhiem = pDen_ngay_bo_nhiem,
        ID_chuc_vu = pID_chuc_vu, He_so_phu_cap_chuc_vu = pHe_so_phu_cap_chuc_vu, ID_hinh_thuc_bo_nhiem = pID_hinh_thuc_bo_nhiem,
        Kiem_nhiem = pKiem_nhiem, So_quyet_dinh_bo_nhiem = pSo_quyet_dinh_bo_nhiem, Ngay_quyet_dinh_bo_nhiem = pNgay_quyet_dinh_bo_nhiem,
        Nguoi_quyet_dinh_bo_nhiem = pNguoi_quyet_dinh_bo_nhiem, Co_quan_quyet_dinh_bo_nhiem = pCo_quan_quyet_dinh_bo_nhiem,
        Ghi_chu_chuc_vu = pGhi_chu_chuc_vu, Trang_thai_hieu_luc = pTrang_thai_hieu_luc,
        ID_phong_ban_chuc_vu = pID_phong_ban_chuc_vu,
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_bo_nhiem_chuc_vu = pID_bo_nhiem_chuc_vu;
END$$
-- The appointment of this staff member under this decision number takes the values given
CREATE PROCEDURE sp_hrBoNhiemChucVu_Theo_SoQuyetDinh_Update(IN pTu_ngay_bo_nhiem DATETIME, IN pDen_ngay_bo_nhiem DATETIME,
    IN pID_chuc_vu INT, IN pHe_so_phu_cap_chuc_vu DOUBLE, IN pID_hinh_thuc_bo_nhiem INT, IN pKiem_nhiem BOOLEAN,
    IN pSo_quyet_dinh_bo_nhiem VARCHAR(100), IN pNgay_quyet_dinh_bo_nhiem DATETIME, IN pNguoi_quyet_dinh_bo_nhiem VARCHAR(200),
    IN pCo_quan_quyet_dinh_bo_nhiem VARCHAR(200), IN pGhi_chu_chuc_vu VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pID_can_bo INT, IN pTrang_thai_hieu_luc BOOLEAN)
BEGIN
    UPDATE hrBoNhiemChucVu SET Tu_ngay_bo_nhiem = pTu_ngay_bo_nhiem, Den_ngay_bo_nhiem = pDen_ngay_bo_nhiem,
        ID_chuc_vu = pID_chuc_vu, He_so_phu_cap_chuc_vu = pHe_so_phu_cap_chuc_vu, ID_hinh_thuc_bo_nhiem = pID_hinh_thuc_bo_nhiem,
        Kiem_nhiem = pKiem_nhiem, Ngay_quyet_dinh_bo_nhiem = pNgay_quyet_dinh_bo_nhiem,
        Nguoi_quyet_dinh_bo_nhiem = pNguoi_quyet_dinh_bo_nhiem, Co_quan_quyet_dinh_bo_nhiem = pCo_quan_quyet_dinh_bo_nhiem,
        Ghi_chu_chuc_vu = pGhi_chu_chuc_vu, Trang_thai_hieu_luc = pTrang_thai_hieu_luc, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND So_quyet_dinh_bo_nhiem = pSo_quyet_dinh_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_Delete(IN pID_bo_nhiem_chuc_vu INT)
BEGIN
    DELETE FROM hrBoNhiemChucVu WHERE ID_bo_nhiem_chuc_vu = pID_bo_nhiem_chuc_vu;
END$$
CREATE PROCEDURE sp_hrBoNhiemChucVu_CheckExist(IN pSo_quyet_dinh_bo_nhiem VARCHAR(100), IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrBoNhiemChucVu WHERE So_quyet_dinh_bo_nhiem = pSo_quyet_dinh_bo_nhiem AND ID_can_bo = pID_can_bo;
END$$
-- Another appointment of the staff member that is still in effect
CREATE PROCEDURE sp_hrBoNhiemChucVu_HieuLuc_CheckExist(IN pID_can_bo INT, IN pID_bo_nhiem_chuc_vu INT)
BEGIN
    SELECT * FROM hrBoNhiemChucVu
    WHERE ID_can_bo = pID_can_bo AND Trang_thai_hieu_luc = 1 AND ID_bo_nhiem_chuc_vu <> IFNULL(pID_bo_nhiem_chuc_vu, 0);
END$$
-- An appointment of the same kind (main/concurrent) in effect on Tu_ngay_bo_nhiem under another decision
CREATE PROCEDURE sp_hrBoNhiemChucVu_HienTai_CheckExist(IN pID_can_bo INT, IN pTu_ngay_bo_nhiem DATETIME,
    IN pSo_quyet_dinh_bo_nhiem VARCHAR(100), IN pKiem_nhiem BOOLEAN)
BEGIN
    SELECT * FROM hrBoNhiemChucVu
    WHERE ID_can_bo = pID_can_bo AND Trang_thai_hieu_luc = 1
      AND (pKiem_nhiem IS NULL OR IFNULL(Kiem_nhiem, 0) = pKiem_nhiem)
      AND (pSo_quyet_dinh_bo_nhiem IS NULL OR IFNULL(So_quyet_dinh_bo_nhiem, '') <> pSo_quyet_dinh_bo_nhiem)
      AND (pTu_ngay_bo_nhiem IS NULL OR ((Tu_ngay_bo_nhiem IS NULL OR Tu_ngay_bo_nhiem <= pTu_ngay_bo_nhiem)
           AND (Den_ngay_bo_nhiem IS NULL OR Den_ngay_bo_nhiem >= pTu_ngay_bo_nhiem)));
END$$
DELIMITER ;

-- ===== ChucDanh_DAL: job titles (hrChucDanh)
DROP PROCEDURE IF EXISTS sp_hrChucDanh_Load;
DROP PROCEDURE IF EXISTS sp_hrChucDanh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrChucDanh_Insert;
DROP PROCEDURE IF EXISTS sp_hrChucDanh_Update;
DROP PROCEDURE IF EXISTS sp_hrChucDanh_Delete;
DROP PROCEDURE IF EXISTS sp_hrChucDanh_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrChucDanh_Load(IN pID_chuc_danh INT)
BEGIN
    SELECT * FROM hrChucDanh WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_hrChucDanh_Load_List()
BEGIN
    SELECT * FROM hrChucDanh ORDER BY Ma_chuc_danh;
END$$
CREATE PROCEDURE sp_hrChucDanh_Insert(IN pMa_chuc_danh VARCHAR(50), IN pTen_chuc_danh VARCHAR(200), IN pHuong_phu_cap_tham_nien BOOLEAN,
    IN pPhu_cap_uu_dai_chuc_danh INT)
BEGIN
    INSERT INTO hrChucDanh (Ma_chuc_danh, Ten_chuc_danh, Huong_phu_cap_tham_nien, Phu_cap_uu_dai_chuc_danh)
    VALUES (pMa_chuc_danh, pTen_chuc_danh, pHuong_phu_cap_tham_nien, pPhu_cap_uu_dai_chuc_danh);
END$$
CREATE PROCEDURE sp_hrChucDanh_Update(IN pID_chuc_danh INT, IN pMa_chuc_danh VARCHAR(50), IN pTen_chuc_danh VARCHAR(200),
    IN pHuong_phu_cap_tham_nien BOOLEAN, IN pPhu_cap_uu_dai_chuc_danh INT)
BEGIN
    UPDATE hrChucDanh SET Ma_chuc_danh = pMa_chuc_danh, Ten_chuc_danh = pTen_chuc_danh, Huong_phu_cap_tham_nien = pHuong_phu_cap_tham_nien,
        Phu_cap_uu_dai_chuc_danh = pPhu_cap_uu_dai_chuc_danh
    WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_hrChucDanh_Delete(IN pID_chuc_danh INT)
BEGIN
    DELETE FROM hrChucDanh WHERE ID_chuc_danh = pID_chuc_danh;
END$$
CREATE PROCEDURE sp_hrChucDanh_CheckExist(IN pMa_chuc_danh VARCHAR(50))
BEGIN
    SELECT * FROM hrChucDanh WHERE Ma_chuc_danh = pMa_chuc_danh;
END$$
DELIMITER ;

-- ===== ChucVuDangDoan_DAL: party / union roles of a staff member (hrChucVuDangDoan)
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Load;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Insert;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Update;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_Delete;
DROP PROCEDURE IF EXISTS sp_hrChucVuDangDoan_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrChucVuDangDoan_Load(IN pID_chuc_vu_dang_doan INT)
BEGIN
    SELECT d.*, c.Ten_chuc_vu_dang FROM hrChucVuDangDoan d LEFT JOIN hrChucVuDang c ON c.ID_chuc_vu_dang = d.ID_chuc_vu_dang
    WHERE d.ID_chuc_vu_dang_doan = pID_chuc_vu_dang_doan;
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT d.*, c.Ten_chuc_vu_dang FROM hrChucVuDangDoan d LEFT JOIN hrChucVuDang c ON c.ID_chuc_vu_dang = d.ID_chuc_vu_dang
    WHERE d.ID_can_bo = pID_can_bo ORDER BY d.Tu_ngay_dang_doan;
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_Load_List_All()
BEGIN
    SELECT d.*, c.Ten_chuc_vu_dang, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrChucVuDangDoan d
    JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucVuDang c ON c.ID_chuc_vu_dang = d.ID_chuc_vu_dang
    ORDER BY h.Ho_ten, d.Tu_ngay_dang_doan;
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_Insert(IN pID_can_bo INT, IN pTu_ngay_dang_doan DATETIME, IN pDen_ngay_dang_doan DATETIME,
    IN pLoai_dam_nhiem_dang_doan BOOLEAN, IN pCo_quan_don_vi_dang_doan VARCHAR(200), IN pID_chuc_vu_dang INT,
    IN pGhi_chu_dang_doan VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrChucVuDangDoan (ID_can_bo, Tu_ngay_dang_doan, Den_ngay_dang_doan, Loai_dam_nhiem_dang_doan, Co_quan_don_vi_dang_doan,
        ID_chuc_vu_dang, Ghi_chu_dang_doan, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_dang_doan, pDen_ngay_dang_doan, pLoai_dam_nhiem_dang_doan, pCo_quan_don_vi_dang_doan,
        pID_chuc_vu_dang, pGhi_chu_dang_doan, pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_Update(IN pID_chuc_vu_dang_doan INT, IN pID_can_bo INT, IN pTu_ngay_dang_doan DATETIME,
    IN pDen_ngay_dang_doan DATETIME, IN pLoai_dam_nhiem_dang_doan BOOLEAN, IN pCo_quan_don_vi_dang_doan VARCHAR(200),
    IN pID_chuc_vu_dang INT, IN pGhi_chu_dang_doan VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrChucVuDangDoan SET ID_can_bo = pID_can_bo, Tu_ngay_dang_doan = pTu_ngay_dang_doan, Den_ngay_dang_doan = pDen_ngay_dang_doan,
        Loai_dam_nhiem_dang_doan = pLoai_dam_nhiem_dang_doan, Co_quan_don_vi_dang_doan = pCo_quan_don_vi_dang_doan,
        ID_chuc_vu_dang = pID_chuc_vu_dang, Ghi_chu_dang_doan = pGhi_chu_dang_doan, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_chuc_vu_dang_doan = pID_chuc_vu_dang_doan;
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_Delete(IN pID_chuc_vu_dang_doan INT)
BEGIN
    DELETE FROM hrChucVuDangDoan WHERE ID_chuc_vu_dang_doan = pID_chuc_vu_dang_doan;
END$$
CREATE PROCEDURE sp_hrChucVuDangDoan_CheckExist(IN pID_chuc_vu_dang_doan INT)
BEGIN
    SELECT * FROM hrChucVuDangDoan WHERE ID_chuc_vu_dang_doan = pID_chuc_vu_dang_doan;
END$$
DELIMITER ;

-- ===== ChucVuDang_DAL: party positions (hrChucVuDang)
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_Load;
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_Insert;
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_Update;
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_Delete;
DROP PROCEDURE IF EXISTS sp_hrChucVuDang_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrChucVuDang_Load(IN pID_chuc_vu_dang INT)
BEGIN
    SELECT * FROM hrChucVuDang WHERE ID_chuc_vu_dang = pID_chuc_vu_dang;
END$$
CREATE PROCEDURE sp_hrChucVuDang_Load_List()
BEGIN
    SELECT * FROM hrChucVuDang ORDER BY Ten_chuc_vu_dang;
END$$
CREATE PROCEDURE sp_hrChucVuDang_Insert(IN pTen_chuc_vu_dang VARCHAR(200))
BEGIN
    INSERT INTO hrChucVuDang (Ten_chuc_vu_dang) VALUES (pTen_chuc_vu_dang);
END$$
CREATE PROCEDURE sp_hrChucVuDang_Update(IN pID_chuc_vu_dang INT, IN pTen_chuc_vu_dang VARCHAR(200))
BEGIN
    UPDATE hrChucVuDang SET Ten_chuc_vu_dang = pTen_chuc_vu_dang WHERE ID_chuc_vu_dang = pID_chuc_vu_dang;
END$$
CREATE PROCEDURE sp_hrChucVuDang_Delete(IN pID_chuc_vu_dang INT)
BEGIN
    DELETE FROM hrChucVuDang WHERE ID_chuc_vu_dang = pID_chuc_vu_dang;
END$$
CREATE PROCEDURE sp_hrChucVuDang_CheckExist(IN pTen_chuc_vu_dang VARCHAR(200))
BEGIN
    SELECT * FROM hrChucVuDang WHERE Ten_chuc_vu_dang = pTen_chuc_vu_dang;
END$$
DELIMITER ;

-- ===== CongTacNuocNgoai_DAL: trips abroad (hrCongTacNuocNgoai)
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Load;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Load_List;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Insert;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Update;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Update_Import;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_Delete;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrCongTacNuocNgoai_CheckExist_Tu_ngay;
DELIMITER $$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Load(IN pID_cong_tac_NN INT)
BEGIN
    SELECT c.*, q.Ten_quoc_gia FROM hrCongTacNuocNgoai c LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = c.ID_quoc_gia_cong_tac_NN
    WHERE c.ID_cong_tac_NN = pID_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT c.*, q.Ten_quoc_gia FROM hrCongTacNuocNgoai c LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = c.ID_quoc_gia_cong_tac_NN
    WHERE c.ID_can_bo = pID_can_bo ORDER BY c.Tu_ngay_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Load_List_All()
BEGIN
    SELECT c.*, q.Ten_quoc_gia, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrCongTacNuocNgoai c
    JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = c.ID_quoc_gia_cong_tac_NN
    ORDER BY h.Ho_ten, c.Tu_ngay_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Insert(IN pID_can_bo INT, IN pTu_ngay_cong_tac_NN DATETIME, IN pDen_ngay_cong_tac_NN DATETIME,
    IN pID_quoc_gia_cong_tac_NN INT, IN pLy_do_cong_tac_NN VARCHAR(500), IN pCo_quan_quyet_dinh_cong_tac_NN VARCHAR(200),
    IN pNguon_kinh_phi_cong_tac_NN VARCHAR(200), IN pGhi_chu_cong_tac_NN VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrCongTacNuocNgoai (ID_can_bo, Tu_ngay_cong_tac_NN, Den_ngay_cong_tac_NN, ID_quoc_gia_cong_tac_NN, Ly_do_cong_tac_NN,
        Co_quan_quyet_dinh_cong_tac_NN, Nguon_kinh_phi_cong_tac_NN, Ghi_chu_cong_tac_NN, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_cong_tac_NN, pDen_ngay_cong_tac_NN, pID_quoc_gia_cong_tac_NN, pLy_do_cong_tac_NN,
        pCo_quan_quyet_dinh_cong_tac_NN, pNguon_kinh_phi_cong_tac_NN, pGhi_chu_cong_tac_NN, pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Update(IN pID_cong_tac_NN INT, IN pID_can_bo INT, IN pTu_ngay_cong_tac_NN DATETIME,
    IN pDen_ngay_cong_tac_NN DATETIME, IN pID_quoc_gia_cong_tac_NN INT, IN pLy_do_cong_tac_NN VARCHAR(500),
    IN pCo_quan_quyet_dinh_cong_tac_NN VARCHAR(200), IN pNguon_kinh_phi_cong_tac_NN VARCHAR(200), IN pGhi_chu_cong_tac_NN VARCHAR(500),
    IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrCongTacNuocNgoai SET ID_can_bo = pID_can_bo, Tu_ngay_cong_tac_NN = pTu_ngay_cong_tac_NN, Den_ngay_cong_tac_NN = pDen_ngay_cong_tac_NN,
        ID_quoc_gia_cong_tac_NN = pID_quoc_gia_cong_tac_NN, Ly_do_cong_tac_NN = pLy_do_cong_tac_NN,
        Co_quan_quyet_dinh_cong_tac_NN = pCo_quan_quyet_dinh_cong_tac_NN, Nguon_kinh_phi_cong_tac_NN = pNguon_kinh_phi_cong_tac_NN,
        Ghi_chu_cong_tac_NN = pGhi_chu_cong_tac_NN, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_cong_tac_NN = pID_cong_tac_NN;
END$$
-- Import: the trip with this ID, else this staff member's trip starting on that day, is updated; else it is added
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Update_Import(IN pID_cong_tac_NN INT, IN pID_can_bo INT, IN pTu_ngay_cong_tac_NN DATETIME,
    IN pDen_ngay_cong_tac_NN DATETIME, IN pID_quoc_gia_cong_tac_NN INT, IN pLy_do_cong_tac_NN VARCHAR(500),
    IN pCo_quan_quyet_dinh_cong_tac_NN VARCHAR(200), IN pNguon_kinh_phi_cong_tac_NN VARCHAR(200), IN pGhi_chu_cong_tac_NN VARCHAR(500),
    IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    DECLARE vID INT DEFAULT NULL;
    SET vID = (SELECT ID_cong_tac_NN FROM hrCongTacNuocNgoai WHERE ID_cong_tac_NN = pID_cong_tac_NN);
    IF vID IS NULL THEN
        SET vID = (SELECT MIN(ID_cong_tac_NN) FROM hrCongTacNuocNgoai WHERE ID_can_bo = pID_can_bo AND Tu_ngay_cong_tac_NN <=> pTu_ngay_cong_tac_NN);
    END IF;
    IF vID IS NULL THEN
        CALL sp_hrCongTacNuocNgoai_Insert(pID_can_bo, pTu_ngay_cong_tac_NN, pDen_ngay_cong_tac_NN, pID_quoc_gia_cong_tac_NN, pLy_do_cong_tac_NN,
            pCo_quan_quyet_dinh_cong_tac_NN, pNguon_kinh_phi_cong_tac_NN, pGhi_chu_cong_tac_NN, pCreateUserName, pModifyUserName);
    ELSE
        CALL sp_hrCongTacNuocNgoai_Update(vID, pID_can_bo, pTu_ngay_cong_tac_NN, pDen_ngay_cong_tac_NN, pID_quoc_gia_cong_tac_NN, pLy_do_cong_tac_NN,
            pCo_quan_quyet_dinh_cong_tac_NN, pNguon_kinh_phi_cong_tac_NN, pGhi_chu_cong_tac_NN, pCreateUserName, pModifyUserName);
    END IF;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_Delete(IN pID_cong_tac_NN INT)
BEGIN
    DELETE FROM hrCongTacNuocNgoai WHERE ID_cong_tac_NN = pID_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_CheckExist(IN pID_cong_tac_NN INT)
BEGIN
    SELECT * FROM hrCongTacNuocNgoai WHERE ID_cong_tac_NN = pID_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrCongTacNuocNgoai_CheckExist_Tu_ngay(IN pID_can_bo INT, IN pTu_ngay_cong_tac_NN DATETIME)
BEGIN
    SELECT * FROM hrCongTacNuocNgoai WHERE ID_can_bo = pID_can_bo AND DATE(Tu_ngay_cong_tac_NN) = DATE(pTu_ngay_cong_tac_NN);
END$$
DELIMITER ;

-- ===== CongTacSauDaiHoc_DAL: postgraduate supervision (hrCongTacSauDaiHoc)
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Load;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Insert;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Update;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_Delete;
DROP PROCEDURE IF EXISTS sp_hrCongTacSauDaiHoc_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Load(IN pID_cong_tac_SDH INT)
BEGIN
    SELECT * FROM hrCongTacSauDaiHoc WHERE ID_cong_tac_SDH = pID_cong_tac_SDH;
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrCongTacSauDaiHoc WHERE ID_can_bo = pID_can_bo ORDER BY Tu_ngay_cong_tac_SDH;
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Load_List_All()
BEGIN
    SELECT c.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrCongTacSauDaiHoc c
    JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten, c.Tu_ngay_cong_tac_SDH;
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Insert(IN pID_can_bo INT, IN pTu_ngay_cong_tac_SDH DATETIME, IN pDen_ngay_cong_tac_SDH DATETIME,
    IN pTen_hoc_vien VARCHAR(200), IN pBac_dao_tao_hoc_vien VARCHAR(100), IN pTen_de_tai_hoc_vien VARCHAR(500),
    IN pChuyen_nganh_hoc_vien VARCHAR(200), IN pChuc_danh_huong_dan VARCHAR(200), IN pCo_so_dao_tao_SDH VARCHAR(200),
    IN pNgay_bao_ve_hoc_vien DATETIME, IN pGhi_chu_cong_tac_SDH VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrCongTacSauDaiHoc (ID_can_bo, Tu_ngay_cong_tac_SDH, Den_ngay_cong_tac_SDH, Ten_hoc_vien, Bac_dao_tao_hoc_vien,
        Ten_de_tai_hoc_vien, Chuyen_nganh_hoc_vien, Chuc_danh_huong_dan, Co_so_dao_tao_SDH, Ngay_bao_ve_hoc_vien, Ghi_chu_cong_tac_SDH,
        CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_cong_tac_SDH, pDen_ngay_cong_tac_SDH, pTen_hoc_vien, pBac_dao_tao_hoc_vien,
        pTen_de_tai_hoc_vien, pChuyen_nganh_hoc_vien, pChuc_danh_huong_dan, pCo_so_dao_tao_SDH, pNgay_bao_ve_hoc_vien, pGhi_chu_cong_tac_SDH,
        pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Update(IN pID_cong_tac_SDH INT, IN pID_can_bo INT, IN pTu_ngay_cong_tac_SDH DATETIME,
    IN pDen_ngay_cong_tac_SDH DATETIME, IN pTen_hoc_vien VARCHAR(200), IN pBac_dao_tao_hoc_vien VARCHAR(100),
    IN pTen_de_tai_hoc_vien VARCHAR(500), IN pChuyen_nganh_hoc_vien VARCHAR(200), IN pChuc_danh_huong_dan VARCHAR(200),
    IN pCo_so_dao_tao_SDH VARCHAR(200), IN pNgay_bao_ve_hoc_vien DATETIME, IN pGhi_chu_cong_tac_SDH VARCHAR(500),
    IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrCongTacSauDaiHoc SET ID_can_bo = pID_can_bo, Tu_ngay_cong_tac_SDH = pTu_ngay_cong_tac_SDH, Den_ngay_cong_tac_SDH = pDen_ngay_cong_tac_SDH,
        Ten_hoc_vien = pTen_hoc_vien, Bac_dao_tao_hoc_vien = pBac_dao_tao_hoc_vien, Ten_de_tai_hoc_vien = pTen_de_tai_hoc_vien,
        Chuyen_nganh_hoc_vien = pChuyen_nganh_hoc_vien, Chuc_danh_huong_dan = pChuc_danh_huong_dan, Co_so_dao_tao_SDH = pCo_so_dao_tao_SDH,
        Ngay_bao_ve_hoc_vien = pNgay_bao_ve_hoc_vien, Ghi_chu_cong_tac_SDH = pGhi_chu_cong_tac_SDH, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_cong_tac_SDH = pID_cong_tac_SDH;
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_Delete(IN pID_cong_tac_SDH INT)
BEGIN
    DELETE FROM hrCongTacSauDaiHoc WHERE ID_cong_tac_SDH = pID_cong_tac_SDH;
END$$
CREATE PROCEDURE sp_hrCongTacSauDaiHoc_CheckExist(IN pID_cong_tac_SDH INT)
BEGIN
    SELECT * FROM hrCongTacSauDaiHoc WHERE ID_cong_tac_SDH = pID_cong_tac_SDH;
END$$
DELIMITER ;

-- ===== CongTacTrongNuoc_DAL: work history at home (hrCongTacTrongNuoc)
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Load;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Load_List;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Insert;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Update;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Update_Import;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_Delete;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrCongTacTrongNuoc_CheckExist_Tu_ngay;
DELIMITER $$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Load(IN pID_cong_tac INT)
BEGIN
    SELECT * FROM hrCongTacTrongNuoc WHERE ID_cong_tac = pID_cong_tac;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrCongTacTrongNuoc WHERE ID_can_bo = pID_can_bo ORDER BY Tu_ngay_cong_tac;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Load_List_All()
BEGIN
    SELECT c.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrCongTacTrongNuoc c
    JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten, c.Tu_ngay_cong_tac;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Insert(IN pID_can_bo INT, IN pTu_ngay_cong_tac DATETIME, IN pDen_ngay_cong_tac DATETIME,
    IN pDon_vi_cong_tac VARCHAR(200), IN pChuc_danh_cong_tac VARCHAR(200), IN pChuc_vu_cong_tac VARCHAR(200),
    IN pNoi_dung_cong_tac VARCHAR(500), IN pGhi_chu_cong_tac VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrCongTacTrongNuoc (ID_can_bo, Tu_ngay_cong_tac, Den_ngay_cong_tac, Don_vi_cong_tac, Chuc_danh_cong_tac, Chuc_vu_cong_tac,
        Noi_dung_cong_tac, Ghi_chu_cong_tac, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_cong_tac, pDen_ngay_cong_tac, pDon_vi_cong_tac, pChuc_danh_cong_tac, pChuc_vu_cong_tac,
        pNoi_dung_cong_tac, pGhi_chu_cong_tac, pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Update(IN pID_cong_tac INT, IN pID_can_bo INT, IN pTu_ngay_cong_tac DATETIME,
    IN pDen_ngay_cong_tac DATETIME, IN pDon_vi_cong_tac VARCHAR(200), IN pChuc_danh_cong_tac VARCHAR(200), IN pChuc_vu_cong_tac VARCHAR(200),
    IN pNoi_dung_cong_tac VARCHAR(500), IN pGhi_chu_cong_tac VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrCongTacTrongNuoc SET ID_can_bo = pID_can_bo, Tu_ngay_cong_tac = pTu_ngay_cong_tac, Den_ngay_cong_tac = pDen_ngay_cong_tac,
        Don_vi_cong_tac = pDon_vi_cong_tac, Chuc_danh_cong_tac = pChuc_danh_cong_tac, Chuc_vu_cong_tac = pChuc_vu_cong_tac,
        Noi_dung_cong_tac = pNoi_dung_cong_tac, Ghi_chu_cong_tac = pGhi_chu_cong_tac, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_cong_tac = pID_cong_tac;
END$$
-- Import: the record with this ID, else this staff member's record starting on that day, is updated; else it is added
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Update_Import(IN pID_cong_tac INT, IN pID_can_bo INT, IN pTu_ngay_cong_tac DATETIME,
    IN pDen_ngay_cong_tac DATETIME, IN pDon_vi_cong_tac VARCHAR(200), IN pChuc_danh_cong_tac VARCHAR(200), IN pChuc_vu_cong_tac VARCHAR(200),
    IN pNoi_dung_cong_tac VARCHAR(500), IN pGhi_chu_cong_tac VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    DECLARE vID INT DEFAULT NULL;
    SET vID = (SELECT ID_cong_tac FROM hrCongTacTrongNuoc WHERE ID_cong_tac = pID_cong_tac);
    IF vID IS NULL THEN
        SET vID = (SELECT MIN(ID_cong_tac) FROM hrCongTacTrongNuoc WHERE ID_can_bo = pID_can_bo AND Tu_ngay_cong_tac <=> pTu_ngay_cong_tac);
    END IF;
    IF vID IS NULL THEN
        CALL sp_hrCongTacTrongNuoc_Insert(pID_can_bo, pTu_ngay_cong_tac, pDen_ngay_cong_tac, pDon_vi_cong_tac, pChuc_danh_cong_tac,
            pChuc_vu_cong_tac, pNoi_dung_cong_tac, pGhi_chu_cong_tac, pCreateUserName, pModifyUserName);
    ELSE
        CALL sp_hrCongTacTrongNuoc_Update(vID, pID_can_bo, pTu_ngay_cong_tac, pDen_ngay_cong_tac, pDon_vi_cong_tac, pChuc_danh_cong_tac,
            pChuc_vu_cong_tac, pNoi_dung_cong_tac, pGhi_chu_cong_tac, pCreateUserName, pModifyUserName);
    END IF;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_Delete(IN pID_cong_tac INT)
BEGIN
    DELETE FROM hrCongTacTrongNuoc WHERE ID_cong_tac = pID_cong_tac;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_CheckExist(IN pID_cong_tac INT)
BEGIN
    SELECT * FROM hrCongTacTrongNuoc WHERE ID_cong_tac = pID_cong_tac;
END$$
CREATE PROCEDURE sp_hrCongTacTrongNuoc_CheckExist_Tu_ngay(IN pID_can_bo INT, IN pTu_ngay_cong_tac DATETIME)
BEGIN
    SELECT * FROM hrCongTacTrongNuoc WHERE ID_can_bo = pID_can_bo AND DATE(Tu_ngay_cong_tac) = DATE(pTu_ngay_cong_tac);
END$$
DELIMITER ;

-- ===== CongTrinhKhoaHoc_DAL: published works (hrCongTrinhKhoaHoc)
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Load;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Insert;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Update;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_Delete;
DROP PROCEDURE IF EXISTS sp_hrCongTrinhKhoaHoc_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Load(IN pID_can_bo INT, IN pID_cong_trinh_khoa_hoc INT)
BEGIN
    SELECT * FROM hrCongTrinhKhoaHoc WHERE ID_can_bo = pID_can_bo AND ID_cong_trinh_khoa_hoc = pID_cong_trinh_khoa_hoc;
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrCongTrinhKhoaHoc WHERE ID_can_bo = pID_can_bo ORDER BY Ngay_cong_bo, ID_cong_trinh_khoa_hoc;
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Load_List_All()
BEGIN
    SELECT c.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrCongTrinhKhoaHoc c
    JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten, c.Ngay_cong_bo;
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Insert(IN pTen_cong_trinh_khoa_hoc VARCHAR(500), IN pNoi_cong_bo VARCHAR(200), IN pNgay_cong_bo DATETIME,
    IN pNam_thuc_hien VARCHAR(20), IN pCan_bo_tham_gia VARCHAR(500), IN pGhi_chu VARCHAR(500), IN pID_can_bo INT)
BEGIN
    INSERT INTO hrCongTrinhKhoaHoc (ID_can_bo, Ten_cong_trinh_khoa_hoc, Noi_cong_bo, Ngay_cong_bo, Nam_thuc_hien, Can_bo_tham_gia, Ghi_chu_ct_khoa_hoc)
    VALUES (pID_can_bo, pTen_cong_trinh_khoa_hoc, pNoi_cong_bo, pNgay_cong_bo, pNam_thuc_hien, pCan_bo_tham_gia, pGhi_chu);
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Update(IN pID_cong_trinh_khoa_hoc INT, IN pTen_cong_trinh_khoa_hoc VARCHAR(500), IN pNoi_cong_bo VARCHAR(200),
    IN pNgay_cong_bo DATETIME, IN pNam_thuc_hien VARCHAR(20), IN pCan_bo_tham_gia VARCHAR(500), IN pGhi_chu VARCHAR(500), IN pID_can_bo INT)
BEGIN
    UPDATE hrCongTrinhKhoaHoc SET ID_can_bo = pID_can_bo, Ten_cong_trinh_khoa_hoc = pTen_cong_trinh_khoa_hoc, Noi_cong_bo = pNoi_cong_bo,
        Ngay_cong_bo = pNgay_cong_bo, Nam_thuc_hien = pNam_thuc_hien, Can_bo_tham_gia = pCan_bo_tham_gia, Ghi_chu_ct_khoa_hoc = pGhi_chu
    WHERE ID_cong_trinh_khoa_hoc = pID_cong_trinh_khoa_hoc;
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_Delete(IN pID_cong_trinh_khoa_hoc INT)
BEGIN
    DELETE FROM hrCongTrinhKhoaHoc WHERE ID_cong_trinh_khoa_hoc = pID_cong_trinh_khoa_hoc;
END$$
CREATE PROCEDURE sp_hrCongTrinhKhoaHoc_CheckExist(IN pID_can_bo INT, IN pID_cong_trinh_khoa_hoc INT)
BEGIN
    SELECT * FROM hrCongTrinhKhoaHoc WHERE ID_can_bo = pID_can_bo AND ID_cong_trinh_khoa_hoc = pID_cong_trinh_khoa_hoc;
END$$
DELIMITER ;

-- ===== PhongBan_DAL (DAL.PhongBan.vb): departments of a unit (hrPhongBan, hrDonVi)
DROP PROCEDURE IF EXISTS sp_hrDonViPhongBan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Load_List_ID_dv;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Load;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Insert;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Update;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhongBan_CheckExist_MaPhongBan;
DELIMITER $$
-- Units and their departments in one list (a unit row has ID_phong_ban NULL), for a tree
CREATE PROCEDURE sp_hrDonViPhongBan_Load_List()
BEGIN
    SELECT d.ID_don_vi, NULL AS ID_phong_ban, NULL AS ID_phong_ban_cha, d.Ma_don_vi AS Ma, d.Ten_don_vi AS Ten,
           d.Ma_don_vi, d.Ten_don_vi, NULL AS Ma_phong_ban, NULL AS Ten_phong_ban, 0 AS Loai
    FROM hrDonVi d
    UNION ALL
    SELECT p.ID_don_vi, p.ID_phong_ban, p.ID_phong_ban_cha, p.Ma_phong_ban, p.Ten_phong_ban,
           d.Ma_don_vi, d.Ten_don_vi, p.Ma_phong_ban, p.Ten_phong_ban, 1
    FROM hrPhongBan p LEFT JOIN hrDonVi d ON d.ID_don_vi = p.ID_don_vi
    ORDER BY ID_don_vi, Loai, Ma;
END$$
CREATE PROCEDURE sp_hrPhongBan_Load_List_ID_dv(IN pID_don_vi INT)
BEGIN
    SELECT p.*, d.Ten_don_vi, c.Ten_phong_ban AS Ten_phong_ban_cha
    FROM hrPhongBan p LEFT JOIN hrDonVi d ON d.ID_don_vi = p.ID_don_vi LEFT JOIN hrPhongBan c ON c.ID_phong_ban = p.ID_phong_ban_cha
    WHERE p.ID_don_vi = pID_don_vi ORDER BY p.Ma_phong_ban;
END$$
CREATE PROCEDURE sp_hrPhongBan_Load_List(IN pID_don_vi INT, IN pID_phong_ban_access_list VARCHAR(4000))
BEGIN
    SELECT p.*, d.Ten_don_vi, c.Ten_phong_ban AS Ten_phong_ban_cha
    FROM hrPhongBan p LEFT JOIN hrDonVi d ON d.ID_don_vi = p.ID_don_vi LEFT JOIN hrPhongBan c ON c.ID_phong_ban = p.ID_phong_ban_cha
    WHERE (pID_don_vi IS NULL OR pID_don_vi = 0 OR p.ID_don_vi = pID_don_vi)
      AND (pID_phong_ban_access_list IS NULL OR pID_phong_ban_access_list = ''
           OR FIND_IN_SET(p.ID_phong_ban, REPLACE(pID_phong_ban_access_list, ' ', '')) > 0)
    ORDER BY p.Ma_phong_ban;
END$$
CREATE PROCEDURE sp_hrPhongBan_Load(IN pID_phong_ban_access_list VARCHAR(4000))
BEGIN
    SELECT p.*, d.Ten_don_vi, c.Ten_phong_ban AS Ten_phong_ban_cha
    FROM hrPhongBan p LEFT JOIN hrDonVi d ON d.ID_don_vi = p.ID_don_vi LEFT JOIN hrPhongBan c ON c.ID_phong_ban = p.ID_phong_ban_cha
    WHERE pID_phong_ban_access_list IS NULL OR pID_phong_ban_access_list = ''
       OR FIND_IN_SET(p.ID_phong_ban, REPLACE(pID_phong_ban_access_list, ' ', '')) > 0
    ORDER BY p.Ma_phong_ban;
END$$
CREATE PROCEDURE sp_hrPhongBan_Insert(IN pID_phong_ban_cha INT, IN pID_don_vi INT, IN pMa_phong_ban VARCHAR(50), IN pTen_phong_ban VARCHAR(200),
    IN pTen_phong_ban_viet_tat VARCHAR(100), IN pSo_dien_thoai_phong_ban VARCHAR(50), IN pFax_phong_ban VARCHAR(50),
    IN pEmail_phong_ban VARCHAR(200), IN pGhi_chu_phong_ban VARCHAR(500), IN pHien_thi BOOLEAN)
BEGIN
    INSERT INTO hrPhongBan (ID_phong_ban_cha, ID_don_vi, Ma_phong_ban, Ten_phong_ban, Ten_phong_ban_viet_tat, So_dien_thoai_phong_ban,
        Fax_phong_ban, Email_phong_ban, Ghi_chu_phong_ban, Hien_thi)
    VALUES (pID_phong_ban_cha, pID_don_vi, pMa_phong_ban, pTen_phong_ban, pTen_phong_ban_viet_tat, pSo_dien_thoai_phong_ban,
        pFax_phong_ban, pEmail_phong_ban, pGhi_chu_phong_ban, pHien_thi);
END$$
CREATE PROCEDURE sp_hrPhongBan_Update(IN pID_phong_ban INT, IN pID_phong_ban_cha INT, IN pID_don_vi INT, IN pMa_phong_ban VARCHAR(50),
    IN pTen_phong_ban VARCHAR(200), IN pTen_phong_ban_viet_tat VARCHAR(100), IN pSo_dien_thoai_phong_ban VARCHAR(50),
    IN pFax_phong_ban VARCHAR(50), IN pEmail_phong_ban VARCHAR(200), IN pGhi_chu_phong_ban VARCHAR(500), IN pHien_thi BOOLEAN)
BEGIN
    UPDATE hrPhongBan SET ID_phong_ban_cha = pID_phong_ban_cha, ID_don_vi = pID_don_vi, Ma_phong_ban = pMa_phong_ban, Ten_phong_ban = pTen_phong_ban,
        Ten_phong_ban_viet_tat = pTen_phong_ban_viet_tat, So_dien_thoai_phong_ban = pSo_dien_thoai_phong_ban, Fax_phong_ban = pFax_phong_ban,
        Email_phong_ban = pEmail_phong_ban, Ghi_chu_phong_ban = pGhi_chu_phong_ban, Hien_thi = pHien_thi
    WHERE ID_phong_ban = pID_phong_ban;
END$$
CREATE PROCEDURE sp_hrPhongBan_Delete(IN pID_phong_ban INT)
BEGIN
    DELETE FROM hrPhongBan WHERE ID_phong_ban = pID_phong_ban;
END$$
-- Another department with this code (the one being edited, ID_phong_ban, is left out)
CREATE PROCEDURE sp_hrPhongBan_CheckExist_MaPhongBan(IN pMa_phong_ban VARCHAR(50), IN pID_phong_ban INT)
BEGIN
    SELECT * FROM hrPhongBan WHERE Ma_phong_ban = pMa_phong_ban AND ID_phong_ban <> IFNULL(pID_phong_ban, 0);
END$$
DELIMITER ;

-- ===== DaiBieuQHHDND_DAL: National Assembly / People's Council memberships (hrDaiBieuQHHDND)
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_Load;
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_Insert;
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_Update;
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_Delete;
DROP PROCEDURE IF EXISTS sp_hrDaiBieuQHHDND_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrDaiBieuQHHDND_Load(IN pID_dai_bieu_QH INT)
BEGIN
    SELECT * FROM hrDaiBieuQHHDND WHERE ID_dai_bieu_QH = pID_dai_bieu_QH;
END$$
-- One staff member's memberships; without ID_can_bo (the _All caller) every membership with the staff names
CREATE PROCEDURE sp_hrDaiBieuQHHDND_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrDaiBieuQHHDND d
    JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE pID_can_bo IS NULL OR d.ID_can_bo = pID_can_bo
    ORDER BY h.Ho_ten, d.Tu_ngay_dai_bieu_QH;
END$$
CREATE PROCEDURE sp_hrDaiBieuQHHDND_Insert(IN pID_can_bo INT, IN pTu_ngay_dai_bieu_QH DATETIME, IN pDen_ngay_dai_bieu_QH DATETIME,
    IN pLoai_hinh_dai_bieu BOOLEAN, IN pNhiem_ky VARCHAR(100), IN pThong_tin_chi_tiet_dai_bieu_QH VARCHAR(500),
    IN pGhi_chu_dai_bieu_QH VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrDaiBieuQHHDND (ID_can_bo, Tu_ngay_dai_bieu_QH, Den_ngay_dai_bieu_QH, Loai_hinh_dai_bieu, Nhiem_ky,
        Thong_tin_chi_tiet_dai_bieu_QH, Ghi_chu_dai_bieu_QH, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_dai_bieu_QH, pDen_ngay_dai_bieu_QH, pLoai_hinh_dai_bieu, pNhiem_ky,
        pThong_tin_chi_tiet_dai_bieu_QH, pGhi_chu_dai_bieu_QH, pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrDaiBieuQHHDND_Update(IN pID_dai_bieu_QH INT, IN pID_can_bo INT, IN pTu_ngay_dai_bieu_QH DATETIME,
    IN pDen_ngay_dai_bieu_QH DATETIME, IN pLoai_hinh_dai_bieu BOOLEAN, IN pNhiem_ky VARCHAR(100),
    IN pThong_tin_chi_tiet_dai_bieu_QH VARCHAR(500), IN pGhi_chu_dai_bieu_QH VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrDaiBieuQHHDND SET ID_can_bo = pID_can_bo, Tu_ngay_dai_bieu_QH = pTu_ngay_dai_bieu_QH, Den_ngay_dai_bieu_QH = pDen_ngay_dai_bieu_QH,
        Loai_hinh_dai_bieu = pLoai_hinh_dai_bieu, Nhiem_ky = pNhiem_ky, Thong_tin_chi_tiet_dai_bieu_QH = pThong_tin_chi_tiet_dai_bieu_QH,
        Ghi_chu_dai_bieu_QH = pGhi_chu_dai_bieu_QH, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_dai_bieu_QH = pID_dai_bieu_QH;
END$$
CREATE PROCEDURE sp_hrDaiBieuQHHDND_Delete(IN pID_dai_bieu_QH INT)
BEGIN
    DELETE FROM hrDaiBieuQHHDND WHERE ID_dai_bieu_QH = pID_dai_bieu_QH;
END$$
CREATE PROCEDURE sp_hrDaiBieuQHHDND_CheckExist(IN pID_dai_bieu_QH INT)
BEGIN
    SELECT * FROM hrDaiBieuQHHDND WHERE ID_dai_bieu_QH = pID_dai_bieu_QH;
END$$
DELIMITER ;

-- ===== DanhGiaCanBo_DAL: yearly evaluations (hrDanhGiaCanBo, key ID_can_bo + Nam_danh_gia)
DROP PROCEDURE IF EXISTS sp_DanhGiaCanBo_Load_List;
DROP PROCEDURE IF EXISTS sp_DanhGiaCanBo_Load;
DROP PROCEDURE IF EXISTS sp_hrDanhGiaCanBo_Insert;
DROP PROCEDURE IF EXISTS sp_hrDanhGiaCanBo_Update;
DROP PROCEDURE IF EXISTS sp_hrDanhGiaCanBo_Delete;
DROP PROCEDURE IF EXISTS sp_hrDanhGiaCanBo_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_DanhGiaCanBo_Load_List(IN pID_phong_ban_list VARCHAR(4000))
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrDanhGiaCanBo d
    JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0
    ORDER BY pb.Ten_phong_ban, h.Ho_ten, d.Nam_danh_gia;
END$$
CREATE PROCEDURE sp_DanhGiaCanBo_Load(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrDanhGiaCanBo WHERE ID_can_bo = pID_can_bo ORDER BY Nam_danh_gia;
END$$
CREATE PROCEDURE sp_hrDanhGiaCanBo_Insert(IN pID_can_bo INT, IN pID_ket_qua_danh_gia INT, IN pNam_danh_gia INT, IN pTong_diem_danh_gia DOUBLE,
    IN pGhi_chu_danh_gia VARCHAR(500), IN pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrDanhGiaCanBo (ID_can_bo, Nam_danh_gia, ID_ket_qua_danh_gia, Tong_diem_danh_gia, Ghi_chu_danh_gia, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pNam_danh_gia, pID_ket_qua_danh_gia, pTong_diem_danh_gia, pGhi_chu_danh_gia, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrDanhGiaCanBo_Update(IN pID_can_bo INT, IN pID_ket_qua_danh_gia INT, IN pNam_danh_gia INT, IN pGhi_chu_danh_gia VARCHAR(500),
    IN pTong_diem_danh_gia DOUBLE, IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrDanhGiaCanBo SET ID_ket_qua_danh_gia = pID_ket_qua_danh_gia, Tong_diem_danh_gia = pTong_diem_danh_gia,
        Ghi_chu_danh_gia = pGhi_chu_danh_gia, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND Nam_danh_gia = pNam_danh_gia;
END$$
CREATE PROCEDURE sp_hrDanhGiaCanBo_Delete(IN pID_can_bo INT, IN pNam_danh_gia INT)
BEGIN
    DELETE FROM hrDanhGiaCanBo WHERE ID_can_bo = pID_can_bo AND Nam_danh_gia = pNam_danh_gia;
END$$
CREATE PROCEDURE sp_hrDanhGiaCanBo_CheckExist(IN pID_can_bo INT, IN pNam_danh_gia INT)
BEGIN
    SELECT * FROM hrDanhGiaCanBo WHERE ID_can_bo = pID_can_bo AND Nam_danh_gia = pNam_danh_gia;
END$$
DELIMITER ;

-- ===== DaoTaoBoiDuong_DAL: short courses of a staff member (hrDaoTaoBoiDuong)
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Load;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Update;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_TheoLoaiVanBang_BoiDuong_Update;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoBoiDuong_Theo_LoaiVanBang_BoiDuong_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Load(IN pID_boi_duong INT)
BEGIN
    SELECT b.ID_boi_duong, b.ID_can_bo, b.Tu_thang_nam_boi_duong, b.Den_thang_nam_boi_duong, b.Ten_don_vi_boi_duong, b.ID_loai_boi_duong,
           b.ID_loai_van_bang_boi_duong, IFNULL(v.Ten_loai_van_bang, b.Ten_loai_van_bang) AS Ten_loai_van_bang, b.Nguon_kinh_phi_boi_duong,
           b.Xep_loai_boi_duong, b.Ghi_chu_boi_duong, b.CreateUserName, b.ModifyUserName, b.CreateDate, b.ModifyDate, l.Loai_boi_duong
    FROM hrDaoTaoBoiDuong b
    LEFT JOIN hrLoaiVanBang v ON v.ID_loai_van_bang = b.ID_loai_van_bang_boi_duong
    LEFT JOIN hrLoaiBoiDuong l ON l.ID_loai_boi_duong = IFNULL(b.ID_loai_boi_duong, v.ID_loai_boi_duong)
    WHERE b.ID_boi_duong = pID_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT b.ID_boi_duong, b.ID_can_bo, b.Tu_thang_nam_boi_duong, b.Den_thang_nam_boi_duong, b.Ten_don_vi_boi_duong, b.ID_loai_boi_duong,
           b.ID_loai_van_bang_boi_duong, IFNULL(v.Ten_loai_van_bang, b.Ten_loai_van_bang) AS Ten_loai_van_bang, b.Nguon_kinh_phi_boi_duong,
           b.Xep_loai_boi_duong, b.Ghi_chu_boi_duong, b.CreateUserName, b.ModifyUserName, b.CreateDate, b.ModifyDate, l.Loai_boi_duong
    FROM hrDaoTaoBoiDuong b
    LEFT JOIN hrLoaiVanBang v ON v.ID_loai_van_bang = b.ID_loai_van_bang_boi_duong
    LEFT JOIN hrLoaiBoiDuong l ON l.ID_loai_boi_duong = IFNULL(b.ID_loai_boi_duong, v.ID_loai_boi_duong)
    WHERE b.ID_can_bo = pID_can_bo ORDER BY b.Tu_thang_nam_boi_duong, b.ID_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Load_List_All()
BEGIN
    SELECT b.ID_boi_duong, b.ID_can_bo, b.Tu_thang_nam_boi_duong, b.Den_thang_nam_boi_duong, b.Ten_don_vi_boi_duong, b.ID_loai_boi_duong,
           b.ID_loai_van_bang_boi_duong, IFNULL(v.Ten_loai_van_bang, b.Ten_loai_van_bang) AS Ten_loai_van_bang, b.Nguon_kinh_phi_boi_duong,
           b.Xep_loai_boi_duong, b.Ghi_chu_boi_duong, l.Loai_boi_duong, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrDaoTaoBoiDuong b
    JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiVanBang v ON v.ID_loai_van_bang = b.ID_loai_van_bang_boi_duong
    LEFT JOIN hrLoaiBoiDuong l ON l.ID_loai_boi_duong = IFNULL(b.ID_loai_boi_duong, v.ID_loai_boi_duong)
    ORDER BY h.Ho_ten, b.Tu_thang_nam_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Insert(IN pID_can_bo INT, IN pTu_thang_nam_boi_duong VARCHAR(20), IN pDen_thang_nam_boi_duong VARCHAR(20),
    IN pTen_don_vi_boi_duong VARCHAR(200), IN pID_loai_van_bang_boi_duong INT, IN pNguon_kinh_phi_boi_duong VARCHAR(200),
    IN pGhi_chu_boi_duong VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100), IN pXep_loai_boi_duong VARCHAR(100),
    IN pID_loai_boi_duong INT, IN pTen_loai_van_bang VARCHAR(200))
BEGIN
    INSERT INTO hrDaoTaoBoiDuong (ID_can_bo, Tu_thang_nam_boi_duong, Den_thang_nam_boi_duong, Ten_don_vi_boi_duong, ID_loai_boi_duong,
        ID_loai_van_bang_boi_duong, Ten_loai_van_bang, Nguon_kinh_phi_boi_duong, Xep_loai_boi_duong, Ghi_chu_boi_duong,
        CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_thang_nam_boi_duong, pDen_thang_nam_boi_duong, pTen_don_vi_boi_duong, pID_loai_boi_duong,
        pID_loai_van_bang_boi_duong, pTen_loai_van_bang, pNguon_kinh_phi_boi_duong, pXep_loai_boi_duong, pGhi_chu_boi_duong,
        pCreateUserName, pModifyUserName, NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Update(IN pID_boi_duong INT, IN pID_can_bo INT, IN pTu_thang_nam_boi_duong VARCHAR(20),
    IN pDen_thang_nam_boi_duong VARCHAR(20), IN pTen_don_vi_boi_duong VARCHAR(200), IN pID_loai_van_bang_boi_duong INT,
    IN pNguon_kinh_phi_boi_duong VARCHAR(200), IN pGhi_chu_boi_duong VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pXep_loai_boi_duong VARCHAR(100), IN pID_loai_boi_duong INT, IN pTen_loai_van_bang VARCHAR(200))
BEGIN
    UPDATE hrDaoTaoBoiDuong SET ID_can_bo = pID_can_bo, Tu_thang_nam_boi_duong = pTu_thang_nam_boi_duong,
        Den_thang_nam_boi_duong = pDen_thang_nam_boi_duong, Ten_don_vi_boi_duong = pTen_don_vi_boi_duong, ID_loai_boi_duong = pID_loai_boi_duong,
        ID_loai_van_bang_boi_duong = pID_loai_van_bang_boi_duong, Ten_loai_van_bang = pTen_loai_van_bang,
        Nguon_kinh_phi_boi_duong = pNguon_kinh_phi_boi_duong, Xep_loai_boi_duong = pXep_loai_boi_duong, Ghi_chu_boi_duong = pGhi_chu_boi_duong,
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_boi_duong = pID_boi_duong;
END$$
-- The staff member's course that led to this certificate type takes the values given
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_TheoLoaiVanBang_BoiDuong_Update(IN pID_can_bo INT, IN pTu_thang_nam_boi_duong VARCHAR(20),
    IN pDen_thang_nam_boi_duong VARCHAR(20), IN pTen_don_vi_boi_duong VARCHAR(200), IN pID_loai_van_bang_boi_duong INT,
    IN pNguon_kinh_phi_boi_duong VARCHAR(200), IN pGhi_chu_boi_duong VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrDaoTaoBoiDuong SET Tu_thang_nam_boi_duong = pTu_thang_nam_boi_duong, Den_thang_nam_boi_duong = pDen_thang_nam_boi_duong,
        Ten_don_vi_boi_duong = pTen_don_vi_boi_duong, Nguon_kinh_phi_boi_duong = pNguon_kinh_phi_boi_duong,
        Ghi_chu_boi_duong = pGhi_chu_boi_duong, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND ID_loai_van_bang_boi_duong = pID_loai_van_bang_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Delete(IN pID_boi_duong INT)
BEGIN
    DELETE FROM hrDaoTaoBoiDuong WHERE ID_boi_duong = pID_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_CheckExist(IN pID_boi_duong INT)
BEGIN
    SELECT * FROM hrDaoTaoBoiDuong WHERE ID_boi_duong = pID_boi_duong;
END$$
CREATE PROCEDURE sp_hrDaoTaoBoiDuong_Theo_LoaiVanBang_BoiDuong_CheckExist(IN pID_loai_van_bang_boi_duong INT, IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrDaoTaoBoiDuong WHERE ID_loai_van_bang_boi_duong = pID_loai_van_bang_boi_duong AND ID_can_bo = pID_can_bo;
END$$
DELIMITER ;

-- ===== DaoTaoChuyenMon_DAL: degrees / professional training (hrDaoTaoChuyenMon)
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Load;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Load_List;
DROP PROCEDURE IF EXISTS sp_DaoTaoChuyenMon_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Insert;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Update;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_TheoTrinhDo_Update;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Delete;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_Theo_TrinhDo_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrDaoTaoChuyenMon_CheckExist_TrinhDo;
DELIMITER $$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Load(IN pID_dao_tao_chuyen_mon INT)
BEGIN
    SELECT d.*, t.Trinh_do_dao_tao, q.Ten_quoc_gia
    FROM hrDaoTaoChuyenMon d
    LEFT JOIN hrTrinhDoDaoTao t ON t.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
    LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = d.ID_quoc_gia_dao_tao
    WHERE d.ID_dao_tao_chuyen_mon = pID_dao_tao_chuyen_mon;
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT d.*, t.Trinh_do_dao_tao, q.Ten_quoc_gia
    FROM hrDaoTaoChuyenMon d
    LEFT JOIN hrTrinhDoDaoTao t ON t.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
    LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = d.ID_quoc_gia_dao_tao
    WHERE d.ID_can_bo = pID_can_bo ORDER BY d.Tu_thang_nam_dao_tao, d.ID_dao_tao_chuyen_mon;
END$$
CREATE PROCEDURE sp_DaoTaoChuyenMon_Load_List()
BEGIN
    SELECT d.*, t.Trinh_do_dao_tao, q.Ten_quoc_gia, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrDaoTaoChuyenMon d
    JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrinhDoDaoTao t ON t.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
    LEFT JOIN hrQuocGia q ON q.ID_quoc_gia = d.ID_quoc_gia_dao_tao
    ORDER BY h.Ho_ten, d.Tu_thang_nam_dao_tao;
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Insert(IN pID_can_bo INT, IN pTu_thang_nam_dao_tao VARCHAR(20), IN pDen_thang_nam_dao_tao VARCHAR(20),
    IN pTen_truong_dao_tao VARCHAR(200), IN pID_quoc_gia_dao_tao INT, IN pChuyen_nganh_dao_tao VARCHAR(200), IN pHinh_thuc_dao_tao VARCHAR(100),
    IN pID_trinh_do_dao_tao INT, IN pGhi_chu_dao_tao VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100),
    IN pXep_loai_dao_tao VARCHAR(100))
BEGIN
    INSERT INTO hrDaoTaoChuyenMon (ID_can_bo, Tu_thang_nam_dao_tao, Den_thang_nam_dao_tao, Ten_truong_dao_tao, ID_quoc_gia_dao_tao,
        Chuyen_nganh_dao_tao, Hinh_thuc_dao_tao, ID_trinh_do_dao_tao, Xep_loai_dao_tao, Ghi_chu_dao_tao, CreateUserName, ModifyUserName,
        CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_thang_nam_dao_tao, pDen_thang_nam_dao_tao, pTen_truong_dao_tao, pID_quoc_gia_dao_tao,
        pChuyen_nganh_dao_tao, pHinh_thuc_dao_tao, pID_trinh_do_dao_tao, pXep_loai_dao_tao, pGhi_chu_dao_tao, pCreateUserName, pModifyUserName,
        NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Update(IN pID_dao_tao_chuyen_mon INT, IN pID_can_bo INT, IN pTu_thang_nam_dao_tao VARCHAR(20),
    IN pDen_thang_nam_dao_tao VARCHAR(20), IN pTen_truong_dao_tao VARCHAR(200), IN pID_quoc_gia_dao_tao INT, IN pChuyen_nganh_dao_tao VARCHAR(200),
    IN pHinh_thuc_dao_tao VARCHAR(100), IN pID_trinh_do_dao_tao INT, IN pGhi_chu_dao_tao VARCHAR(500), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pXep_loai_dao_tao VARCHAR(100))
BEGIN
    UPDATE hrDaoTaoChuyenMon SET ID_can_bo = pID_can_bo, Tu_thang_nam_dao_tao = pTu_thang_nam_dao_tao, Den_thang_nam_dao_tao = pDen_thang_nam_dao_tao,
        Ten_truong_dao_tao = pTen_truong_dao_tao, ID_quoc_gia_dao_tao = pID_quoc_gia_dao_tao, Chuyen_nganh_dao_tao = pChuyen_nganh_dao_tao,
        Hinh_thuc_dao_tao = pHinh_thuc_dao_tao, ID_trinh_do_dao_tao = pID_trinh_do_dao_tao, Xep_loai_dao_tao = pXep_loai_dao_tao,
        Ghi_chu_dao_tao = pGhi_chu_dao_tao, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_dao_tao_chuyen_mon = pID_dao_tao_chuyen_mon;
END$$
-- The staff member's training at this degree level takes the values given
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_TheoTrinhDo_Update(IN pID_can_bo INT, IN pTu_thang_nam_dao_tao VARCHAR(20), IN pDen_thang_nam_dao_tao VARCHAR(20),
    IN pTen_truong_dao_tao VARCHAR(200), IN pID_quoc_gia_dao_tao INT, IN pChuyen_nganh_dao_tao VARCHAR(200), IN pHinh_thuc_dao_tao VARCHAR(100),
    IN pID_trinh_do_dao_tao INT, IN pGhi_chu_dao_tao VARCHAR(500), IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrDaoTaoChuyenMon SET Tu_thang_nam_dao_tao = pTu_thang_nam_dao_tao, Den_thang_nam_dao_tao = pDen_thang_nam_dao_tao,
        Ten_truong_dao_tao = pTen_truong_dao_tao, ID_quoc_gia_dao_tao = pID_quoc_gia_dao_tao, Chuyen_nganh_dao_tao = pChuyen_nganh_dao_tao,
        Hinh_thuc_dao_tao = pHinh_thuc_dao_tao, Ghi_chu_dao_tao = pGhi_chu_dao_tao, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND ID_trinh_do_dao_tao = pID_trinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Delete(IN pID_dao_tao_chuyen_mon INT)
BEGIN
    DELETE FROM hrDaoTaoChuyenMon WHERE ID_dao_tao_chuyen_mon = pID_dao_tao_chuyen_mon;
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_CheckExist(IN pID_dao_tao_chuyen_mon INT)
BEGIN
    SELECT * FROM hrDaoTaoChuyenMon WHERE ID_dao_tao_chuyen_mon = pID_dao_tao_chuyen_mon;
END$$
-- Training records that use this degree level
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_Theo_TrinhDo_CheckExist(IN pID_trinh_do_dao_tao INT)
BEGIN
    SELECT * FROM hrDaoTaoChuyenMon WHERE ID_trinh_do_dao_tao = pID_trinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrDaoTaoChuyenMon_CheckExist_TrinhDo(IN pID_can_bo INT, IN pID_trinh_do_dao_tao INT, IN pChuyen_nganh_dao_tao VARCHAR(200))
BEGIN
    SELECT * FROM hrDaoTaoChuyenMon
    WHERE ID_can_bo = pID_can_bo AND ID_trinh_do_dao_tao = pID_trinh_do_dao_tao AND Chuyen_nganh_dao_tao = pChuyen_nganh_dao_tao;
END$$
DELIMITER ;

-- ===== DeTaiNghienCuuKhoaHoc_DAL: research projects (hrDeTaiNghienCuuKhoaHoc)
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_Load;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_DeTaiNghienCuuKhoaHoc_Load_List_All;
DROP PROCEDURE IF EXISTS sp_DeTaiNghienCuuKhoaHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_Insert;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_Update;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_Delete;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrDeTaiNghienCuuKhoaHoc_GetMaxID;
DELIMITER $$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_Load(IN pID_de_tai INT)
BEGIN
    SELECT * FROM hrDeTaiNghienCuuKhoaHoc WHERE ID_de_tai = pID_de_tai;
END$$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_Load_List(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrDeTaiNghienCuuKhoaHoc WHERE ID_can_bo = pID_can_bo ORDER BY Tu_ngay_thuc_hien, ID_de_tai;
END$$
-- Every project with its staff member and department
CREATE PROCEDURE sp_DeTaiNghienCuuKhoaHoc_Load_List_All()
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrDeTaiNghienCuuKhoaHoc d
    JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY pb.Ten_phong_ban, h.Ho_ten, d.Tu_ngay_thuc_hien;
END$$
-- Every project with its staff member (list order: project start)
CREATE PROCEDURE sp_DeTaiNghienCuuKhoaHoc_Load_List()
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten
    FROM hrDeTaiNghienCuuKhoaHoc d JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    ORDER BY d.Tu_ngay_thuc_hien DESC, d.ID_de_tai DESC;
END$$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_Insert(IN pID_can_bo INT, IN pTen_de_tai VARCHAR(500), IN pCap_thuc_hien_de_tai VARCHAR(100),
    IN pChu_nhiem_de_tai VARCHAR(200), IN pCan_bo_tham_gia VARCHAR(500), IN pTu_ngay_thuc_hien DATETIME, IN pDen_ngay_thuc_hien DATETIME,
    IN pUng_dung_de_tai VARCHAR(500), IN pGhi_chu_de_tai VARCHAR(500))
BEGIN
    INSERT INTO hrDeTaiNghienCuuKhoaHoc (ID_can_bo, Ten_de_tai, Cap_thuc_hien_de_tai, Chu_nhiem_de_tai, Can_bo_tham_gia, Tu_ngay_thuc_hien,
        Den_ngay_thuc_hien, Ung_dung_de_tai, Ghi_chu_de_tai)
    VALUES (pID_can_bo, pTen_de_tai, pCap_thuc_hien_de_tai, pChu_nhiem_de_tai, pCan_bo_tham_gia, pTu_ngay_thuc_hien,
        pDen_ngay_thuc_hien, pUng_dung_de_tai, pGhi_chu_de_tai);
END$$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_Update(IN pID_de_tai INT, IN pID_can_bo INT, IN pTen_de_tai VARCHAR(500),
    IN pCap_thuc_hien_de_tai VARCHAR(100), IN pChu_nhiem_de_tai VARCHAR(200), IN pCan_bo_tham_gia VARCHAR(500), IN pTu_ngay_thuc_hien DATETIME,
    IN pDen_ngay_thuc_hien DATETIME, IN pUng_dung_de_tai VARCHAR(500), IN pGhi_chu_de_tai VARCHAR(500))
BEGIN
    UPDATE hrDeTaiNghienCuuKhoaHoc SET ID_can_bo = pID_can_bo, Ten_de_tai = pTen_de_tai, Cap_thuc_hien_de_tai = pCap_thuc_hien_de_tai,
        Chu_nhiem_de_tai = pChu_nhiem_de_tai, Can_bo_tham_gia = pCan_bo_tham_gia, Tu_ngay_thuc_hien = pTu_ngay_thuc_hien,
        Den_ngay_thuc_hien = pDen_ngay_thuc_hien, Ung_dung_de_tai = pUng_dung_de_tai, Ghi_chu_de_tai = pGhi_chu_de_tai
    WHERE ID_de_tai = pID_de_tai;
END$$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_Delete(IN pID_de_tai INT)
BEGIN
    DELETE FROM hrDeTaiNghienCuuKhoaHoc WHERE ID_de_tai = pID_de_tai;
END$$
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_CheckExist(IN pID_de_tai INT)
BEGIN
    SELECT * FROM hrDeTaiNghienCuuKhoaHoc WHERE ID_de_tai = pID_de_tai;
END$$
-- The highest project ID from ID_de_tai up: a row when a project with that ID or a later one exists
CREATE PROCEDURE sp_hrDeTaiNghienCuuKhoaHoc_GetMaxID(IN pID_de_tai INT)
BEGIN
    SELECT MAX(ID_de_tai) AS ID_de_tai FROM hrDeTaiNghienCuuKhoaHoc WHERE ID_de_tai >= IFNULL(pID_de_tai, 0)
    HAVING MAX(ID_de_tai) IS NOT NULL;
END$$
DELIMITER ;

-- ===== DonVi_DAL: units (hrDonVi)
DROP PROCEDURE IF EXISTS sp_hrDonVi_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDonVi_Load;
DROP PROCEDURE IF EXISTS sp_hrDonVi_Insert;
DROP PROCEDURE IF EXISTS sp_hrDonVi_Update;
DROP PROCEDURE IF EXISTS sp_hrDonVi_Delete;
DROP PROCEDURE IF EXISTS sp_hrDonVi_CheckExist_MaDonVi;
DELIMITER $$
CREATE PROCEDURE sp_hrDonVi_Load_List()
BEGIN
    SELECT * FROM hrDonVi ORDER BY Ma_don_vi;
END$$
-- Units that hold at least one department of the access list (every unit for NULL or '')
CREATE PROCEDURE sp_hrDonVi_Load(IN pID_phong_ban_access_list VARCHAR(4000))
BEGIN
    SELECT d.* FROM hrDonVi d
    WHERE pID_phong_ban_access_list IS NULL OR pID_phong_ban_access_list = ''
       OR EXISTS (SELECT 1 FROM hrPhongBan p WHERE p.ID_don_vi = d.ID_don_vi
                  AND FIND_IN_SET(p.ID_phong_ban, REPLACE(pID_phong_ban_access_list, ' ', '')) > 0)
    ORDER BY d.Ma_don_vi;
END$$
CREATE PROCEDURE sp_hrDonVi_Insert(IN pMa_don_vi VARCHAR(50), IN pTen_don_vi VARCHAR(200), IN pTen_don_vi_viet_tat VARCHAR(100),
    IN pTen_don_vi_cap_tren VARCHAR(200), IN pDia_chi_don_vi VARCHAR(500), IN pSo_dien_thoai_don_vi VARCHAR(50), IN pFax_don_vi VARCHAR(50),
    IN pEmail_don_vi VARCHAR(200), IN pMa_so_thue_don_vi VARCHAR(50), IN pGhi_chu_don_vi VARCHAR(500))
BEGIN
    INSERT INTO hrDonVi (Ma_don_vi, Ten_don_vi, Ten_don_vi_viet_tat, Ten_don_vi_cap_tren, Dia_chi_don_vi, So_dien_thoai_don_vi, Fax_don_vi,
        Email_don_vi, Ma_so_thue_don_vi, Ghi_chu_don_vi)
    VALUES (pMa_don_vi, pTen_don_vi, pTen_don_vi_viet_tat, pTen_don_vi_cap_tren, pDia_chi_don_vi, pSo_dien_thoai_don_vi, pFax_don_vi,
        pEmail_don_vi, pMa_so_thue_don_vi, pGhi_chu_don_vi);
END$$
CREATE PROCEDURE sp_hrDonVi_Update(IN pID_don_vi INT, IN pMa_don_vi VARCHAR(50), IN pTen_don_vi VARCHAR(200), IN pTen_don_vi_viet_tat VARCHAR(100),
    IN pTen_don_vi_cap_tren VARCHAR(200), IN pDia_chi_don_vi VARCHAR(500), IN pSo_dien_thoai_don_vi VARCHAR(50), IN pFax_don_vi VARCHAR(50),
    IN pEmail_don_vi VARCHAR(200), IN pMa_so_thue_don_vi VARCHAR(50), IN pGhi_chu_don_vi VARCHAR(500))
BEGIN
    UPDATE hrDonVi SET Ma_don_vi = pMa_don_vi, Ten_don_vi = pTen_don_vi, Ten_don_vi_viet_tat = pTen_don_vi_viet_tat,
        Ten_don_vi_cap_tren = pTen_don_vi_cap_tren, Dia_chi_don_vi = pDia_chi_don_vi, So_dien_thoai_don_vi = pSo_dien_thoai_don_vi,
        Fax_don_vi = pFax_don_vi, Email_don_vi = pEmail_don_vi, Ma_so_thue_don_vi = pMa_so_thue_don_vi, Ghi_chu_don_vi = pGhi_chu_don_vi
    WHERE ID_don_vi = pID_don_vi;
END$$
-- A unit that still has departments is kept: the error reaches Delete_DonVi, which answers -1
CREATE PROCEDURE sp_hrDonVi_Delete(IN pID_don_vi INT)
BEGIN
    IF EXISTS (SELECT 1 FROM hrPhongBan WHERE ID_don_vi = pID_don_vi) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The unit still has departments';
    END IF;
    DELETE FROM hrDonVi WHERE ID_don_vi = pID_don_vi;
END$$
CREATE PROCEDURE sp_hrDonVi_CheckExist_MaDonVi(IN pMa_Don_Vi VARCHAR(50), IN pID_don_vi INT)
BEGIN
    SELECT * FROM hrDonVi WHERE Ma_don_vi = pMa_Don_Vi AND ID_don_vi <> IFNULL(pID_don_vi, 0);
END$$
DELIMITER ;

-- ===== HinhThucBoNhiem_DAL: appointment types (hrHinhThucBoNhiem)
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_Load;
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_Insert;
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_Update;
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_Delete;
DROP PROCEDURE IF EXISTS sp_hrHinhThucBoNhiem_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_Load(IN pID_hinh_thuc_bo_nhiem INT)
BEGIN
    SELECT * FROM hrHinhThucBoNhiem WHERE ID_hinh_thuc_bo_nhiem = pID_hinh_thuc_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_Load_List()
BEGIN
    SELECT * FROM hrHinhThucBoNhiem ORDER BY Hinh_thuc_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_Insert(IN pHinh_thuc_bo_nhiem VARCHAR(200))
BEGIN
    INSERT INTO hrHinhThucBoNhiem (Hinh_thuc_bo_nhiem) VALUES (pHinh_thuc_bo_nhiem);
END$$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_Update(IN pID_hinh_thuc_bo_nhiem INT, IN pHinh_thuc_bo_nhiem VARCHAR(200))
BEGIN
    UPDATE hrHinhThucBoNhiem SET Hinh_thuc_bo_nhiem = pHinh_thuc_bo_nhiem WHERE ID_hinh_thuc_bo_nhiem = pID_hinh_thuc_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_Delete(IN pID_hinh_thuc_bo_nhiem INT)
BEGIN
    DELETE FROM hrHinhThucBoNhiem WHERE ID_hinh_thuc_bo_nhiem = pID_hinh_thuc_bo_nhiem;
END$$
CREATE PROCEDURE sp_hrHinhThucBoNhiem_CheckExist(IN pHinh_thuc_bo_nhiem VARCHAR(200))
BEGIN
    SELECT * FROM hrHinhThucBoNhiem WHERE Hinh_thuc_bo_nhiem = pHinh_thuc_bo_nhiem;
END$$
DELIMITER ;

-- ===== HinhThucKhenThuong_DAL: award types (hrHinhThucKhenThuong)
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_Load;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_Update;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKhenThuong_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_Load(IN pID_hinh_thuc_khen_thuong INT)
BEGIN
    SELECT * FROM hrHinhThucKhenThuong WHERE ID_hinh_thuc_khen_thuong = pID_hinh_thuc_khen_thuong;
END$$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_Load_List()
BEGIN
    SELECT * FROM hrHinhThucKhenThuong ORDER BY Hinh_thuc_khen_thuong;
END$$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_Insert(IN pHinh_thuc_khen_thuong VARCHAR(200))
BEGIN
    INSERT INTO hrHinhThucKhenThuong (Hinh_thuc_khen_thuong) VALUES (pHinh_thuc_khen_thuong);
END$$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_Update(IN pID_hinh_thuc_khen_thuong INT, IN pHinh_thuc_khen_thuong VARCHAR(200))
BEGIN
    UPDATE hrHinhThucKhenThuong SET Hinh_thuc_khen_thuong = pHinh_thuc_khen_thuong WHERE ID_hinh_thuc_khen_thuong = pID_hinh_thuc_khen_thuong;
END$$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_Delete(IN pID_hinh_thuc_khen_thuong INT)
BEGIN
    DELETE FROM hrHinhThucKhenThuong WHERE ID_hinh_thuc_khen_thuong = pID_hinh_thuc_khen_thuong;
END$$
CREATE PROCEDURE sp_hrHinhThucKhenThuong_CheckExist(IN pHinh_thuc_khen_thuong VARCHAR(200))
BEGIN
    SELECT * FROM hrHinhThucKhenThuong WHERE Hinh_thuc_khen_thuong = pHinh_thuc_khen_thuong;
END$$
DELIMITER ;

-- ===== HinhThucKyLuat_DAL: discipline types (hrHinhThucKyLuat)
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_Load;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_Insert;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_Update;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_Delete;
DROP PROCEDURE IF EXISTS sp_hrHinhThucKyLuat_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrHinhThucKyLuat_Load(IN pID_hinh_thuc_ky_luat INT)
BEGIN
    SELECT * FROM hrHinhThucKyLuat WHERE ID_hinh_thuc_ky_luat = pID_hinh_thuc_ky_luat;
END$$
CREATE PROCEDURE sp_hrHinhThucKyLuat_Load_List()
BEGIN
    SELECT * FROM hrHinhThucKyLuat ORDER BY Hinh_thuc_ky_luat;
END$$
CREATE PROCEDURE sp_hrHinhThucKyLuat_Insert(IN pHinh_thuc_ky_luat VARCHAR(200))
BEGIN
    INSERT INTO hrHinhThucKyLuat (Hinh_thuc_ky_luat) VALUES (pHinh_thuc_ky_luat);
END$$
CREATE PROCEDURE sp_hrHinhThucKyLuat_Update(IN pID_hinh_thuc_ky_luat INT, IN pHinh_thuc_ky_luat VARCHAR(200))
BEGIN
    UPDATE hrHinhThucKyLuat SET Hinh_thuc_ky_luat = pHinh_thuc_ky_luat WHERE ID_hinh_thuc_ky_luat = pID_hinh_thuc_ky_luat;
END$$
CREATE PROCEDURE sp_hrHinhThucKyLuat_Delete(IN pID_hinh_thuc_ky_luat INT)
BEGIN
    DELETE FROM hrHinhThucKyLuat WHERE ID_hinh_thuc_ky_luat = pID_hinh_thuc_ky_luat;
END$$
CREATE PROCEDURE sp_hrHinhThucKyLuat_CheckExist(IN pHinh_thuc_ky_luat VARCHAR(200))
BEGIN
    SELECT * FROM hrHinhThucKyLuat WHERE Hinh_thuc_ky_luat = pHinh_thuc_ky_luat;
END$$
DELIMITER ;

-- ===== HinhThucTuyenDung_DAL: recruitment types (hrHinhThucTuyenDung)
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_Load;
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_Insert;
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_Update;
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_Delete;
DROP PROCEDURE IF EXISTS sp_hrHinhThucTuyenDung_CheckExist;
DELIMITER $$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_Load(IN pID_hinh_thuc_tuyen_dung INT)
BEGIN
    SELECT * FROM hrHinhThucTuyenDung WHERE ID_hinh_thuc_tuyen_dung = pID_hinh_thuc_tuyen_dung;
END$$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_Load_List()
BEGIN
    SELECT * FROM hrHinhThucTuyenDung ORDER BY Hinh_thuc_tuyen_dung;
END$$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_Insert(IN pHinh_thuc_tuyen_dung VARCHAR(200))
BEGIN
    INSERT INTO hrHinhThucTuyenDung (Hinh_thuc_tuyen_dung) VALUES (pHinh_thuc_tuyen_dung);
END$$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_Update(IN pID_hinh_thuc_tuyen_dung INT, IN pHinh_thuc_tuyen_dung VARCHAR(200))
BEGIN
    UPDATE hrHinhThucTuyenDung SET Hinh_thuc_tuyen_dung = pHinh_thuc_tuyen_dung WHERE ID_hinh_thuc_tuyen_dung = pID_hinh_thuc_tuyen_dung;
END$$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_Delete(IN pID_hinh_thuc_tuyen_dung INT)
BEGIN
    DELETE FROM hrHinhThucTuyenDung WHERE ID_hinh_thuc_tuyen_dung = pID_hinh_thuc_tuyen_dung;
END$$
CREATE PROCEDURE sp_hrHinhThucTuyenDung_CheckExist(IN pHinh_thuc_tuyen_dung VARCHAR(200))
BEGIN
    SELECT * FROM hrHinhThucTuyenDung WHERE Hinh_thuc_tuyen_dung = pHinh_thuc_tuyen_dung;
END$$
DELIMITER ;

-- ===== HoSoChinhTri_DAL: political/personal record, one row per staff member (hrHoSoChinhTri)
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_Load;
DROP PROCEDURE IF EXISTS sp_HoSoChinhTri_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_Insert;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_Update;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_Delete;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_LichSuBanThan_Insert;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinhTri_LichSuBanThan_Update;
DELIMITER $$
CREATE PROCEDURE sp_hrHoSoChinhTri_Load(IN pID_can_bo INT)
BEGIN
    SELECT t.*, cd.Ma_chuc_danh, cd.Ten_chuc_danh FROM hrHoSoChinhTri t LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = t.ID_chuc_danh
    WHERE t.ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_HoSoChinhTri_Load_List()
BEGIN
    SELECT t.*, cd.Ten_chuc_danh, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrHoSoChinhTri t
    JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = t.ID_chuc_danh
    ORDER BY pb.Ten_phong_ban, h.Ho_ten;
END$$
-- Dates not given are stamped now
CREATE PROCEDURE sp_hrHoSoChinhTri_Insert(IN pDang_vien BOOLEAN, IN pSo_the_dang_vien VARCHAR(50), IN pNgay_vao_dang DATETIME, IN pNgay_vao_dang_chinh_thuc DATETIME,
    IN pNoi_ket_nap_dang VARCHAR(200), IN pDoan_vien BOOLEAN, IN pNgay_vao_doan DATETIME, IN pNoi_vao_doan VARCHAR(200),
    IN pTinh_trang_suc_khoe VARCHAR(100), IN pChieu_cao VARCHAR(20), IN pCan_nang VARCHAR(20), IN pNhom_mau VARCHAR(20),
    IN pTham_gia_quan_doi BOOLEAN, IN pNgay_nhap_ngu DATETIME, IN pNgay_tham_gia_CM DATETIME, IN pCap_bac VARCHAR(100),
    IN pChuc_vu_quan_doi VARCHAR(100), IN pNgay_xuat_ngu DATETIME, IN pLy_do_xuat_ngu VARCHAR(200), IN pThuong_tat BOOLEAN,
    IN pMuc_do_thuong_tat VARCHAR(100), IN pPhan_tram_thuong_tat VARCHAR(20), IN pTrinh_do_giao_duc_pho_thong VARCHAR(50), IN pKien_thuc_an_ninh_quoc_phong VARCHAR(200),
    IN pID_hoc_ham INT, IN pNam_phong_tang_hoc_ham INT, IN pID_hoc_vi INT, IN pID_chuc_danh INT,
    IN pSo_truong_cong_tac VARCHAR(200), IN pTham_gia_to_chuc_chinh_tri_xa_hoi VARCHAR(500), IN pDanh_hieu_phong_tang VARCHAR(500), IN pLich_su_ban_than1 TEXT,
    IN pLich_su_ban_than2 TEXT, IN pLich_su_ban_than3 TEXT, IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100),
    IN pCreateDate DATETIME, IN pModifyDate DATETIME, IN pID_can_bo INT, IN pNgay_bo_nhiem_chuc_danh DATETIME,
    IN pGia_dinh_liet_si BOOLEAN, IN pTrinh_do_ly_luan_chinh_tri VARCHAR(100), IN pTrinh_do_quan_ly_nha_nuoc VARCHAR(100), IN pTrinh_do_ngoai_ngu VARCHAR(100),
    IN pHuan_huy_chuong VARCHAR(500), IN pHang_vien_chuc VARCHAR(100), IN pTrinh_do_tin_hoc VARCHAR(100), IN pLinh_vuc_cong_tac VARCHAR(200),
    IN pTieng_dan_toc VARCHAR(100))
BEGIN
    INSERT INTO hrHoSoChinhTri (Dang_vien, So_the_dang_vien, Ngay_vao_dang, Ngay_vao_dang_chinh_thuc, Noi_ket_nap_dang, Doan_vien,
        Ngay_vao_doan, Noi_vao_doan, Tinh_trang_suc_khoe, Chieu_cao, Can_nang, Nhom_mau,
        Tham_gia_quan_doi, Ngay_nhap_ngu, Ngay_tham_gia_CM, Cap_bac, Chuc_vu_quan_doi, Ngay_xuat_ngu,
        Ly_do_xuat_ngu, Thuong_tat, Muc_do_thuong_tat, Phan_tram_thuong_tat, Trinh_do_giao_duc_pho_thong, Kien_thuc_an_ninh_quoc_phong,
        ID_hoc_ham, Nam_phong_tang_hoc_ham, ID_hoc_vi, ID_chuc_danh, So_truong_cong_tac, Tham_gia_to_chuc_chinh_tri_xa_hoi,
        Danh_hieu_phong_tang, Lich_su_ban_than1, Lich_su_ban_than2, Lich_su_ban_than3, CreateUserName, ModifyUserName,
        ID_can_bo, Ngay_bo_nhiem_chuc_danh, Gia_dinh_liet_si, Trinh_do_ly_luan_chinh_tri, Trinh_do_quan_ly_nha_nuoc, Trinh_do_ngoai_ngu,
        Huan_huy_chuong, Hang_vien_chuc, Trinh_do_tin_hoc, Linh_vuc_cong_tac, Tieng_dan_toc, CreateDate, ModifyDate)
    VALUES (pDang_vien, pSo_the_dang_vien, pNgay_vao_dang, pNgay_vao_dang_chinh_thuc, pNoi_ket_nap_dang, pDoan_vien,
        pNgay_vao_doan, pNoi_vao_doan, pTinh_trang_suc_khoe, pChieu_cao, pCan_nang, pNhom_mau,
        pTham_gia_quan_doi, pNgay_nhap_ngu, pNgay_tham_gia_CM, pCap_bac, pChuc_vu_quan_doi, pNgay_xuat_ngu,
        pLy_do_xuat_ngu, pThuong_tat, pMuc_do_thuong_tat, pPhan_tram_thuong_tat, pTrinh_do_giao_duc_pho_thong, pKien_thuc_an_ninh_quoc_phong,
        pID_hoc_ham, pNam_phong_tang_hoc_ham, pID_hoc_vi, pID_chuc_danh, pSo_truong_cong_tac, pTham_gia_to_chuc_chinh_tri_xa_hoi,
        pDanh_hieu_phong_tang, pLich_su_ban_than1, pLich_su_ban_than2, pLich_su_ban_than3, pCreateUserName, pModifyUserName,
        pID_can_bo, pNgay_bo_nhiem_chuc_danh, pGia_dinh_liet_si, pTrinh_do_ly_luan_chinh_tri, pTrinh_do_quan_ly_nha_nuoc, pTrinh_do_ngoai_ngu,
        pHuan_huy_chuong, pHang_vien_chuc, pTrinh_do_tin_hoc, pLinh_vuc_cong_tac, pTieng_dan_toc, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrHoSoChinhTri_Update(IN pID_can_bo INT, IN pDang_vien BOOLEAN, IN pSo_the_dang_vien VARCHAR(50), IN pNgay_vao_dang DATETIME,
    IN pNgay_vao_dang_chinh_thuc DATETIME, IN pNoi_ket_nap_dang VARCHAR(200), IN pDoan_vien BOOLEAN, IN pNgay_vao_doan DATETIME,
    IN pNoi_vao_doan VARCHAR(200), IN pTinh_trang_suc_khoe VARCHAR(100), IN pChieu_cao VARCHAR(20), IN pCan_nang VARCHAR(20),
    IN pNhom_mau VARCHAR(20), IN pTham_gia_quan_doi BOOLEAN, IN pNgay_nhap_ngu DATETIME, IN pNgay_tham_gia_CM DATETIME,
    IN pCap_bac VARCHAR(100), IN pChuc_vu_quan_doi VARCHAR(100), IN pNgay_xuat_ngu DATETIME, IN pLy_do_xuat_ngu VARCHAR(200),
    IN pThuong_tat BOOLEAN, IN pMuc_do_thuong_tat VARCHAR(100), IN pPhan_tram_thuong_tat VARCHAR(20), IN pTrinh_do_giao_duc_pho_thong VARCHAR(50),
    IN pKien_thuc_an_ninh_quoc_phong VARCHAR(200), IN pID_hoc_ham INT, IN pNam_phong_tang_hoc_ham INT, IN pID_hoc_vi INT,
    IN pID_chuc_danh INT, IN pSo_truong_cong_tac VARCHAR(200), IN pTham_gia_to_chuc_chinh_tri_xa_hoi VARCHAR(500), IN pDanh_hieu_phong_tang VARCHAR(500),
    IN pLich_su_ban_than1 TEXT, IN pLich_su_ban_than2 TEXT, IN pLich_su_ban_than3 TEXT, IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100), IN pCreateDate DATETIME, IN pModifyDate DATETIME, IN pNgay_bo_nhiem_chuc_danh DATETIME,
    IN pGia_dinh_liet_si BOOLEAN, IN pTrinh_do_ly_luan_chinh_tri VARCHAR(100), IN pTrinh_do_quan_ly_nha_nuoc VARCHAR(100), IN pTrinh_do_ngoai_ngu VARCHAR(100),
    IN pHuan_huy_chuong VARCHAR(500), IN pHang_vien_chuc VARCHAR(100), IN pTrinh_do_tin_hoc VARCHAR(100), IN pLinh_vuc_cong_tac VARCHAR(200),
    IN pTieng_dan_toc VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinhTri SET Dang_vien = pDang_vien, So_the_dang_vien = pSo_the_dang_vien, Ngay_vao_dang = pNgay_vao_dang, Ngay_vao_dang_chinh_thuc = pNgay_vao_dang_chinh_thuc,
        Noi_ket_nap_dang = pNoi_ket_nap_dang, Doan_vien = pDoan_vien, Ngay_vao_doan = pNgay_vao_doan, Noi_vao_doan = pNoi_vao_doan,
        Tinh_trang_suc_khoe = pTinh_trang_suc_khoe, Chieu_cao = pChieu_cao, Can_nang = pCan_nang, Nhom_mau = pNhom_mau,
        Tham_gia_quan_doi = pTham_gia_quan_doi, Ngay_nhap_ngu = pNgay_nhap_ngu, Ngay_tham_gia_CM = pNgay_tham_gia_CM, Cap_bac = pCap_bac,
        Chuc_vu_quan_doi = pChuc_vu_quan_doi, Ngay_xuat_ngu = pNgay_xuat_ngu, Ly_do_xuat_ngu = pLy_do_xuat_ngu, Thuong_tat = pThuong_tat,
        Muc_do_thuong_tat = pMuc_do_thuong_tat, Phan_tram_thuong_tat = pPhan_tram_thuong_tat, Trinh_do_giao_duc_pho_thong = pTrinh_do_giao_duc_pho_thong, Kien_thuc_an_ninh_quoc_phong = pKien_thuc_an_ninh_quoc_phong,
        ID_hoc_ham = pID_hoc_ham, Nam_phong_tang_hoc_ham = pNam_phong_tang_hoc_ham, ID_hoc_vi = pID_hoc_vi, ID_chuc_danh = pID_chuc_danh,
        So_truong_cong_tac = pSo_truong_cong_tac, Tham_gia_to_chuc_chinh_tri_xa_hoi = pTham_gia_to_chuc_chinh_tri_xa_hoi, Danh_hieu_phong_tang = pDanh_hieu_phong_tang, Lich_su_ban_than1 = pLich_su_ban_than1,
        Lich_su_ban_than2 = pLich_su_ban_than2, Lich_su_ban_than3 = pLich_su_ban_than3, ModifyUserName = pModifyUserName, Ngay_bo_nhiem_chuc_danh = pNgay_bo_nhiem_chuc_danh,
        Gia_dinh_liet_si = pGia_dinh_liet_si, Trinh_do_ly_luan_chinh_tri = pTrinh_do_ly_luan_chinh_tri, Trinh_do_quan_ly_nha_nuoc = pTrinh_do_quan_ly_nha_nuoc, Trinh_do_ngoai_ngu = pTrinh_do_ngoai_ngu,
        Huan_huy_chuong = pHuan_huy_chuong, Hang_vien_chuc = pHang_vien_chuc, Trinh_do_tin_hoc = pTrinh_do_tin_hoc, Linh_vuc_cong_tac = pLinh_vuc_cong_tac,
        Tieng_dan_toc = pTieng_dan_toc,
        ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinhTri_Delete(IN pID_can_bo INT)
BEGIN
    DELETE FROM hrHoSoChinhTri WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinhTri_CheckExist(IN pID_can_bo INT)
BEGIN
    SELECT * FROM hrHoSoChinhTri WHERE ID_can_bo = pID_can_bo;
END$$
-- A record holding only the three personal-history texts
CREATE PROCEDURE sp_hrHoSoChinhTri_LichSuBanThan_Insert(IN pID_can_bo INT, IN pLich_su_ban_than1 TEXT, IN pLich_su_ban_than2 TEXT,
    IN pLich_su_ban_than3 TEXT, IN pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrHoSoChinhTri (ID_can_bo, Lich_su_ban_than1, Lich_su_ban_than2, Lich_su_ban_than3, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pLich_su_ban_than1, pLich_su_ban_than2, pLich_su_ban_than3, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrHoSoChinhTri_LichSuBanThan_Update(IN pID_can_bo INT, IN pLich_su_ban_than1 TEXT, IN pLich_su_ban_than2 TEXT,
    IN pLich_su_ban_than3 TEXT, IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinhTri SET Lich_su_ban_than1 = pLich_su_ban_than1, Lich_su_ban_than2 = pLich_su_ban_than2,
        Lich_su_ban_than3 = pLich_su_ban_than3, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
DELIMITER ;

-- ===== HoSoChinh_DAL: the staff record (hrHoSoChinh)
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_SinhNhat_TrongThang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_ChucVuHienTai_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Load;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_TheoMa_Load;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Print_Mau2C_Load;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Update;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_KeKhaiTaiSan_Update;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Update_TheoMa;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Update_TrangThaiLamViec;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Update_ThuyenChuyen;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_TaiKhoanDangNhap_Update;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_CheckExist_MaCanbo;
DROP PROCEDURE IF EXISTS sp_hrHoSoChinh_Import_CheckExist_MaCanbo;
DELIMITER $$
-- Staff of the departments whose birthday falls in the current month
CREATE PROCEDURE sp_hrHoSoChinh_SinhNhat_TrongThang_Load_List(IN pID_phong_ban_list VARCHAR(4000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_gioi_tinh, h.Ngay_sinh, h.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban,
           h.ID_trang_thai_lam_viec, tt.Trang_thai_lam_viec, h.Dien_thoai_di_dong, h.Email, h.url_anh, DAY(h.Ngay_sinh) AS Ngay_sinh_nhat
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    WHERE MONTH(h.Ngay_sinh) = MONTH(CURDATE()) AND (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY DAY(h.Ngay_sinh), h.Ho_ten;
END$$
-- Staff of the departments with the appointments in effect today
CREATE PROCEDURE sp_hrHoSoChinh_ChucVuHienTai_Load_List(IN pID_phong_ban_list VARCHAR(4000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_gioi_tinh, h.Ngay_sinh, h.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban,
           h.ID_trang_thai_lam_viec, tt.Trang_thai_lam_viec, h.Dien_thoai_di_dong, h.Email, h.url_anh, b.ID_bo_nhiem_chuc_vu, b.ID_chuc_vu, cv.Ten_chuc_vu, b.Kiem_nhiem, b.Tu_ngay_bo_nhiem, b.Den_ngay_bo_nhiem,
           b.He_so_phu_cap_chuc_vu, b.So_quyet_dinh_bo_nhiem
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    JOIN hrBoNhiemChucVu b ON b.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    WHERE b.Trang_thai_hieu_luc = 1 AND (b.Tu_ngay_bo_nhiem IS NULL OR b.Tu_ngay_bo_nhiem <= NOW())
      AND (b.Den_ngay_bo_nhiem IS NULL OR b.Den_ngay_bo_nhiem >= CURDATE()) AND (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY pb.Ten_phong_ban, h.Ho_ten, b.Kiem_nhiem;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Load_List(IN pID_phong_ban_list VARCHAR(4000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_gioi_tinh, h.Ngay_sinh, h.ID_phong_ban, pb.Ma_phong_ban, pb.Ten_phong_ban,
           h.ID_trang_thai_lam_viec, tt.Trang_thai_lam_viec, h.Dien_thoai_di_dong, h.Email, h.url_anh, h.Ten_goi_khac, h.Dia_chi_noi_o, h.So_CMND, h.So_so_BHXH
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY pb.Ten_phong_ban, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Load(IN pID_can_bo INT)
BEGIN
    SELECT h.*, pb.Ma_phong_ban, pb.Ten_phong_ban, tt.Trang_thai_lam_viec
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    WHERE h.ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_TheoMa_Load(IN pMa_can_bo VARCHAR(50))
BEGIN
    SELECT h.*, pb.Ma_phong_ban, pb.Ten_phong_ban, tt.Trang_thai_lam_viec
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    WHERE h.Ma_can_bo = pMa_can_bo;
END$$
-- Form 2C (the civil-servant CV): the staff record with its political record and the names it prints
CREATE PROCEDURE sp_hrHoSoChinh_Print_Mau2C_Load(IN pID_can_bo INT)
BEGIN
    SELECT h.*, pb.Ten_phong_ban, tt.Trang_thai_lam_viec, tg.Ton_giao, dt.Dan_toc, qg.Ten_quoc_gia AS Quoc_tich,
           t.Dang_vien, t.Ngay_vao_dang, t.Ngay_vao_dang_chinh_thuc, t.Noi_ket_nap_dang, t.Doan_vien, t.Ngay_vao_doan, t.Tinh_trang_suc_khoe,
           t.Chieu_cao, t.Can_nang, t.Nhom_mau, t.Ngay_nhap_ngu, t.Ngay_xuat_ngu, t.Cap_bac, t.Trinh_do_giao_duc_pho_thong,
           t.Trinh_do_ly_luan_chinh_tri, t.Trinh_do_quan_ly_nha_nuoc, t.Trinh_do_ngoai_ngu, t.Trinh_do_tin_hoc, t.Hang_vien_chuc,
           t.So_truong_cong_tac, t.Danh_hieu_phong_tang, t.Huan_huy_chuong, t.Gia_dinh_liet_si, t.Thuong_tat,
           t.Lich_su_ban_than1, t.Lich_su_ban_than2, t.Lich_su_ban_than3, cd.Ten_chuc_danh,
           (SELECT GROUP_CONCAT(cv.Ten_chuc_vu ORDER BY b.Kiem_nhiem SEPARATOR ', ') FROM hrBoNhiemChucVu b
              LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
             WHERE b.ID_can_bo = h.ID_can_bo AND b.Trang_thai_hieu_luc = 1
               AND (b.Den_ngay_bo_nhiem IS NULL OR b.Den_ngay_bo_nhiem >= CURDATE())) AS Chuc_vu_hien_tai
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec tt ON tt.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    LEFT JOIN hrHoSoChinhTri t ON t.ID_can_bo = h.ID_can_bo
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = t.ID_chuc_danh
    LEFT JOIN hrTonGiao tg ON tg.ID_ton_giao = h.ID_ton_giao
    LEFT JOIN svDanToc dt ON dt.ID_dan_toc = h.ID_dan_toc
    LEFT JOIN hrQuocGia qg ON qg.ID_quoc_gia = h.ID_quoc_tich
    WHERE h.ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Insert(IN pID_phong_ban INT, IN pID_trang_thai_lam_viec INT, IN purl_anh VARCHAR(500), IN pMa_can_bo VARCHAR(50),
    IN pHo_ten VARCHAR(200), IN pID_gioi_tinh INT, IN pTen_goi_khac VARCHAR(200), IN pBi_danh VARCHAR(200),
    IN pNgay_sinh DATETIME, IN pDia_chi_noi_sinh VARCHAR(500), IN pID_tinh_noi_sinh INT, IN pID_huyen_noi_sinh INT,
    IN pDia_chi_que_quan VARCHAR(500), IN pID_tinh_que_quan INT, IN pID_huyen_que_quan INT, IN pDia_chi_thuong_tru VARCHAR(500),
    IN pID_tinh_thuong_tru INT, IN pID_huyen_thuong_tru INT, IN pDia_chi_noi_o VARCHAR(500), IN pID_tinh_noi_o INT,
    IN pID_huyen_noi_o INT, IN pID_ton_giao INT, IN pID_dan_toc INT, IN pID_quoc_tich INT,
    IN pID_tinh_trang_hon_nhan INT, IN pID_thanh_phan_gia_dinh INT, IN pID_thanh_phan_ban_than INT, IN pSo_CMND VARCHAR(50),
    IN pNgay_cap_CMND DATETIME, IN pNoi_cap_CMND VARCHAR(200), IN pDien_thoai_di_dong VARCHAR(50), IN pDien_thoai_nha_rieng VARCHAR(50),
    IN pDien_thoai_co_quan VARCHAR(50), IN pEmail VARCHAR(200), IN pSo_tai_khoan_ngan_hang VARCHAR(50), IN pTen_ngan_hang VARCHAR(200),
    IN pChi_nhanh_ngan_hang VARCHAR(200), IN pSo_so_BHXH VARCHAR(50), IN pNoi_cap_so_BHXH VARCHAR(200), IN pNgay_cap_so_BHXH DATETIME,
    IN pCo_so_BHXH_khong BOOLEAN, IN pNgay_tham_gia_BHXH DATETIME, IN pTham_gia_BHXH BOOLEAN, IN pGhi_chu_BHXH VARCHAR(500),
    IN pMa_so_tcn VARCHAR(50), IN pNgay_cap_tcn DATETIME, IN pDon_vi_quan_ly_tcn VARCHAR(200), IN pCreateUserName VARCHAR(100),
    IN pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrHoSoChinh (ID_phong_ban, ID_trang_thai_lam_viec, url_anh, Ma_can_bo, Ho_ten, ID_gioi_tinh,
        Ten_goi_khac, Bi_danh, Ngay_sinh, Dia_chi_noi_sinh, ID_tinh_noi_sinh, ID_huyen_noi_sinh,
        Dia_chi_que_quan, ID_tinh_que_quan, ID_huyen_que_quan, Dia_chi_thuong_tru, ID_tinh_thuong_tru, ID_huyen_thuong_tru,
        Dia_chi_noi_o, ID_tinh_noi_o, ID_huyen_noi_o, ID_ton_giao, ID_dan_toc, ID_quoc_tich,
        ID_tinh_trang_hon_nhan, ID_thanh_phan_gia_dinh, ID_thanh_phan_ban_than, So_CMND, Ngay_cap_CMND, Noi_cap_CMND,
        Dien_thoai_di_dong, Dien_thoai_nha_rieng, Dien_thoai_co_quan, Email, So_tai_khoan_ngan_hang, Ten_ngan_hang,
        Chi_nhanh_ngan_hang, So_so_BHXH, Noi_cap_so_BHXH, Ngay_cap_so_BHXH, Co_so_BHXH_khong, Ngay_tham_gia_BHXH,
        Tham_gia_BHXH, Ghi_chu_BHXH, Ma_so_tcn, Ngay_cap_tcn, Don_vi_quan_ly_tcn, CreateUserName,
        ModifyUserName,
        CreateDate, ModifyDate)
    VALUES (pID_phong_ban, pID_trang_thai_lam_viec, purl_anh, pMa_can_bo, pHo_ten, pID_gioi_tinh,
        pTen_goi_khac, pBi_danh, pNgay_sinh, pDia_chi_noi_sinh, pID_tinh_noi_sinh, pID_huyen_noi_sinh,
        pDia_chi_que_quan, pID_tinh_que_quan, pID_huyen_que_quan, pDia_chi_thuong_tru, pID_tinh_thuong_tru, pID_huyen_thuong_tru,
        pDia_chi_noi_o, pID_tinh_noi_o, pID_huyen_noi_o, pID_ton_giao, pID_dan_toc, pID_quoc_tich,
        pID_tinh_trang_hon_nhan, pID_thanh_phan_gia_dinh, pID_thanh_phan_ban_than, pSo_CMND, pNgay_cap_CMND, pNoi_cap_CMND,
        pDien_thoai_di_dong, pDien_thoai_nha_rieng, pDien_thoai_co_quan, pEmail, pSo_tai_khoan_ngan_hang, pTen_ngan_hang,
        pChi_nhanh_ngan_hang, pSo_so_BHXH, pNoi_cap_so_BHXH, pNgay_cap_so_BHXH, pCo_so_BHXH_khong, pNgay_tham_gia_BHXH,
        pTham_gia_BHXH, pGhi_chu_BHXH, pMa_so_tcn, pNgay_cap_tcn, pDon_vi_quan_ly_tcn, pCreateUserName,
        pModifyUserName,
        NOW(), NOW());
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Update(IN pID_can_bo INT, IN pID_phong_ban INT, IN pID_trang_thai_lam_viec INT, IN purl_anh VARCHAR(500),
    IN pMa_can_bo VARCHAR(50), IN pHo_ten VARCHAR(200), IN pID_gioi_tinh INT, IN pTen_goi_khac VARCHAR(200),
    IN pBi_danh VARCHAR(200), IN pNgay_sinh DATETIME, IN pDia_chi_noi_sinh VARCHAR(500), IN pID_tinh_noi_sinh INT,
    IN pID_huyen_noi_sinh INT, IN pDia_chi_que_quan VARCHAR(500), IN pID_tinh_que_quan INT, IN pID_huyen_que_quan INT,
    IN pDia_chi_thuong_tru VARCHAR(500), IN pID_tinh_thuong_tru INT, IN pID_huyen_thuong_tru INT, IN pDia_chi_noi_o VARCHAR(500),
    IN pID_tinh_noi_o INT, IN pID_huyen_noi_o INT, IN pID_ton_giao INT, IN pID_dan_toc INT,
    IN pID_quoc_tich INT, IN pID_tinh_trang_hon_nhan INT, IN pID_thanh_phan_gia_dinh INT, IN pID_thanh_phan_ban_than INT,
    IN pSo_CMND VARCHAR(50), IN pNgay_cap_CMND DATETIME, IN pNoi_cap_CMND VARCHAR(200), IN pDien_thoai_di_dong VARCHAR(50),
    IN pDien_thoai_nha_rieng VARCHAR(50), IN pDien_thoai_co_quan VARCHAR(50), IN pEmail VARCHAR(200), IN pSo_tai_khoan_ngan_hang VARCHAR(50),
    IN pTen_ngan_hang VARCHAR(200), IN pChi_nhanh_ngan_hang VARCHAR(200), IN pSo_so_BHXH VARCHAR(50), IN pNoi_cap_so_BHXH VARCHAR(200),
    IN pNgay_cap_so_BHXH DATETIME, IN pCo_so_BHXH_khong BOOLEAN, IN pNgay_tham_gia_BHXH DATETIME, IN pTham_gia_BHXH BOOLEAN,
    IN pGhi_chu_BHXH VARCHAR(500), IN pMa_so_tcn VARCHAR(50), IN pNgay_cap_tcn DATETIME, IN pDon_vi_quan_ly_tcn VARCHAR(200),
    IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinh SET ID_phong_ban = pID_phong_ban, ID_trang_thai_lam_viec = pID_trang_thai_lam_viec, url_anh = purl_anh, Ma_can_bo = pMa_can_bo,
        Ho_ten = pHo_ten, ID_gioi_tinh = pID_gioi_tinh, Ten_goi_khac = pTen_goi_khac, Bi_danh = pBi_danh,
        Ngay_sinh = pNgay_sinh, Dia_chi_noi_sinh = pDia_chi_noi_sinh, ID_tinh_noi_sinh = pID_tinh_noi_sinh, ID_huyen_noi_sinh = pID_huyen_noi_sinh,
        Dia_chi_que_quan = pDia_chi_que_quan, ID_tinh_que_quan = pID_tinh_que_quan, ID_huyen_que_quan = pID_huyen_que_quan, Dia_chi_thuong_tru = pDia_chi_thuong_tru,
        ID_tinh_thuong_tru = pID_tinh_thuong_tru, ID_huyen_thuong_tru = pID_huyen_thuong_tru, Dia_chi_noi_o = pDia_chi_noi_o, ID_tinh_noi_o = pID_tinh_noi_o,
        ID_huyen_noi_o = pID_huyen_noi_o, ID_ton_giao = pID_ton_giao, ID_dan_toc = pID_dan_toc, ID_quoc_tich = pID_quoc_tich,
        ID_tinh_trang_hon_nhan = pID_tinh_trang_hon_nhan, ID_thanh_phan_gia_dinh = pID_thanh_phan_gia_dinh, ID_thanh_phan_ban_than = pID_thanh_phan_ban_than, So_CMND = pSo_CMND,
        Ngay_cap_CMND = pNgay_cap_CMND, Noi_cap_CMND = pNoi_cap_CMND, Dien_thoai_di_dong = pDien_thoai_di_dong, Dien_thoai_nha_rieng = pDien_thoai_nha_rieng,
        Dien_thoai_co_quan = pDien_thoai_co_quan, Email = pEmail, So_tai_khoan_ngan_hang = pSo_tai_khoan_ngan_hang, Ten_ngan_hang = pTen_ngan_hang,
        Chi_nhanh_ngan_hang = pChi_nhanh_ngan_hang, So_so_BHXH = pSo_so_BHXH, Noi_cap_so_BHXH = pNoi_cap_so_BHXH, Ngay_cap_so_BHXH = pNgay_cap_so_BHXH,
        Co_so_BHXH_khong = pCo_so_BHXH_khong, Ngay_tham_gia_BHXH = pNgay_tham_gia_BHXH, Tham_gia_BHXH = pTham_gia_BHXH, Ghi_chu_BHXH = pGhi_chu_BHXH,
        Ma_so_tcn = pMa_so_tcn, Ngay_cap_tcn = pNgay_cap_tcn, Don_vi_quan_ly_tcn = pDon_vi_quan_ly_tcn, ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
-- Import: the record with this staff code takes the values given
CREATE PROCEDURE sp_hrHoSoChinh_Update_TheoMa(IN pID_can_bo INT, IN pID_phong_ban INT, IN pID_trang_thai_lam_viec INT, IN purl_anh VARCHAR(500),
    IN pMa_can_bo VARCHAR(50), IN pHo_ten VARCHAR(200), IN pID_gioi_tinh INT, IN pTen_goi_khac VARCHAR(200),
    IN pBi_danh VARCHAR(200), IN pNgay_sinh DATETIME, IN pDia_chi_noi_sinh VARCHAR(500), IN pID_tinh_noi_sinh INT,
    IN pID_huyen_noi_sinh INT, IN pDia_chi_que_quan VARCHAR(500), IN pID_tinh_que_quan INT, IN pID_huyen_que_quan INT,
    IN pDia_chi_thuong_tru VARCHAR(500), IN pID_tinh_thuong_tru INT, IN pID_huyen_thuong_tru INT, IN pDia_chi_noi_o VARCHAR(500),
    IN pID_tinh_noi_o INT, IN pID_huyen_noi_o INT, IN pID_ton_giao INT, IN pID_dan_toc INT,
    IN pID_quoc_tich INT, IN pID_tinh_trang_hon_nhan INT, IN pID_thanh_phan_gia_dinh INT, IN pID_thanh_phan_ban_than INT,
    IN pSo_CMND VARCHAR(50), IN pNgay_cap_CMND DATETIME, IN pNoi_cap_CMND VARCHAR(200), IN pDien_thoai_di_dong VARCHAR(50),
    IN pDien_thoai_nha_rieng VARCHAR(50), IN pDien_thoai_co_quan VARCHAR(50), IN pEmail VARCHAR(200), IN pSo_tai_khoan_ngan_hang VARCHAR(50),
    IN pTen_ngan_hang VARCHAR(200), IN pChi_nhanh_ngan_hang VARCHAR(200), IN pSo_so_BHXH VARCHAR(50), IN pNoi_cap_so_BHXH VARCHAR(200),
    IN pNgay_cap_so_BHXH DATETIME, IN pCo_so_BHXH_khong BOOLEAN, IN pNgay_tham_gia_BHXH DATETIME, IN pTham_gia_BHXH BOOLEAN,
    IN pGhi_chu_BHXH VARCHAR(500), IN pMa_so_tcn VARCHAR(50), IN pNgay_cap_tcn DATETIME, IN pDon_vi_quan_ly_tcn VARCHAR(200),
    IN pCreateUserName VARCHAR(100), IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinh SET ID_phong_ban = pID_phong_ban, ID_trang_thai_lam_viec = pID_trang_thai_lam_viec, url_anh = purl_anh, Ho_ten = pHo_ten,
        ID_gioi_tinh = pID_gioi_tinh, Ten_goi_khac = pTen_goi_khac, Bi_danh = pBi_danh, Ngay_sinh = pNgay_sinh,
        Dia_chi_noi_sinh = pDia_chi_noi_sinh, ID_tinh_noi_sinh = pID_tinh_noi_sinh, ID_huyen_noi_sinh = pID_huyen_noi_sinh, Dia_chi_que_quan = pDia_chi_que_quan,
        ID_tinh_que_quan = pID_tinh_que_quan, ID_huyen_que_quan = pID_huyen_que_quan, Dia_chi_thuong_tru = pDia_chi_thuong_tru, ID_tinh_thuong_tru = pID_tinh_thuong_tru,
        ID_huyen_thuong_tru = pID_huyen_thuong_tru, Dia_chi_noi_o = pDia_chi_noi_o, ID_tinh_noi_o = pID_tinh_noi_o, ID_huyen_noi_o = pID_huyen_noi_o,
        ID_ton_giao = pID_ton_giao, ID_dan_toc = pID_dan_toc, ID_quoc_tich = pID_quoc_tich, ID_tinh_trang_hon_nhan = pID_tinh_trang_hon_nhan,
        ID_thanh_phan_gia_dinh = pID_thanh_phan_gia_dinh, ID_thanh_phan_ban_than = pID_thanh_phan_ban_than, So_CMND = pSo_CMND, Ngay_cap_CMND = pNgay_cap_CMND,
        Noi_cap_CMND = pNoi_cap_CMND, Dien_thoai_di_dong = pDien_thoai_di_dong, Dien_thoai_nha_rieng = pDien_thoai_nha_rieng, Dien_thoai_co_quan = pDien_thoai_co_quan,
        Email = pEmail, So_tai_khoan_ngan_hang = pSo_tai_khoan_ngan_hang, Ten_ngan_hang = pTen_ngan_hang, Chi_nhanh_ngan_hang = pChi_nhanh_ngan_hang,
        So_so_BHXH = pSo_so_BHXH, Noi_cap_so_BHXH = pNoi_cap_so_BHXH, Ngay_cap_so_BHXH = pNgay_cap_so_BHXH, Co_so_BHXH_khong = pCo_so_BHXH_khong,
        Ngay_tham_gia_BHXH = pNgay_tham_gia_BHXH, Tham_gia_BHXH = pTham_gia_BHXH, Ghi_chu_BHXH = pGhi_chu_BHXH, Ma_so_tcn = pMa_so_tcn,
        Ngay_cap_tcn = pNgay_cap_tcn, Don_vi_quan_ly_tcn = pDon_vi_quan_ly_tcn, ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE Ma_can_bo = pMa_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_KeKhaiTaiSan_Update(IN pID_can_bo INT, IN pKe_khai_tai_san BOOLEAN, IN pGhi_chu_ke_khai_tai_san VARCHAR(500))
BEGIN
    UPDATE hrHoSoChinh SET Ke_khai_tai_san = pKe_khai_tai_san, Ghi_chu_ke_khai_tai_san = pGhi_chu_ke_khai_tai_san WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Update_TrangThaiLamViec(IN pID_can_bo INT, IN pID_trang_thai_lam_viec INT, IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinh SET ID_trang_thai_lam_viec = pID_trang_thai_lam_viec, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
-- Transfer: the staff member moves to the new department
CREATE PROCEDURE sp_hrHoSoChinh_Update_ThuyenChuyen(IN pID_can_bo INT, IN pID_phong_ban_moi INT, IN pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrHoSoChinh SET ID_phong_ban = pID_phong_ban_moi, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_TaiKhoanDangNhap_Update(IN pID_can_bo INT, IN pUserName VARCHAR(100), IN pPassWord VARCHAR(200))
BEGIN
    UPDATE hrHoSoChinh SET UserName = pUserName, PassWord = pPassWord WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Delete(IN pID_can_bo INT)
BEGIN
    DELETE FROM hrHoSoChinh WHERE ID_can_bo = pID_can_bo;
END$$
-- Another staff record with this code (the one being edited, ID_can_bo, is left out)
CREATE PROCEDURE sp_hrHoSoChinh_CheckExist_MaCanbo(IN pMa_can_bo VARCHAR(50), IN pID_can_bo INT)
BEGIN
    SELECT ID_can_bo, Ma_can_bo, Ho_ten FROM hrHoSoChinh WHERE Ma_can_bo = pMa_can_bo AND ID_can_bo <> IFNULL(pID_can_bo, 0);
END$$
CREATE PROCEDURE sp_hrHoSoChinh_Import_CheckExist_MaCanbo(IN pMa_can_bo VARCHAR(50))
BEGIN
    SELECT ID_can_bo, Ma_can_bo, Ho_ten FROM hrHoSoChinh WHERE Ma_can_bo = pMa_can_bo;
END$$
DELIMITER ;
