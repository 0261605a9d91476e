-- MariaDB stand-in for the product's SQL Server database (not part of the product): the procedures of
-- 001 DiemSinhVienDAL, one student's transcript: the course grades chosen per course (through
-- sp_svDiemTongHop_HocPhan_Chon of 20_DiemTongHop.sql, for one student), conduct scores and discipline,
-- the marks, components and exam marks deleted (kept in svDiemXoa / svDiemThanhPhanXoa / svDiemThiXoa by
-- the triggers below) or cancelled, improvement sittings set aside and restored, and the transfer of marks
-- to another programme (same course, or a course mapped in svMonHocAnhXa) or to the school year the
-- student continues in.
DROP TRIGGER IF EXISTS trg_svDiem_Xoa;
DROP TRIGGER IF EXISTS trg_svDiemThanhPhan_Xoa;
DROP TRIGGER IF EXISTS trg_svDiemThi_Xoa;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_KetQua;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_HocKy_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_NamHoc_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_ToanKhoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_ToanKhoa_DangKyTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_TotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_TotNghiep_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemSinhVien_TotNghiep_DiemHPLan2_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHocLai_LanCuoi_SinhVien_Load_List;
DROP PROCEDURE IF EXISTS sp_ptThongTinSinhVien_Load;
DROP PROCEDURE IF EXISTS sp_svKyLuatSV_Load;
DROP PROCEDURE IF EXISTS sp_svKhenThuongKyLuatSinhVien_TotNghiep_Load_List;
DROP PROCEDURE IF EXISTS sp_svXLRenLuyen_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_SinhVien_TongHop_HocKy_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_SinhVien_ToanKhoaTungNam_Load;
DROP PROCEDURE IF EXISTS sp_svDiemRenLuyen_SinhVien_ToanKhoaTungKy_Load;
DROP PROCEDURE IF EXISTS sp_svThongTinChiTietDiemSinhVien;
DROP PROCEDURE IF EXISTS sp_svThongTinChiTietDiemThanhPhanSinhVien;
DROP PROCEDURE IF EXISTS sp_svThongTinChiTietDiemThiSinhVien;
DROP PROCEDURE IF EXISTS sp_svDiemXoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThanhPhanXoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemThiXoa_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiemHuyKetQua_Load_List;
DROP PROCEDURE IF EXISTS sp_svDiem_CaiThien_Xoa;
DROP PROCEDURE IF EXISTS sp_svDiem_CaiThien_KhoiPhuc;
DROP PROCEDURE IF EXISTS sp_svDiem_CapNhat_IDDT_Nganh1;
DROP PROCEDURE IF EXISTS sp_svDiem_CapNhat_IDDT_Nganh2;
DROP PROCEDURE IF EXISTS sp_svDiem_CheckExist_NamHocMoi_All;
DROP PROCEDURE IF EXISTS sp_svDiem_Update_NamHocMoi_All;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Transfer_From_Training1_To_Training2;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_BELD;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_DHNV;
DROP PROCEDURE IF EXISTS sp_svDiemHocPhan_UpdateIDDT_From_Training1_To_Training2;
DELIMITER $$
CREATE TRIGGER trg_svDiem_Xoa AFTER DELETE ON svDiem FOR EACH ROW
    INSERT INTO svDiemXoa (ID_diem, ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc, UserName, Ngay_xoa)
    VALUES (OLD.ID_diem, OLD.ID_dv, OLD.ID_sv, OLD.ID_mon, OLD.ID_dt, OLD.Hoc_ky, OLD.Nam_hoc, OLD.UserName, NOW())$$
-- A component or exam mark deleted names the user its delete procedure set in @UserName_xoa, else its last editor
CREATE TRIGGER trg_svDiemThanhPhan_Xoa AFTER DELETE ON svDiemThanhPhan FOR EACH ROW
    INSERT INTO svDiemThanhPhanXoa (ID_diem_tp, ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, Diem, UserName, Ngay_xoa)
    VALUES (OLD.ID_diem_tp, OLD.ID_diem, OLD.ID_thanh_phan, OLD.Lan_kiem_tra, OLD.Lan_hoc_TP, OLD.Hoc_ky_TP, OLD.Nam_hoc_TP, OLD.Diem, IFNULL(@UserName_xoa, OLD.UserName), NOW())$$
CREATE TRIGGER trg_svDiemThi_Xoa AFTER DELETE ON svDiemThi FOR EACH ROW
    INSERT INTO svDiemThiXoa (ID_diem_thi, ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, Diem_thi, Ghi_chu, UserName, Ngay_xoa)
    VALUES (OLD.ID_diem_thi, OLD.ID_diem, OLD.Lan_thi, OLD.Lan_hoc_thi, OLD.Hoc_ky_thi, OLD.Nam_hoc_thi, OLD.Diem_thi, OLD.Ghi_chu, IFNULL(@UserName_xoa, OLD.UserName), NOW())$$
-- The transcript rows of tmp_svDiemTH (filled by sp_svDiemTongHop_HocPhan_Chon): the chosen grade of each
-- course (TBCHP, TBCMH_Max, Diem_so_max, Diem_chu_max), the first sitting of that study (TBCHP1, TBCMH_lan1,
-- Diem_so_lan1, Diem_chu_lan1), its second sitting (TBCHP2), the latest sitting (TBCMH_KL), and the student;
-- Thang_nhap_diem is 10 (marks entered on the 10-point scale) where the programme names none.
CREATE PROCEDURE sp_svDiemSinhVien_KetQua()
BEGIN
    SELECT t.*, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, IFNULL(ct.Thang_nhap_diem, 10) AS Thang_nhap_diem,
           t.TBCHP AS TBCMH_Max, t.Diem_so AS Diem_so_max, t.Diem_chu AS Diem_chu_max,
           t.TBCHP1 AS TBCMH_lan1, h1.Diem_so AS Diem_so_lan1, IFNULL(h1.Diem_chu, '') AS Diem_chu_lan1,
           h2.TBCHP AS TBCHP2,
           (SELECT hl.TBCHP FROM svDiemHocPhan hl WHERE hl.ID_diem = t.ID_diem
            ORDER BY hl.Lan_hoc_hp DESC, hl.Lan_thi_hp DESC LIMIT 1) AS TBCMH_KL,
           (SELECT th.Ghi_chu_khac FROM svDiemThi th WHERE th.ID_diem = t.ID_diem AND th.Lan_hoc_thi = t.Lan_hoc_hp
            AND th.Lan_thi = t.Lan_thi_hp LIMIT 1) AS Ghi_chu_khac
    FROM tmp_svDiemTH t
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = t.ID_sv
    LEFT JOIN svChuongTrinhDaoTaoChiTiet ct ON ct.ID_dt = t.ID_dt AND ct.ID_mon = t.ID_mon
    LEFT JOIN svDiemHocPhan h1 ON h1.ID_diem = t.ID_diem AND h1.Lan_hoc_hp = t.Lan_hoc_hp AND h1.Lan_thi_hp = 1
    LEFT JOIN svDiemHocPhan h2 ON h2.ID_diem = t.ID_diem AND h2.Lan_hoc_hp = t.Lan_hoc_hp AND h2.Lan_thi_hp = 2
    ORDER BY t.Ky_thu, t.STT_mon, t.Ky_hieu;
    DROP TEMPORARY TABLE IF EXISTS tmp_svDiemTH;
END$$
-- The student's grades of the term (the term's latest study, its best sitting), in every programme he has
-- marks in (the transcript keeps the programme asked for).
CREATE PROCEDURE sp_svDiemSinhVien_HocKy_Load_List(IN pID_sv INT, IN pID_dt INT, IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('HK', 0, 0, pHoc_ky, pNam_hoc, NULL, NULL, NULL, NULL, NULL, pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
CREATE PROCEDURE sp_svDiemSinhVien_NamHoc_Load_List(IN pID_sv INT, IN pID_dt INT, IN pNam_hoc VARCHAR(10))
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('NH', 0, 0, NULL, pNam_hoc, NULL, NULL, NULL, NULL, NULL, pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
-- The best grade of each course over the whole course. The pass mark, sitting count and improvement rule
-- are applied by the caller's summary, so they only come along.
CREATE PROCEDURE sp_svDiemSinhVien_ToanKhoa_Load_List(IN pID_sv INT, IN pID_dt INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT,
    IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
CREATE PROCEDURE sp_svDiemSinhVien_ToanKhoa_DangKyTinChi_Load_List(IN pID_sv INT, IN pID_dt INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT,
    IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
CREATE PROCEDURE sp_svDiemSinhVien_TotNghiep_Load_List(IN pID_sv INT, IN pID_dt INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT,
    IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
-- The best grades in the student's second-major programme pID_dt.
CREATE PROCEDURE sp_svDiemSinhVien_TotNghiep_Nganh2_Load_List(IN pID_sv INT, IN pID_dt INT, IN pTBCHP_dat DOUBLE, IN pSo_lan_thi INT,
    IN pTinh_diem_cai_thien INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('TK', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, CAST(pID_dt AS CHAR), pID_sv);
    CALL sp_svDiemSinhVien_KetQua();
END$$
-- The second sitting's grade of each course of the programme.
CREATE PROCEDURE sp_svDiemSinhVien_TotNghiep_DiemHPLan2_Load_List(IN pID_sv INT, IN pID_dt INT)
BEGIN
    SELECT d.ID_sv, d.ID_mon, h.Lan_hoc_hp, h.TBCHP, h.Diem_chu, h.Diem_so
    FROM svDiem d
    INNER JOIN svDiemHocPhan h ON h.ID_diem = d.ID_diem AND h.Lan_thi_hp = 2
    WHERE d.ID_sv = pID_sv AND d.ID_dt = pID_dt
    ORDER BY d.ID_mon, h.Lan_hoc_hp DESC;
END$$
-- The grade of the student's latest study of each course.
CREATE PROCEDURE sp_svDiemHocLai_LanCuoi_SinhVien_Load_List(IN pID_sv INT)
BEGIN
    CALL sp_svDiemTongHop_HocPhan_Chon('LC', 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, pID_sv);
    SELECT ID_sv, ID_dt, ID_mon, ID_diem, Lan_hoc_hp, Lan_thi_hp, TBCHP, Diem_chu, Diem_so FROM tmp_svDiemTH;
    DROP TEMPORARY TABLE IF EXISTS tmp_svDiemTH;
END$$
-- The student with the class, programme, system and years of study he is in now.
CREATE PROCEDURE sp_ptThongTinSinhVien_Load(IN pID_sv INT)
BEGIN
    SELECT s.ID_sv, s.Ma_sv, s.Ho_ten, s.Ngay_sinh, l.ID_lop, l.Ten_lop, l.ID_dt, l.ID_he, l.ID_khoa, l.Khoa_hoc, l.Nien_khoa
    FROM svHoSoSinhVien s
    INNER JOIN svDanhSach d ON d.ID_sv = s.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    WHERE s.ID_sv = pID_sv;
END$$
-- The student's discipline with its level (the record's own, else its measure's).
CREATE PROCEDURE sp_svKyLuatSV_Load(IN pID_sv INT)
BEGIN
    SELECT k.ID_ky_luat, k.ID_sv, k.Hoc_ky, k.Nam_hoc, IFNULL(k.Muc_xu_ly, IFNULL(x.Muc_xu_ly, 0)) AS Muc_xu_ly,
           IFNULL(k.Xu_ly, x.Xu_ly) AS Xu_ly, k.Ly_do, k.So_quyet_dinh, k.Ngay_quyet_dinh
    FROM svKyLuat k
    LEFT JOIN svXuLy x ON x.ID_xu_ly = k.ID_xu_ly
    WHERE k.ID_sv = pID_sv
    ORDER BY k.Nam_hoc, k.Hoc_ky;
END$$
-- The student's awards and discipline, each listed in one line.
CREATE PROCEDURE sp_svKhenThuongKyLuatSinhVien_TotNghiep_Load_List(IN pID_sv INT)
BEGIN
    SELECT s.ID_sv,
           (SELECT GROUP_CONCAT(CONCAT_WS(' ', IFNULL(kt.Hinh_thuc, lk.Loai_khen_thuong), kt.So_quyet_dinh) ORDER BY kt.Nam_hoc, kt.Hoc_ky SEPARATOR '; ')
            FROM svKhenThuong kt LEFT JOIN svLoaiKhenThuong lk ON lk.ID_loai_kt = kt.ID_loai_kt WHERE kt.ID_sv = s.ID_sv) AS Khen_thuong,
           (SELECT GROUP_CONCAT(CONCAT_WS(' ', IFNULL(kl.Xu_ly, x.Xu_ly), kl.So_quyet_dinh) ORDER BY kl.Nam_hoc, kl.Hoc_ky SEPARATOR '; ')
            FROM svKyLuat kl LEFT JOIN svXuLy x ON x.ID_xu_ly = kl.ID_xu_ly WHERE kl.ID_sv = s.ID_sv) AS Ky_luat
    FROM svHoSoSinhVien s
    WHERE s.ID_sv = pID_sv;
END$$
CREATE PROCEDURE sp_svXLRenLuyen_Load()
BEGIN
    SELECT ID_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem FROM svXepLoaiRenLuyen ORDER BY Tu_diem;
END$$
-- The student's conduct score per term: the sum of the criteria marks (So_tieu_chi of them) and the highest
-- discipline level of that term.
CREATE PROCEDURE sp_svDiemRenLuyen_SinhVien_TongHop_HocKy_Load(IN pID_sv INT)
BEGIN
    SELECT r.ID_sv, r.Hoc_ky, r.Nam_hoc, SUM(IFNULL(r.Diem, 0)) AS Tong_diem_rl, COUNT(*) AS So_tieu_chi,
           IFNULL((SELECT MAX(IFNULL(k.Muc_xu_ly, x.Muc_xu_ly)) FROM svKyLuat k LEFT JOIN svXuLy x ON x.ID_xu_ly = k.ID_xu_ly
                   WHERE k.ID_sv = r.ID_sv AND k.Hoc_ky = r.Hoc_ky AND k.Nam_hoc = r.Nam_hoc), 0) AS Muc_xu_ly
    FROM svDiemRenLuyen r
    WHERE r.ID_sv = pID_sv
    GROUP BY r.ID_sv, r.Hoc_ky, r.Nam_hoc
    ORDER BY r.Nam_hoc, r.Hoc_ky;
END$$
-- The stored year / term conduct summaries of the student with their bands.
CREATE PROCEDURE sp_svDiemRenLuyen_SinhVien_ToanKhoaTungNam_Load(IN pID_sv INT)
BEGIN
    SELECT n.ID_sv, n.Nam_hoc, n.Tong_diem_RL AS Tong_diem_rl, n.ID_xep_loai, x.Xep_loai AS Xep_loai_rl,
           n.Tong_diem_rl_ky1, n.Tong_diem_rl_ky2
    FROM svDiemRenLuyenNamHoc n
    LEFT JOIN svXepLoaiRenLuyen x ON x.ID_xep_loai = n.ID_xep_loai
    WHERE n.ID_sv = pID_sv
    ORDER BY n.Nam_hoc;
END$$
CREATE PROCEDURE sp_svDiemRenLuyen_SinhVien_ToanKhoaTungKy_Load(IN pID_sv INT)
BEGIN
    SELECT h.ID_sv, h.Hoc_ky, h.Nam_hoc, h.Tong_diem_RL AS Tong_diem_rl, h.ID_xep_loai, x.Xep_loai AS Xep_loai_rl
    FROM svDiemRenLuyenHocKy h
    LEFT JOIN svXepLoaiRenLuyen x ON x.ID_xep_loai = h.ID_xep_loai
    WHERE h.ID_sv = pID_sv
    ORDER BY h.Nam_hoc, h.Hoc_ky;
END$$
-- Every course grade sitting of the student with code Ma_sv.
CREATE PROCEDURE sp_svThongTinChiTietDiemSinhVien(IN pMa_sv VARCHAR(20))
BEGIN
    SELECT s.Ma_sv, s.Ho_ten, v.ID_diem, v.ID_sv, v.ID_dt, v.ID_mon, v.Ky_hieu, v.Ten_mon, v.So_hoc_trinh, v.Lan_hoc_hp, v.Lan_thi_hp,
           v.Hoc_ky_hp, v.Nam_hoc_hp, v.TBCHP, v.Diem_chu, v.Diem_so, v.Ghi_chu_hp, v.Diem_thi
    FROM vsvDiemTongHopHP v
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = v.ID_sv
    WHERE s.Ma_sv = pMa_sv
    ORDER BY v.Nam_hoc_hp, v.Hoc_ky_hp, v.Ky_hieu, v.Lan_hoc_hp, v.Lan_thi_hp;
END$$
-- The component marks of the student with code Ma_sv, or of one mark (ID_diem), when given.
CREATE PROCEDURE sp_svThongTinChiTietDiemThanhPhanSinhVien(IN pMa_sv VARCHAR(20), IN pID_diem INT)
BEGIN
    SELECT s.Ma_sv, s.Ho_ten, d.ID_diem, d.ID_mon, m.Ky_hieu, m.Ten_mon, tp.ID_diem_tp, tp.ID_thanh_phan, p.Ky_hieu AS Ky_hieu_thanh_phan,
           p.Ten_thanh_phan, tp.Ty_le, tp.Lan_kiem_tra, tp.Lan_hoc_TP, tp.Hoc_ky_TP, tp.Nam_hoc_TP, tp.Diem, tp.Locked_tp, tp.UserName
    FROM svDiemThanhPhan tp
    INNER JOIN svDiem d ON d.ID_diem = tp.ID_diem
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    LEFT JOIN svThanhPhanMon p ON p.ID_thanh_phan = tp.ID_thanh_phan
    WHERE (IFNULL(pMa_sv, '') = '' OR s.Ma_sv = pMa_sv) AND (IFNULL(pID_diem, 0) = 0 OR d.ID_diem = pID_diem)
      AND (IFNULL(pMa_sv, '') <> '' OR IFNULL(pID_diem, 0) <> 0)
    ORDER BY m.Ky_hieu, tp.Lan_hoc_TP, p.STT, tp.Lan_kiem_tra;
END$$
-- The exam marks of the student with code Ma_sv, or of one mark (ID_diem), when given.
CREATE PROCEDURE sp_svThongTinChiTietDiemThiSinhVien(IN pMa_sv VARCHAR(20), IN pID_diem INT)
BEGIN
    SELECT s.Ma_sv, s.Ho_ten, d.ID_diem, d.ID_mon, m.Ky_hieu, m.Ten_mon, t.ID_diem_thi, t.Lan_thi, t.Lan_hoc_thi, t.Hoc_ky_thi,
           t.Nam_hoc_thi, t.Diem_thi, t.Diem_chu, t.TBCMH, t.Ghi_chu, t.Locked, t.Published, t.UserName
    FROM svDiemThi t
    INNER JOIN svDiem d ON d.ID_diem = t.ID_diem
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE (IFNULL(pMa_sv, '') = '' OR s.Ma_sv = pMa_sv) AND (IFNULL(pID_diem, 0) = 0 OR d.ID_diem = pID_diem)
      AND (IFNULL(pMa_sv, '') <> '' OR IFNULL(pID_diem, 0) <> 0)
    ORDER BY m.Ky_hieu, t.Lan_hoc_thi, t.Lan_thi;
END$$
-- The student's marks deleted from the programme, newest first.
CREATE PROCEDURE sp_svDiemXoa_Load_List(IN pID_sv INT, IN pID_dt INT)
BEGIN
    SELECT x.ID_diem, x.ID_sv, x.ID_mon, m.Ky_hieu, m.Ten_mon, x.ID_dt, x.Hoc_ky, x.Nam_hoc, x.UserName, x.Ngay_xoa
    FROM svDiemXoa x
    LEFT JOIN svMonHoc m ON m.ID_mon = x.ID_mon
    WHERE x.ID_sv = pID_sv AND (IFNULL(pID_dt, 0) = 0 OR x.ID_dt = pID_dt)
    ORDER BY x.Ngay_xoa DESC;
END$$
CREATE PROCEDURE sp_svDiemThanhPhanXoa_Load_List(IN pID_diem INT)
BEGIN
    SELECT x.ID_diem_tp, x.ID_diem, x.ID_thanh_phan, p.Ky_hieu, p.Ten_thanh_phan, x.Lan_kiem_tra, x.Lan_hoc_TP, x.Hoc_ky_TP,
           x.Nam_hoc_TP, x.Diem, x.UserName, x.Ngay_xoa
    FROM svDiemThanhPhanXoa x
    LEFT JOIN svThanhPhanMon p ON p.ID_thanh_phan = x.ID_thanh_phan
    WHERE x.ID_diem = pID_diem
    ORDER BY x.Ngay_xoa DESC;
END$$
CREATE PROCEDURE sp_svDiemThiXoa_Load_List(IN pID_diem INT)
BEGIN
    SELECT x.ID_diem_thi, x.ID_diem, x.Lan_thi, x.Lan_hoc_thi, x.Hoc_ky_thi, x.Nam_hoc_thi, x.Diem_thi, x.Ghi_chu, x.UserName, x.Ngay_xoa
    FROM svDiemThiXoa x
    WHERE x.ID_diem = pID_diem
    ORDER BY x.Ngay_xoa DESC;
END$$
-- The results cancelled in the term, with the student and the course.
CREATE PROCEDURE sp_svDiemHuyKetQua_Load_List(IN pHoc_ky INT, IN pNam_hoc VARCHAR(10))
BEGIN
    SELECT h.ID_huy, h.ID_diem, d.ID_sv, s.Ma_sv, s.Ho_ten, d.ID_mon, m.Ky_hieu, m.Ten_mon, h.Hoc_ky, h.Nam_hoc, h.Ly_do, h.UserName, h.Ngay_huy
    FROM svDiemHuyKetQua h
    INNER JOIN svDiem d ON d.ID_diem = h.ID_diem
    INNER JOIN svHoSoSinhVien s ON s.ID_sv = d.ID_sv
    INNER JOIN svMonHoc m ON m.ID_mon = d.ID_mon
    WHERE h.Hoc_ky = pHoc_ky AND h.Nam_hoc = pNam_hoc
    ORDER BY s.Ma_sv, m.Ky_hieu;
END$$
-- Sets the mark's improvement studies (course grades of a study after the first) aside in svDiemHocPhanXoa.
CREATE PROCEDURE sp_svDiem_CaiThien_Xoa(IN pID_diem INT)
BEGIN
    INSERT INTO svDiemHocPhanXoa (ID_diem_hp, ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, ID_diem_goc,
                                  Cong_thuc_tinh_diem, Du_lieu_tinh_diem, Ghi_chu_hp, UserName, Ngay_cap_nhat)
    SELECT ID_diem_hp, ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, ID_diem_goc,
           Cong_thuc_tinh_diem, Du_lieu_tinh_diem, Ghi_chu_hp, UserName, Ngay_cap_nhat
    FROM svDiemHocPhan WHERE ID_diem = pID_diem AND Lan_hoc_hp > 1;
    DELETE FROM svDiemHocPhan WHERE ID_diem = pID_diem AND Lan_hoc_hp > 1;
END$$
-- Puts the improvement studies set aside back.
CREATE PROCEDURE sp_svDiem_CaiThien_KhoiPhuc(IN pID_diem INT)
BEGIN
    INSERT INTO svDiemHocPhan (ID_diem_hp, ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, ID_diem_goc,
                               Cong_thuc_tinh_diem, Du_lieu_tinh_diem, Ghi_chu_hp, UserName, Ngay_cap_nhat)
    SELECT ID_diem_hp, ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so, ID_diem_goc,
           Cong_thuc_tinh_diem, Du_lieu_tinh_diem, Ghi_chu_hp, UserName, Ngay_cap_nhat
    FROM svDiemHocPhanXoa WHERE ID_diem = pID_diem;
    DELETE FROM svDiemHocPhanXoa WHERE ID_diem = pID_diem;
END$$
-- Moves the mark to the programme of the student's class (first major) ...
CREATE PROCEDURE sp_svDiem_CapNhat_IDDT_Nganh1(IN pID_diem INT)
BEGIN
    UPDATE svDiem x
    INNER JOIN svDanhSach d ON d.ID_sv = x.ID_sv AND d.Active = 1
    INNER JOIN svLop l ON l.ID_lop = d.ID_lop
    SET x.ID_dt = l.ID_dt
    WHERE x.ID_diem = pID_diem AND l.ID_dt > 0;
END$$
-- ... or to the student's second-major programme.
CREATE PROCEDURE sp_svDiem_CapNhat_IDDT_Nganh2(IN pID_diem INT)
BEGIN
    UPDATE svDiem x
    INNER JOIN svDanhSachNganh2 n ON n.ID_sv = x.ID_sv
    SET x.ID_dt = n.ID_dt
    WHERE x.ID_diem = pID_diem;
END$$
-- The mark when it already stands in the new school year.
CREATE PROCEDURE sp_svDiem_CheckExist_NamHocMoi_All(IN pID_diem INT, IN pNam_hoc_moi VARCHAR(10))
BEGIN
    SELECT ID_diem, Nam_hoc FROM svDiem WHERE ID_diem = pID_diem AND Nam_hoc = pNam_hoc_moi;
END$$
-- Moves the mark and every fragment of it to the new school year.
CREATE PROCEDURE sp_svDiem_Update_NamHocMoi_All(IN pID_diem INT, IN pNam_hoc_moi VARCHAR(10), IN pUserName VARCHAR(50))
BEGIN
    UPDATE svDiem SET Nam_hoc = pNam_hoc_moi, UserName = pUserName, Ngay_cap_nhat = NOW() WHERE ID_diem = pID_diem;
    UPDATE svDiemHocPhan SET Nam_hoc_hp = pNam_hoc_moi WHERE ID_diem = pID_diem;
    UPDATE svDiemThi SET Nam_hoc_thi = pNam_hoc_moi WHERE ID_diem = pID_diem;
    UPDATE svDiemThanhPhan SET Nam_hoc_TP = pNam_hoc_moi WHERE ID_diem = pID_diem;
    UPDATE svDiemDanh SET Nam_hoc_dd = pNam_hoc_moi WHERE ID_diem = pID_diem;
END$$
-- The student's course grades in programme 1 for the courses programme 2 also has.
CREATE PROCEDURE sp_svDiemHocPhan_Transfer_From_Training1_To_Training2(IN pID_sv INT, IN pID_dt INT, IN pID_dt2 INT)
BEGIN
    SELECT d.ID_diem, d.ID_mon, IFNULL(d.Hoc_ky, h.Hoc_ky_hp) AS Hoc_ky, IFNULL(d.Nam_hoc, h.Nam_hoc_hp) AS Nam_hoc,
           h.ID_diem_hp, h.Lan_thi_hp, h.Lan_hoc_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, IFNULL(h.Diem_chu, '') AS Diem_chu,
           IFNULL(h.Diem_so, 0) AS Diem_so, IFNULL(h.Cong_thuc_tinh_diem, '') AS Cong_thuc_tinh_diem,
           IFNULL(h.Du_lieu_tinh_diem, '') AS Du_lieu_tinh_diem, IFNULL(h.Ghi_chu_hp, '') AS Ghi_chu_hp
    FROM svDiem d
    INNER JOIN svDiemHocPhan h ON h.ID_diem = d.ID_diem
    WHERE d.ID_sv = pID_sv AND d.ID_dt = pID_dt
      AND EXISTS (SELECT 1 FROM svChuongTrinhDaoTaoChiTiet c WHERE c.ID_dt = pID_dt2 AND c.ID_mon = d.ID_mon)
    ORDER BY d.ID_mon, h.Lan_hoc_hp, h.Lan_thi_hp;
END$$
-- The student's course grades in programme 1 for the courses mapped to a course (ID_mon2) of programme 2.
CREATE PROCEDURE sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa(IN pID_sv INT, IN pID_dt1 INT, IN pID_dt2 INT)
BEGIN
    SELECT a.ID_mon2, d.ID_diem, d.ID_mon, IFNULL(d.Hoc_ky, h.Hoc_ky_hp) AS Hoc_ky, IFNULL(d.Nam_hoc, h.Nam_hoc_hp) AS Nam_hoc,
           h.ID_diem_hp, h.Lan_thi_hp, h.Lan_hoc_hp, h.Hoc_ky_hp, h.Nam_hoc_hp, h.TBCHP, IFNULL(h.Diem_chu, '') AS Diem_chu,
           IFNULL(h.Diem_so, 0) AS Diem_so, IFNULL(h.Cong_thuc_tinh_diem, '') AS Cong_thuc_tinh_diem,
           IFNULL(h.Du_lieu_tinh_diem, '') AS Du_lieu_tinh_diem, IFNULL(h.Ghi_chu_hp, '') AS Ghi_chu_hp,
           IFNULL(c.So_hoc_trinh, 0) AS So_hoc_trinh
    FROM svMonHocAnhXa a
    INNER JOIN svDiem d ON d.ID_mon = a.ID_mon1 AND d.ID_dt = a.ID_dt1
    INNER JOIN svDiemHocPhan h ON h.ID_diem = d.ID_diem
    LEFT JOIN svChuongTrinhDaoTaoChiTiet c ON c.ID_dt = d.ID_dt AND c.ID_mon = d.ID_mon
    WHERE a.ID_dt1 = pID_dt1 AND a.ID_dt2 = pID_dt2 AND d.ID_sv = pID_sv
    ORDER BY a.ID_mon2, d.ID_mon, h.Lan_hoc_hp, h.Lan_thi_hp;
END$$
-- (The two names below are cut to MariaDB's 64 characters, as UDB calls them; they read the same mapping.)
CREATE PROCEDURE sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_BELD(IN pID_sv INT, IN pID_dt1 INT, IN pID_dt2 INT)
BEGIN
    CALL sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa(pID_sv, pID_dt1, pID_dt2);
END$$
CREATE PROCEDURE sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_DHNV(IN pID_sv INT, IN pID_dt1 INT, IN pID_dt2 INT)
BEGIN
    CALL sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa(pID_sv, pID_dt1, pID_dt2);
END$$
-- Moves the student's other marks of programme 1 to programme 2 (those programme 2 does not hold yet).
CREATE PROCEDURE sp_svDiemHocPhan_UpdateIDDT_From_Training1_To_Training2(IN pID_sv INT, IN pID_dt INT, IN pID_dt2 INT)
BEGIN
    UPDATE svDiem d
    LEFT JOIN svDiem d2 ON d2.ID_sv = d.ID_sv AND d2.ID_mon = d.ID_mon AND d2.ID_dt = pID_dt2
    SET d.ID_dt = pID_dt2
    WHERE d.ID_sv = pID_sv AND d.ID_dt = pID_dt AND d2.ID_diem IS NULL;
END$$
DELIMITER ;
