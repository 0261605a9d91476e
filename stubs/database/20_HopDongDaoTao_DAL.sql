-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- HopDongDaoTao_DAL (training contracts).
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Insert;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Update;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Update_DHCNDA;
DROP PROCEDURE IF EXISTS sp_svHopDongDaoTao_Delete;
DELIMITER $$
-- Contracts (closed or open ones when Thanh_ly_hop_dong is given) with the sums the entity carries:
-- Thanh_tien = students x fee, Tong_thu adds the extras, Da_thanh_toan = payments received,
-- So_tien_da_tra_benA = payments made back to party A.
CREATE PROCEDURE sp_svHopDongDaoTao_Load_List(IN pThanh_ly_hop_dong BOOLEAN)
BEGIN
    SELECT h.*, IFNULL(h.So_hoc_vien, 0) * IFNULL(h.Muc_hoc_phi, 0) AS Thanh_tien,
           IFNULL(h.So_hoc_vien, 0) * IFNULL(h.Muc_hoc_phi, 0) + IFNULL(h.So_tien_bo_sung1, 0) + IFNULL(h.So_tien_bo_sung2, 0) AS Tong_thu,
           IFNULL(t.Da_thu, 0) AS Da_thanh_toan,
           IFNULL(h.So_hoc_vien, 0) * IFNULL(h.Muc_hoc_phi, 0) + IFNULL(h.So_tien_bo_sung1, 0) + IFNULL(h.So_tien_bo_sung2, 0) - IFNULL(t.Da_thu, 0) AS So_tien_con_lai,
           IFNULL(t.Da_chi, 0) AS So_tien_da_tra_benA,
           IFNULL(h.So_tien_tra_benA, 0) - IFNULL(t.Da_chi, 0) AS So_tien_con_lai_benA
    FROM svHopDongDaoTao h
    LEFT JOIN (SELECT ID_hd, SUM(CASE WHEN Thu = 1 THEN So_tien ELSE 0 END) AS Da_thu,
                      SUM(CASE WHEN Chi = 1 THEN So_tien ELSE 0 END) AS Da_chi
               FROM svHopDongDaoTaoThanhToan GROUP BY ID_hd) t ON t.ID_hd = h.ID_hd
    WHERE pThanh_ly_hop_dong IS NULL OR h.Thanh_ly_hop_dong = pThanh_ly_hop_dong
    ORDER BY h.Ngay_ky_hd, h.So_HD;
END$$
CREATE PROCEDURE sp_svHopDongDaoTao_Load_List_All()
BEGIN
    CALL sp_svHopDongDaoTao_Load_List(NULL);
END$$
CREATE PROCEDURE sp_svHopDongDaoTao_Insert(IN pSo_HD VARCHAR(50), IN pNgay_ky_hd DATETIME, IN pMa_lop VARCHAR(50), IN pTen_lop VARCHAR(200),
    IN pKhoa VARCHAR(50), IN pNgay_khai_giang DATETIME, IN pDia_chi VARCHAR(300), IN pDien_thoai_lien_lac VARCHAR(50), IN pSo_hoc_vien INT,
    IN pMuc_hoc_phi INT, IN pSo_tien_bo_sung1 INT, IN pDien_giai_bo_sung1 VARCHAR(300), IN pSo_tien_bo_sung2 INT, IN pDien_giai_bo_sung2 VARCHAR(300),
    IN pThanh_toan_dot1 VARCHAR(100), IN pThanh_toan_dot2 VARCHAR(100), IN pThanh_toan_dot3 VARCHAR(100), IN pThanh_toan_dot4 VARCHAR(100),
    IN pSo_tien_tra_benA INT, IN pDien_giai_tra_benA VARCHAR(300), IN pGhi_chu VARCHAR(500), IN pCreateUserName VARCHAR(50),
    IN pModifyUserName VARCHAR(50), IN pCreateDate DATETIME, IN pModifyDate DATETIME, IN pHan_thanh_toan_dot1 DATETIME,
    IN pHan_thanh_toan_dot2 DATETIME, IN pHan_thanh_toan_dot3 DATETIME, IN pHan_thanh_toan_dot4 DATETIME, IN pThanh_ly_hop_dong BOOLEAN,
    IN pNoi_dung_hop_dong VARCHAR(1000), IN pNgay_ket_thuc_hop_dong DATETIME)
BEGIN
    INSERT INTO svHopDongDaoTao (So_HD, Ngay_ky_hd, Ma_lop, Ten_lop, Khoa, Ngay_khai_giang, Dia_chi, Dien_thoai_lien_lac, So_hoc_vien,
        Muc_hoc_phi, So_tien_bo_sung1, Dien_giai_bo_sung1, So_tien_bo_sung2, Dien_giai_bo_sung2, Thanh_toan_dot1, Thanh_toan_dot2,
        Thanh_toan_dot3, Thanh_toan_dot4, So_tien_tra_benA, Dien_giai_tra_benA, Ghi_chu, CreateUserName, ModifyUserName, CreateDate,
        ModifyDate, Han_thanh_toan_dot1, Han_thanh_toan_dot2, Han_thanh_toan_dot3, Han_thanh_toan_dot4, Thanh_ly_hop_dong,
        Noi_dung_hop_dong, Ngay_ket_thuc_hop_dong)
    VALUES (pSo_HD, pNgay_ky_hd, pMa_lop, pTen_lop, pKhoa, pNgay_khai_giang, pDia_chi, pDien_thoai_lien_lac, pSo_hoc_vien,
        pMuc_hoc_phi, pSo_tien_bo_sung1, pDien_giai_bo_sung1, pSo_tien_bo_sung2, pDien_giai_bo_sung2, pThanh_toan_dot1, pThanh_toan_dot2,
        pThanh_toan_dot3, pThanh_toan_dot4, pSo_tien_tra_benA, pDien_giai_tra_benA, pGhi_chu, pCreateUserName, pModifyUserName, pCreateDate,
        pModifyDate, pHan_thanh_toan_dot1, pHan_thanh_toan_dot2, pHan_thanh_toan_dot3, pHan_thanh_toan_dot4, IFNULL(pThanh_ly_hop_dong, 0),
        pNoi_dung_hop_dong, pNgay_ket_thuc_hop_dong);
END$$
CREATE PROCEDURE sp_svHopDongDaoTao_Update(IN pID_hd INT, IN pSo_HD VARCHAR(50), IN pNgay_ky_hd DATETIME, IN pMa_lop VARCHAR(50), IN pTen_lop VARCHAR(200),
    IN pKhoa VARCHAR(50), IN pNgay_khai_giang DATETIME, IN pDia_chi VARCHAR(300), IN pDien_thoai_lien_lac VARCHAR(50), IN pSo_hoc_vien INT,
    IN pMuc_hoc_phi INT, IN pSo_tien_bo_sung1 INT, IN pDien_giai_bo_sung1 VARCHAR(300), IN pSo_tien_bo_sung2 INT, IN pDien_giai_bo_sung2 VARCHAR(300),
    IN pThanh_toan_dot1 VARCHAR(100), IN pThanh_toan_dot2 VARCHAR(100), IN pThanh_toan_dot3 VARCHAR(100), IN pThanh_toan_dot4 VARCHAR(100),
    IN pSo_tien_tra_benA INT, IN pDien_giai_tra_benA VARCHAR(300), IN pGhi_chu VARCHAR(500), IN pCreateUserName VARCHAR(50),
    IN pModifyUserName VARCHAR(50), IN pCreateDate DATETIME, IN pModifyDate DATETIME, IN pHan_thanh_toan_dot1 DATETIME,
    IN pHan_thanh_toan_dot2 DATETIME, IN pHan_thanh_toan_dot3 DATETIME, IN pHan_thanh_toan_dot4 DATETIME, IN pThanh_ly_hop_dong BOOLEAN,
    IN pNoi_dung_hop_dong VARCHAR(1000), IN pNgay_ket_thuc_hop_dong DATETIME)
BEGIN
    UPDATE svHopDongDaoTao SET So_HD = pSo_HD, Ngay_ky_hd = pNgay_ky_hd, Ma_lop = pMa_lop, Ten_lop = pTen_lop, Khoa = pKhoa,
        Ngay_khai_giang = pNgay_khai_giang, Dia_chi = pDia_chi, Dien_thoai_lien_lac = pDien_thoai_lien_lac, So_hoc_vien = pSo_hoc_vien,
        Muc_hoc_phi = pMuc_hoc_phi, So_tien_bo_sung1 = pSo_tien_bo_sung1, Dien_giai_bo_sung1 = pDien_giai_bo_sung1,
        So_tien_bo_sung2 = pSo_tien_bo_sung2, Dien_giai_bo_sung2 = pDien_giai_bo_sung2, Thanh_toan_dot1 = pThanh_toan_dot1,
        Thanh_toan_dot2 = pThanh_toan_dot2, Thanh_toan_dot3 = pThanh_toan_dot3, Thanh_toan_dot4 = pThanh_toan_dot4,
        So_tien_tra_benA = pSo_tien_tra_benA, Dien_giai_tra_benA = pDien_giai_tra_benA, Ghi_chu = pGhi_chu,
        CreateUserName = pCreateUserName, ModifyUserName = pModifyUserName, CreateDate = pCreateDate, ModifyDate = pModifyDate,
        Han_thanh_toan_dot1 = pHan_thanh_toan_dot1, Han_thanh_toan_dot2 = pHan_thanh_toan_dot2, Han_thanh_toan_dot3 = pHan_thanh_toan_dot3,
        Han_thanh_toan_dot4 = pHan_thanh_toan_dot4, Thanh_ly_hop_dong = IFNULL(pThanh_ly_hop_dong, 0),
        Noi_dung_hop_dong = pNoi_dung_hop_dong, Ngay_ket_thuc_hop_dong = pNgay_ket_thuc_hop_dong
    WHERE ID_hd = pID_hd;
END$$
CREATE PROCEDURE sp_svHopDongDaoTao_Update_DHCNDA(IN pID_hd INT, IN pSo_tin_chi INT, IN pChi_phi_tin_chi INT)
BEGIN
    UPDATE svHopDongDaoTao SET So_tin_chi = pSo_tin_chi, Chi_phi_tin_chi = pChi_phi_tin_chi WHERE ID_hd = pID_hd;
END$$
CREATE PROCEDURE sp_svHopDongDaoTao_Delete(IN pID_hd INT)
BEGIN
    DELETE FROM svHopDongDaoTaoThanhToan WHERE ID_hd = pID_hd;
    DELETE FROM svHopDongDaoTao WHERE ID_hd = pID_hd;
END$$
DELIMITER ;
