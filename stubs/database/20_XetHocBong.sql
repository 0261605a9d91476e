-- MariaDB stand-in for the product's SQL Server database (not part of the product): the scholarship review of
-- XetHocBongDAL: the candidates of the classes with their first-attempt term summary (svDiemHocKyLan1),
-- their term conduct score and discipline, and the saved scholarship list (svDanhSachHocBong). The bands come
-- from sp_svXepLoaiHocBong_Load_List and the allowances from sp_svDanhSachTroCap_Load_List.

DROP PROCEDURE IF EXISTS sp_svDiemTongHop_DanhSachSinhVien_XetHocBong_Load_List;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocBong_Delete;
DROP PROCEDURE IF EXISTS sp_svDanhSachHocBong_Insert;
DELIMITER $$
-- The classes' students summarised for the term, with the columns the review fills in (DuDKXetHB, ID_xep_loai_hb,
-- Ma_xep_loai, Xep_loai_HB, HB_HT, HB_CS, DaXetHB, Ghi_chu). TBCMR is the average of the major courses.
CREATE PROCEDURE sp_svDiemTongHop_DanhSachSinhVien_XetHocBong_Load_List(IN pPhuong_an_xet INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10),
                                                                         IN pID_he INT, IN pID_khoa INT, IN pKhoa_hoc INT, IN pdsID_lop VARCHAR(4000))
BEGIN
    SELECT sv.ID_sv, h.ID_dt, sv.Ma_sv, sv.Ho_ten, sv.Ngay_sinh, sv.ID_lop, sv.Ten_lop, h.Hoc_ky, h.Nam_hoc,
           IFNULL(h.TBCHT10, 0) AS TBCHT10, IFNULL(h.TBCHT4, 0) AS TBCHT4,
           IFNULL(h.TBCHT10_mon_chuyen_nganh, 0) AS TBCMR10, IFNULL(h.TBCHT4_mon_chuyen_nganh, 0) AS TBCMR4,
           IFNULL(h.Tong_so_hoc_trinh, 0) AS Tong_so_hoc_trinh, IFNULL(h.Tong_so_mon_khong_dat_tbchp, 0) AS Tong_so_mon_khong_dat_tbchp,
           IFNULL(h.Tong_so_mon_khong_dat_thi, 0) AS Tong_so_mon_khong_dat_thi,
           IFNULL(h.Tong_so_mon_khong_dat_kiem_tra, 0) AS Tong_so_mon_khong_dat_kiem_tra,
           CAST(IFNULL(h.Diem_thuong_hoc_bong, 0) AS DOUBLE) AS Diem_thuong_hoc_bong,
           rl.Tong_diem_RL AS Tong_diem_rl,
           (SELECT GROUP_CONCAT(IFNULL(k.Xu_ly, k.Ly_do) SEPARATOR '; ') FROM svKyLuat k
            WHERE k.ID_sv = sv.ID_sv AND k.Hoc_ky = pHoc_ky AND k.Nam_hoc = pNam_hoc) AS Xu_ly_ky_luat,
           CAST(0 AS SIGNED) AS DuDKXetHB, CAST(0 AS SIGNED) AS ID_xep_loai_hb, CAST('' AS CHAR(20)) AS Ma_xep_loai,
           CAST('' AS CHAR(100)) AS Xep_loai_HB, CAST(0 AS DOUBLE) AS HB_HT, CAST(0 AS DOUBLE) AS HB_CS, CAST(0 AS SIGNED) AS DaXetHB,
           CAST('' AS CHAR(500)) AS Ghi_chu
    FROM svDiemHocKyLan1 h
    INNER JOIN vsvDiemTongHopSV sv ON sv.ID_sv = h.ID_sv AND sv.ID_dt = h.ID_dt
    LEFT JOIN svDiemRenLuyenHocKy rl ON rl.ID_sv = h.ID_sv AND rl.Hoc_ky = h.Hoc_ky AND rl.Nam_hoc = h.Nam_hoc
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc AND sv.Active = 1
      AND (IFNULL(pID_he, 0) = 0 OR sv.ID_he = pID_he)
      AND (IFNULL(pID_khoa, 0) = 0 OR sv.ID_khoa = pID_khoa)
      AND (IFNULL(pKhoa_hoc, 0) = 0 OR sv.Khoa_hoc = pKhoa_hoc)
      AND (IFNULL(pdsID_lop, '') = '' OR FIND_IN_SET(sv.ID_lop, REPLACE(pdsID_lop, ' ', '')) > 0)
    ORDER BY sv.Ten_lop, sv.Ma_sv;
END$$
-- Removes the saved scholarships of the plan, term and year of the classes' students
CREATE PROCEDURE sp_svDanhSachHocBong_Delete(IN pPhuong_an_xet INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pdsID_lop VARCHAR(4000))
BEGIN
    DELETE b FROM svDanhSachHocBong b
    WHERE b.Phuong_an_xet = pPhuong_an_xet AND b.Hoc_ky = pHoc_ky AND b.Nam_hoc = pNam_hoc
      AND b.ID_sv IN (SELECT ds.ID_sv FROM svDanhSach ds WHERE FIND_IN_SET(ds.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0);
END$$
-- Saves one student's scholarship: the band, the study award (HB_HT) and the policy award (HB_CS)
CREATE PROCEDURE sp_svDanhSachHocBong_Insert(IN pID_sv INT, IN pID_phan_bo INT, IN pID_xep_loai_hb INT, IN pHB_HT DOUBLE, IN pHB_CS DOUBLE,
                                             IN pHoc_ky INT, IN pNam_hoc VARCHAR(10), IN pPhuong_an_xet INT, IN pGhi_chu VARCHAR(500))
BEGIN
    INSERT INTO svDanhSachHocBong (ID_phan_bo, ID_sv, Phuong_an_xet, ID_xep_loai_hb, Diem_TBC, Diem_ren_luyen, So_tien, Ghi_chu, Hoc_ky, Nam_hoc, HB_HT, HB_CS)
    SELECT IFNULL(pID_phan_bo, 0), pID_sv, pPhuong_an_xet, pID_xep_loai_hb, h.TBCHT10, rl.Tong_diem_RL, IFNULL(pHB_HT, 0) + IFNULL(pHB_CS, 0),
           pGhi_chu, pHoc_ky, pNam_hoc, pHB_HT, pHB_CS
    FROM (SELECT 1) x
    LEFT JOIN svDiemHocKyLan1 h ON h.ID_sv = pID_sv AND h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
    LEFT JOIN svDiemRenLuyenHocKy rl ON rl.ID_sv = pID_sv AND rl.Hoc_ky = pHoc_ky AND rl.Nam_hoc = pNam_hoc
    LIMIT 1
    ON DUPLICATE KEY UPDATE ID_xep_loai_hb = VALUES(ID_xep_loai_hb), So_tien = VALUES(So_tien), Ghi_chu = VALUES(Ghi_chu),
        Hoc_ky = VALUES(Hoc_ky), Nam_hoc = VALUES(Nam_hoc), HB_HT = VALUES(HB_HT), HB_CS = VALUES(HB_CS);
END$$
DELIMITER ;
