-- MariaDB stand-in for the product's SQL Server database (not part of the product): ToChucThiDangKyCaiThienDiem_DAL's
-- procedures (students' requests to sit a passed course's exam again to improve the mark, their approval,
-- and removing a term's registration window; sp_svToChucThiQuyDinhDangKy_Insert is in 20_DanhMuc_DAL.sql).
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_TheoMon_Load;
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_Insert;
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_Delete;
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_CheckExist;
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_Duyet;
DROP PROCEDURE IF EXISTS sp_svToChucThiDangKyCaiThienDiem_Update;
DROP PROCEDURE IF EXISTS sp_svToChucThiQuyDinhDangKy_Delete;
DELIMITER $$
-- The term's requests of the given classes' students (comma-separated IDs) for a course (0 = every
-- course), with the student's best course mark so far
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_TheoMon_Load(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT r.*, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, m.Ky_hieu, m.Ten_mon,
           (SELECT MAX(h.TBCHP) FROM svDiem d JOIN svDiemHocPhan h ON h.ID_diem = d.ID_diem
            WHERE d.ID_sv = r.ID_sv AND d.ID_mon = r.ID_mon) AS TBCHP
    FROM svToChucThiDangKyCaiThienDiem r
    JOIN vsvSinhVienLop v ON v.ID_sv = r.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = r.ID_mon
    WHERE r.Hoc_ky = pHoc_ky AND r.Nam_hoc = pNam_hoc AND (IFNULL(pID_mon, 0) = 0 OR r.ID_mon = pID_mon)
      AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY v.Ten_lop, v.HoTenOrder, m.Ky_hieu;
END$$
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_Insert(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pDuyet BOOLEAN,
    pHoc_ky_thi INT, pNam_hoc_thi VARCHAR(10))
BEGIN
    INSERT INTO svToChucThiDangKyCaiThienDiem (ID_sv, Hoc_ky, Nam_hoc, ID_mon, Duyet, Hoc_ky_thi, Nam_hoc_thi, Ngay_dang_ky)
    VALUES (pID_sv, pHoc_ky, pNam_hoc, pID_mon, IFNULL(pDuyet, 0), pHoc_ky_thi, pNam_hoc_thi, NOW());
END$$
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_Delete(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT)
BEGIN
    DELETE FROM svToChucThiDangKyCaiThienDiem WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_CheckExist(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT)
BEGIN
    SELECT * FROM svToChucThiDangKyCaiThienDiem WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon;
END$$
-- Approve (Trang_thai = 1) or withdraw the approval, recording who did it
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_Duyet(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pUserName VARCHAR(50),
    pTrang_thai BOOLEAN)
BEGIN
    UPDATE svToChucThiDangKyCaiThienDiem SET Duyet = IFNULL(pTrang_thai, 0), UserName = pUserName, Ngay_duyet = NOW()
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svToChucThiDangKyCaiThienDiem_Update(pID_sv INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT, pDuyet BOOLEAN,
    pGhi_chu VARCHAR(500))
BEGIN
    UPDATE svToChucThiDangKyCaiThienDiem SET Duyet = IFNULL(pDuyet, 0), Ghi_chu = pGhi_chu
    WHERE ID_sv = pID_sv AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svToChucThiQuyDinhDangKy_Delete(pHoc_ky INT, pNam_hoc VARCHAR(20))
BEGIN
    DELETE FROM svToChucThiQuyDinhDangKy WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc;
END$$
DELIMITER ;
