-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedure of
-- 001 KhenThuongThongKeDAL: the awards of a term counted per class and per kind and level, which the
-- report then adds up per group.
DROP PROCEDURE IF EXISTS sp_svKhenThuong_ThongKeLop_Load_List;
DELIMITER $$
-- Students awarded in the term (0/NULL: every term) and year ('' or NULL: every year), one row per class,
-- award kind (ID_loai_kt) and level (ID_cap_khen_thuong).
CREATE PROCEDURE sp_svKhenThuong_ThongKeLop_Load_List(IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000),
    IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, IFNULL(cn.ID_nganh, 0) AS ID_nganh,
           k.ID_loai_kt, k.ID_cap_khen_thuong, COUNT(DISTINCT k.ID_sv) AS Tong_so_sv, NOW() AS Ngay_tong_hop
    FROM svKhenThuong k
    INNER JOIN svDanhSach d ON d.ID_sv = k.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    LEFT JOIN svChuyenNganh cn ON cn.ID_chuyen_nganh = l.ID_chuyen_nganh
    WHERE fn_svLopChon(l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, pID_he, pID_khoa, pKhoa_hoc, pdsID_lop)
      AND (IFNULL(pHoc_ky, 0) = 0 OR k.Hoc_ky = pHoc_ky)
      AND (IFNULL(pNam_hoc, '') = '' OR k.Nam_hoc = pNam_hoc)
    GROUP BY l.ID_lop, l.ID_he, l.ID_khoa, l.Khoa_hoc, cn.ID_nganh, k.ID_loai_kt, k.ID_cap_khen_thuong;
END$$
DELIMITER ;
