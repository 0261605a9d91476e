-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanhSachThiCaiThien_DAL's
-- procedures (the term's list of students sitting a course's exam again to improve their mark).
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_Mon_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_SinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachThiCaiThien_CheckExist;
DELIMITER $$
-- The courses with registrations of the given classes' students (comma-separated IDs) this term
CREATE PROCEDURE sp_svDanhSachThiCaiThien_Mon_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000))
BEGIN
    SELECT t.ID_mon, m.Ky_hieu, m.Ten_mon, MAX(t.So_hoc_trinh) AS So_hoc_trinh, COUNT(DISTINCT t.ID_sv) AS So_sv
    FROM svDanhSachThiCaiThien t
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY t.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY m.Ky_hieu;
END$$
-- The registered students of those classes for the course, with their best course mark so far
CREATE PROCEDURE sp_svDanhSachThiCaiThien_SinhVien_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT t.*, v.Ma_sv, v.Ho_ten, v.Ngay_sinh, v.ID_lop, v.Ten_lop,
           (SELECT MAX(h.TBCHP) FROM svDiem d JOIN svDiemHocPhan h ON h.ID_diem = d.ID_diem
            WHERE d.ID_sv = t.ID_sv AND d.ID_mon = t.ID_mon) AS TBCHP
    FROM svDanhSachThiCaiThien t
    JOIN vsvSinhVienLop v ON v.ID_sv = t.ID_sv AND v.Active = 1
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.ID_mon = pID_mon
      AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
CREATE PROCEDURE sp_svDanhSachThiCaiThien_Insert(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT, pSo_hoc_trinh INT,
    pNgay_cap_nhat DATETIME)
BEGIN
    INSERT INTO svDanhSachThiCaiThien (Hoc_ky, Nam_hoc, ID_sv, ID_mon, So_hoc_trinh, Ngay_cap_nhat)
    VALUES (pHoc_ky, pNam_hoc, pID_sv, pID_mon, pSo_hoc_trinh, IFNULL(pNgay_cap_nhat, NOW()));
END$$
-- The registration named by term, student and course (or by its ID when one is given)
CREATE PROCEDURE sp_svDanhSachThiCaiThien_Update(pID_dk_thi_lai INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT,
    pSo_hoc_trinh INT, pNgay_cap_nhat DATETIME)
BEGIN
    UPDATE svDanhSachThiCaiThien SET So_hoc_trinh = pSo_hoc_trinh, Ngay_cap_nhat = IFNULL(pNgay_cap_nhat, NOW())
    WHERE (IFNULL(pID_dk_thi_lai, 0) <> 0 AND ID_dk_thi_lai = pID_dk_thi_lai)
       OR (IFNULL(pID_dk_thi_lai, 0) = 0 AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon);
END$$
CREATE PROCEDURE sp_svDanhSachThiCaiThien_Delete(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT)
BEGIN
    DELETE FROM svDanhSachThiCaiThien WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon;
END$$
CREATE PROCEDURE sp_svDanhSachThiCaiThien_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT)
BEGIN
    SELECT * FROM svDanhSachThiCaiThien WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon;
END$$
DELIMITER ;
