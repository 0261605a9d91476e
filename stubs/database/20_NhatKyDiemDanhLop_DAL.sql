-- MariaDB stand-in for the product's SQL Server database (not part of the product): NhatKyDiemDanhLop_DAL's
-- procedures (the attendance log of each taught session: lecturer, room, headcounts, periods taught,
-- remarks; the lecturers' summary over a period).
DROP PROCEDURE IF EXISTS sp_svNhatKyDiemDanhLop_Load;
DROP PROCEDURE IF EXISTS sp_svChuongTrinhDaoTaoChiTietTheoLop_Load_List;
DROP PROCEDURE IF EXISTS sp_NhatKyDiemDanhLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemDanhGiangVien_TongHop_Load_List;
DROP PROCEDURE IF EXISTS sp_svNhatKyDiemDanhLop_Insert;
DROP PROCEDURE IF EXISTS sp_svNhatKyDiemDanhLop_Update;
DROP PROCEDURE IF EXISTS sp_svNhatKyDiemDanhLop_Delete;
DROP PROCEDURE IF EXISTS sp_svNhatKyDiemDanhLop_CheckExist;
DELIMITER $$
-- The term's log of the given classes (comma-separated IDs)
CREATE PROCEDURE sp_svNhatKyDiemDanhLop_Load(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lops VARCHAR(8000))
BEGIN
    SELECT n.*, l.Ten_lop, m.Ky_hieu, m.Ten_mon, gv.Ma_cb, gv.Ho_ten
    FROM svNhatKyDiemDanhLop n
    LEFT JOIN svLop l ON l.ID_lop = n.ID_lop
    LEFT JOIN svMonHoc m ON m.ID_mon = n.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = n.ID_cb
    WHERE n.Hoc_ky = pHoc_ky AND n.Nam_hoc = pNam_hoc AND FIND_IN_SET(n.ID_lop, REPLACE(IFNULL(pdsID_lops, ''), ' ', '')) > 0
    ORDER BY n.Ngay_diem_danh, n.Ca_hoc, l.Ten_lop;
END$$
-- The courses of the class's training programme
CREATE PROCEDURE sp_svChuongTrinhDaoTaoChiTietTheoLop_Load_List(pID_lop INT)
BEGIN
    SELECT ct.*, m.Ky_hieu, m.Ten_mon
    FROM svLop l
    JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = l.ID_dt
    JOIN svMonHoc m ON m.ID_mon = ct.ID_mon
    WHERE l.ID_lop = pID_lop
    ORDER BY ct.Ky_thu, m.Ky_hieu;
END$$
CREATE PROCEDURE sp_NhatKyDiemDanhLop_Load_List()
BEGIN
    SELECT n.*, l.Ten_lop, m.Ky_hieu, m.Ten_mon, gv.Ho_ten
    FROM svNhatKyDiemDanhLop n
    LEFT JOIN svLop l ON l.ID_lop = n.ID_lop
    LEFT JOIN svMonHoc m ON m.ID_mon = n.ID_mon
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = n.ID_cb
    ORDER BY n.Ngay_diem_danh DESC, n.Ca_hoc;
END$$
-- Per lecturer, the sessions logged for the given classes between the dates (in one session of
-- the day when Ca_hoc is given): sessions, periods taught, sessions missed and made up, minutes lost
CREATE PROCEDURE sp_svDiemDanhGiangVien_TongHop_Load_List(pTu_ngay DATETIME, pDen_ngay DATETIME, pCa_hoc INT, pdsID_lop VARCHAR(8000))
BEGIN
    SELECT n.ID_cb, gv.Ma_cb, gv.Ho_ten, COUNT(*) AS So_buoi, SUM(IFNULL(n.So_tiet_day, 0)) AS So_tiet_day,
           SUM(IFNULL(n.Tong_so_tiet, 0)) AS Tong_so_tiet, SUM(n.Nghi_hoc) AS So_buoi_nghi, SUM(n.Hoc_bu) AS So_buoi_bu,
           SUM(IFNULL(n.So_phut_that_thoat, 0)) AS So_phut_that_thoat
    FROM svNhatKyDiemDanhLop n
    LEFT JOIN tkbGiaoVien gv ON gv.ID_cb = n.ID_cb
    WHERE DATE(n.Ngay_diem_danh) BETWEEN DATE(pTu_ngay) AND DATE(pDen_ngay) AND (IFNULL(pCa_hoc, 0) = 0 OR n.Ca_hoc = pCa_hoc)
      AND FIND_IN_SET(n.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY n.ID_cb, gv.Ma_cb, gv.Ho_ten
    ORDER BY gv.Ho_ten;
END$$
CREATE PROCEDURE sp_svNhatKyDiemDanhLop_Insert(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop INT, pID_mon INT, pID_cb INT,
    pPhong_hoc VARCHAR(50), pNgay_diem_danh DATETIME, pThu_diem_danh INT, pCa_hoc INT, pNhom_thu INT, pTen_lop_ghep VARCHAR(200),
    pLop_ghep BOOLEAN, pSi_so_lop INT, pSi_so_di_hoc INT, pTong_so_tiet INT, pSo_tiet_day INT, pGhi_chu VARCHAR(500),
    pSo_phut_that_thoat INT, pKhong_ghi_hinh BOOLEAN, pKhong_thoat_lop BOOLEAN, pNghi_hoc BOOLEAN, pHoc_bu BOOLEAN,
    pKhong_bat_cam BOOLEAN, pCreateDate DATETIME, pCreateUserName VARCHAR(50), pSi_so_lop_dd INT, pSi_so_di_hoc_dd INT, pID_lop_tc INT)
BEGIN
    INSERT INTO svNhatKyDiemDanhLop (Hoc_ky, Nam_hoc, ID_lop, ID_mon, ID_cb, Phong_hoc, Ngay_diem_danh, Thu_diem_danh, Ca_hoc, Nhom_thu,
        Ten_lop_ghep, Lop_ghep, Si_so_lop, Si_so_di_hoc, Tong_so_tiet, So_tiet_day, Ghi_chu, So_phut_that_thoat, Khong_ghi_hinh,
        Khong_thoat_lop, Nghi_hoc, Hoc_bu, Khong_bat_cam, CreateDate, CreateUserName, Si_so_lop_dd, Si_so_di_hoc_dd, ID_lop_tc)
    VALUES (pHoc_ky, pNam_hoc, pID_lop, pID_mon, pID_cb, pPhong_hoc, pNgay_diem_danh, pThu_diem_danh, pCa_hoc, pNhom_thu,
        pTen_lop_ghep, IFNULL(pLop_ghep, 0), pSi_so_lop, pSi_so_di_hoc, pTong_so_tiet, pSo_tiet_day, pGhi_chu, pSo_phut_that_thoat,
        IFNULL(pKhong_ghi_hinh, 0), IFNULL(pKhong_thoat_lop, 0), IFNULL(pNghi_hoc, 0), IFNULL(pHoc_bu, 0), IFNULL(pKhong_bat_cam, 0),
        IFNULL(pCreateDate, NOW()), pCreateUserName, pSi_so_lop_dd, pSi_so_di_hoc_dd, pID_lop_tc);
END$$
CREATE PROCEDURE sp_svNhatKyDiemDanhLop_Update(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop INT, pID_mon INT, pID_cb INT,
    pPhong_hoc VARCHAR(50), pNgay_diem_danh DATETIME, pThu_diem_danh INT, pCa_hoc INT, pNhom_thu INT, pTen_lop_ghep VARCHAR(200),
    pLop_ghep BOOLEAN, pSi_so_lop INT, pSi_so_di_hoc INT, pTong_so_tiet INT, pSo_tiet_day INT, pGhi_chu VARCHAR(500),
    pSo_phut_that_thoat INT, pKhong_ghi_hinh BOOLEAN, pKhong_thoat_lop BOOLEAN, pNghi_hoc BOOLEAN, pHoc_bu BOOLEAN,
    pKhong_bat_cam BOOLEAN, pModifyDate DATETIME, pModifyUserName VARCHAR(50), pID_nhat_ky_diem_danh INT, pSi_so_lop_dd INT,
    pSi_so_di_hoc_dd INT)
BEGIN
    UPDATE svNhatKyDiemDanhLop SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_lop = pID_lop, ID_mon = pID_mon, ID_cb = pID_cb,
        Phong_hoc = pPhong_hoc, Ngay_diem_danh = pNgay_diem_danh, Thu_diem_danh = pThu_diem_danh, Ca_hoc = pCa_hoc,
        Nhom_thu = pNhom_thu, Ten_lop_ghep = pTen_lop_ghep, Lop_ghep = IFNULL(pLop_ghep, 0), Si_so_lop = pSi_so_lop,
        Si_so_di_hoc = pSi_so_di_hoc, Tong_so_tiet = pTong_so_tiet, So_tiet_day = pSo_tiet_day, Ghi_chu = pGhi_chu,
        So_phut_that_thoat = pSo_phut_that_thoat, Khong_ghi_hinh = IFNULL(pKhong_ghi_hinh, 0),
        Khong_thoat_lop = IFNULL(pKhong_thoat_lop, 0), Nghi_hoc = IFNULL(pNghi_hoc, 0), Hoc_bu = IFNULL(pHoc_bu, 0),
        Khong_bat_cam = IFNULL(pKhong_bat_cam, 0), ModifyDate = IFNULL(pModifyDate, NOW()), ModifyUserName = pModifyUserName,
        Si_so_lop_dd = pSi_so_lop_dd, Si_so_di_hoc_dd = pSi_so_di_hoc_dd
    WHERE ID_nhat_ky_diem_danh = pID_nhat_ky_diem_danh;
END$$
CREATE PROCEDURE sp_svNhatKyDiemDanhLop_Delete(pID_nhat_ky_diem_danh INT)
BEGIN
    DELETE FROM svNhatKyDiemDanhLop WHERE ID_nhat_ky_diem_danh = pID_nhat_ky_diem_danh;
END$$
-- The same session already logged: lecturer, class (or credit class), course, day, session of the
-- day, weekday group and merged-class name
CREATE PROCEDURE sp_svNhatKyDiemDanhLop_CheckExist(pID_cb INT, pID_lop INT, pID_mon INT, pNgay_diem_danh DATETIME, pCa_hoc INT,
    pNhom_thu INT, pTen_lop_ghep VARCHAR(200), pID_lop_tc INT)
BEGIN
    SELECT * FROM svNhatKyDiemDanhLop
    WHERE ID_cb = pID_cb AND IFNULL(ID_lop, 0) = IFNULL(pID_lop, 0) AND IFNULL(ID_lop_tc, 0) = IFNULL(pID_lop_tc, 0)
      AND ID_mon = pID_mon AND DATE(Ngay_diem_danh) = DATE(pNgay_diem_danh) AND IFNULL(Ca_hoc, 0) = IFNULL(pCa_hoc, 0)
      AND IFNULL(Nhom_thu, 0) = IFNULL(pNhom_thu, 0) AND IFNULL(Ten_lop_ghep, '') = IFNULL(pTen_lop_ghep, '');
END$$
DELIMITER ;
