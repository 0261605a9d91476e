-- MariaDB stand-in for the product's SQL Server database (not part of the product): DanhSachHocLai_DAL's
-- procedures (the term's list of students re-studying a course, in which re-study class, and the
-- per-faculty count of students re-studying or re-sitting).
DROP PROCEDURE IF EXISTS sp_svDiemThi_TongHop_SinhVien_HocLaiThiLai_TheoKhoa_Load;
DROP PROCEDURE IF EXISTS svDanhSachHocLai_Mon_Load_ky;
DROP PROCEDURE IF EXISTS svDanhSachHocLai_Mon_Load_List;
DROP PROCEDURE IF EXISTS svDanhSachHocLai_SinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocLai_Insert;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocLai_Update;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocLai_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocLai_CheckExist;
DELIMITER $$
-- Per faculty: students re-studying a course this term, and students sitting a course's exam a
-- second or later time this term
CREATE PROCEDURE sp_svDiemThi_TongHop_SinhVien_HocLaiThiLai_TheoKhoa_Load(pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT k.ID_khoa, k.Ma_khoa, k.Ten_khoa,
           (SELECT COUNT(DISTINCT hl.ID_sv) FROM svDanhSachHocLai hl JOIN vsvSinhVienLop v ON v.ID_sv = hl.ID_sv AND v.Active = 1
            WHERE v.ID_khoa = k.ID_khoa AND hl.Hoc_ky = pHoc_ky AND hl.Nam_hoc = pNam_hoc) AS So_sv_hoc_lai,
           (SELECT COUNT(DISTINCT d.ID_sv) FROM svDiemThi dt JOIN svDiem d ON d.ID_diem = dt.ID_diem
            JOIN vsvSinhVienLop v ON v.ID_sv = d.ID_sv AND v.Active = 1
            WHERE v.ID_khoa = k.ID_khoa AND dt.Lan_thi > 1 AND dt.Hoc_ky_thi = pHoc_ky AND dt.Nam_hoc_thi = pNam_hoc) AS So_sv_thi_lai
    FROM svKhoa k
    HAVING So_sv_hoc_lai > 0 OR So_sv_thi_lai > 0
    ORDER BY k.Ma_khoa;
END$$
-- The course's re-study classes this term with their students
CREATE PROCEDURE svDanhSachHocLai_Mon_Load_ky(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT)
BEGIN
    SELECT hl.ID_mon, m.Ky_hieu, m.Ten_mon, hl.Ten_lop_hoc_lai, COUNT(DISTINCT hl.ID_sv) AS So_sv
    FROM svDanhSachHocLai hl
    JOIN svMonHoc m ON m.ID_mon = hl.ID_mon
    WHERE hl.Hoc_ky = pHoc_ky AND hl.Nam_hoc = pNam_hoc AND hl.ID_mon = pID_mon
    GROUP BY hl.ID_mon, m.Ky_hieu, m.Ten_mon, hl.Ten_lop_hoc_lai
    ORDER BY hl.Ten_lop_hoc_lai;
END$$
-- The courses re-studied this term by the given classes' students (comma-separated IDs)
CREATE PROCEDURE svDanhSachHocLai_Mon_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000))
BEGIN
    SELECT hl.ID_mon, m.Ky_hieu, m.Ten_mon, MAX(hl.So_hoc_trinh) AS So_hoc_trinh, COUNT(DISTINCT hl.ID_sv) AS So_sv
    FROM svDanhSachHocLai hl
    JOIN vsvSinhVienLop v ON v.ID_sv = hl.ID_sv AND v.Active = 1
    JOIN svMonHoc m ON m.ID_mon = hl.ID_mon
    WHERE hl.Hoc_ky = pHoc_ky AND hl.Nam_hoc = pNam_hoc AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY hl.ID_mon, m.Ky_hieu, m.Ten_mon
    ORDER BY m.Ky_hieu;
END$$
CREATE PROCEDURE svDanhSachHocLai_SinhVien_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT hl.*, v.Ma_sv, v.Ho_ten, v.Ngay_sinh, v.Ten_lop
    FROM svDanhSachHocLai hl
    JOIN vsvSinhVienLop v ON v.ID_sv = hl.ID_sv AND v.Active = 1
    WHERE hl.Hoc_ky = pHoc_ky AND hl.Nam_hoc = pNam_hoc AND hl.ID_mon = pID_mon
      AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
CREATE PROCEDURE sp_svDanhSachHocLai_Insert(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT, pSo_hoc_trinh INT,
    pTen_lop_hoc_lai VARCHAR(100), pID_lop INT)
BEGIN
    INSERT INTO svDanhSachHocLai (Hoc_ky, Nam_hoc, ID_sv, ID_mon, So_hoc_trinh, Ten_lop_hoc_lai, ID_lop)
    VALUES (pHoc_ky, pNam_hoc, pID_sv, pID_mon, pSo_hoc_trinh, pTen_lop_hoc_lai, pID_lop);
END$$
-- The registration named by term, student and course (or by its ID when one is given)
CREATE PROCEDURE sp_svDanhSachHocLai_Update(pID_dk_hoc_lai INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT,
    pSo_hoc_trinh INT, pTen_lop_hoc_lai VARCHAR(100), pID_lop INT)
BEGIN
    UPDATE svDanhSachHocLai SET So_hoc_trinh = pSo_hoc_trinh, Ten_lop_hoc_lai = pTen_lop_hoc_lai, ID_lop = pID_lop
    WHERE (IFNULL(pID_dk_hoc_lai, 0) <> 0 AND ID_dk_hoc_lai = pID_dk_hoc_lai)
       OR (IFNULL(pID_dk_hoc_lai, 0) = 0 AND Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon);
END$$
CREATE PROCEDURE sp_svDanhSachHocLai_Delete(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT)
BEGIN
    DELETE FROM svDanhSachHocLai WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon;
END$$
-- The student already in that re-study class of the course this term
CREATE PROCEDURE sp_svDanhSachHocLai_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_sv INT, pID_mon INT, pTen_lop_hoc_lai VARCHAR(100))
BEGIN
    SELECT * FROM svDanhSachHocLai
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND ID_sv = pID_sv AND ID_mon = pID_mon
      AND IFNULL(Ten_lop_hoc_lai, '') = IFNULL(pTen_lop_hoc_lai, '');
END$$
DELIMITER ;
