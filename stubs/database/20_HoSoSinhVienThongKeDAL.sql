-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 HoSoSinhVienThongKeDAL: the students of the chosen classes counted per class, address and value
-- of each profile item the report can count (ID_loai_thong_ke1..10 follow its LoaiThongke order + 1:
-- gender, ethnicity, religion, admission area, nationality, age, policy group, aid kind, family
-- background, target group).
DROP PROCEDURE IF EXISTS sp_svHoSoSinhVien_ThongKeLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDoiTuongChinhSach_ThongKeLop_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachTroCap_ThongKeLop_Load_List;
DELIMITER $$
-- Profile items from the student records; the age is this year less the year of birth.
CREATE PROCEDURE sp_svHoSoSinhVien_ThongKeLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           CAST(s.ID_tinh_tt AS CHAR) AS ID_tinh, CAST(s.ID_huyen_tt AS CHAR) AS ID_huyen, s.Xa_phuong_tt AS ID_xa,
           s.ID_gioi_tinh AS ID_loai_thong_ke1, s.ID_dan_toc AS ID_loai_thong_ke2, s.Ton_giao AS ID_loai_thong_ke3,
           s.ID_khu_vuc_tuyen_sinh AS ID_loai_thong_ke4, s.ID_quoc_tich AS ID_loai_thong_ke5,
           YEAR(NOW()) - YEAR(s.Ngay_sinh) AS ID_loai_thong_ke6, CAST(NULL AS SIGNED) AS ID_loai_thong_ke7,
           CAST(NULL AS SIGNED) AS ID_loai_thong_ke8, s.ID_thanh_phan_xuat_than AS ID_loai_thong_ke9,
           s.ID_nhom_doi_tuong AS ID_loai_thong_ke10,
           COUNT(*) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM svDanhSach d
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE d.Active = 1 AND fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, s.ID_tinh_tt, s.ID_huyen_tt, s.Xa_phuong_tt,
             s.ID_gioi_tinh, s.ID_dan_toc, s.Ton_giao, s.ID_khu_vuc_tuyen_sinh, s.ID_quoc_tich, YEAR(s.Ngay_sinh),
             s.ID_thanh_phan_xuat_than, s.ID_nhom_doi_tuong;
END$$
-- Students in a policy group in the term and year ('' / 0 / NULL: any), per class and group (item 7).
CREATE PROCEDURE sp_svDoiTuongChinhSach_ThongKeLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
    IN pHoc_ky INT, IN pNam_hoc VARCHAR(20))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           CAST(s.ID_tinh_tt AS CHAR) AS ID_tinh, CAST(s.ID_huyen_tt AS CHAR) AS ID_huyen, s.Xa_phuong_tt AS ID_xa,
           x.ID_doi_tuong AS ID_loai_thong_ke7, COUNT(DISTINCT x.ID_sv) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM svDoiTuongChinhSach x
    INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = x.ID_sv
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pHoc_ky, 0) = 0 OR x.Hoc_ky = pHoc_ky)
      AND (IFNULL(pNam_hoc, '') = '' OR x.Nam_hoc = pNam_hoc)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, s.ID_tinh_tt, s.ID_huyen_tt, s.Xa_phuong_tt, x.ID_doi_tuong;
END$$
-- Students granted aid in the term and year ('' / 0 / NULL: any), per class and aid kind (item 8).
CREATE PROCEDURE sp_svDanhSachTroCap_ThongKeLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
    IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           CAST(s.ID_tinh_tt AS CHAR) AS ID_tinh, CAST(s.ID_huyen_tt AS CHAR) AS ID_huyen, s.Xa_phuong_tt AS ID_xa,
           x.ID_dt_hb AS ID_loai_thong_ke8, COUNT(DISTINCT x.ID_sv) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM svDanhSachTroCap x
    INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = x.ID_sv
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pHoc_ky, 0) = 0 OR x.Hoc_ky = pHoc_ky)
      AND (IFNULL(pNam_hoc, '') = '' OR x.Nam_hoc = pNam_hoc)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, s.ID_tinh_tt, s.ID_huyen_tt, s.Xa_phuong_tt, x.ID_dt_hb;
END$$
DELIMITER ;
