-- MariaDB stand-in for the product's SQL Server database (not part of the product): TochucThi_DAL's
-- procedures (exam organisation: the exams of a term (svToChucThi) for a course, training system,
-- faculty, sitting (Lan_thi) and exam round (Dot_thi); their rooms (svToChucThiPhong), candidates
-- (svToChucThiChiTiet: candidate number, anonymous number, bag, remark), splitting a schedule,
-- the remarks that bar candidates (unpaid fees, unpaid retake fee, barred from the exam), clash
-- checks and re-marking requests). sp_svTochucThiChiTiet_Load_List is in 20_DiemMonHoc.sql.
-- Credit-course registration terms: tkbMonTinChi (Dot_dang_ky = its Ky_dang_ky, 0 = all).
DROP PROCEDURE IF EXISTS sp_svTochucThi_MonThiTinChi_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_MonThiTinChi_Load_SinhVien;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load_SinhVien_KyThi;
DROP PROCEDURE IF EXISTS sp_svTochucThi_MonThiTinChi_Load_SinhVien_DaThi;
DROP PROCEDURE IF EXISTS sp_svTochucThi_MonThiTinChi_Load_SinhVien_LichHoc;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_TachLich_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load_TracNghiem;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load_GiamThi;
DROP PROCEDURE IF EXISTS sp_svTochucThi_KeHoachThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_KhongCoTui_Load_TreeView_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load_TreeView_TuiThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Load;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Load_TracNghiem;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Nganh2_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Load_List_PhongThi;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_NangDiem_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_CheckExist;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_CheckExist;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Insert;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Insert_TachLich;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Update;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Duyet;
DROP PROCEDURE IF EXISTS sp_svTochucThi_Delete;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Insert;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Update;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Update_TachLich;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Insert;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_TachLich;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_NoHocPhi_NienChe;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_NoLePhi_ThiLai;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_NoHocTap;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_NoHocPhi_TinChi;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Update_GachNo_TinChi;
DROP PROCEDURE IF EXISTS sp_svBienLaiThu_TongHop_MonTinChi_ToChucThi;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_SBD_GhiChu_Update;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_SoPhach_Update;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Delete;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Delete_PhongThi;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Delete;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhong_Delete_PhongThi;
DROP PROCEDURE IF EXISTS sp_svTochucThiChiTiet_Delete_SV;
DROP PROCEDURE IF EXISTS sp_svTochucThi_NopLePhiThi_Load_List;
DROP PROCEDURE IF EXISTS sp_svTochucThi_TheoSV_CheckExist;
DROP PROCEDURE IF EXISTS sp_svTochucThi_TheoPhongThi_CheckExist;
DROP PROCEDURE IF EXISTS sp_tkbSukiensTinChi_Select_GiaoVien;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhucKhao_Load_List;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhucKhao_Load_List_All;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhucKhao_Insert;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhucKhao_Update;
DROP PROCEDURE IF EXISTS sp_svToChucThiPhucKhao_Delete;
DELIMITER $$
-- The term's credit courses: how many credit classes and registered students, how many of them
-- already have an exam of the course
CREATE PROCEDURE sp_svTochucThi_MonThiTinChi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot_dang_ky INT)
BEGIN
    SELECT m.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm, COUNT(DISTINCT ltc.ID_lop_tc) AS So_lop_tc,
        COUNT(DISTINCT ds.ID_sv) AS So_sv,
           COUNT(DISTINCT ct.ID_sv) AS So_sv_da_xep_thi
    FROM tkbMonTinChi mtc
    JOIN svMonHoc m ON m.ID_mon = mtc.ID_mon
    JOIN tkbLopTinChi ltc ON ltc.ID_mon_tc = mtc.ID_mon_tc
    LEFT JOIN svDanhSachLopTinChi ds ON ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0
    LEFT JOIN svToChucThiChiTiet ct ON ct.ID_sv = ds.ID_sv
         AND ct.ID_thi IN (SELECT t.ID_thi FROM svToChucThi t WHERE t.ID_mon = mtc.ID_mon AND t.Hoc_ky = pHoc_ky
             AND t.Nam_hoc = pNam_hoc)
    WHERE mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc AND (IFNULL(pDot_dang_ky, 0) = 0 OR mtc.Ky_dang_ky = pDot_dang_ky)
    GROUP BY m.ID_mon, m.Ky_hieu, m.Ten_mon, m.ID_bm
    ORDER BY m.Ky_hieu;
END$$
-- The students registered (not withdrawn) in the course's credit classes of the term
CREATE PROCEDURE sp_svTochucThi_MonThiTinChi_Load_SinhVien(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot_dang_ky INT, pID_mon INT)
BEGIN
    SELECT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ltc.ID_lop_tc, ltc.Ten_lop_tc,
           (SELECT l.Ten_lop FROM svDanhSach d JOIN svLop l ON l.ID_lop = d.ID_lop WHERE d.ID_sv = ds.ID_sv ORDER BY d.Active DESC LIMIT 1) AS Ten_lop
    FROM tkbMonTinChi mtc
    JOIN tkbLopTinChi ltc ON ltc.ID_mon_tc = mtc.ID_mon_tc
    JOIN svDanhSachLopTinChi ds ON ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    WHERE mtc.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
      AND (IFNULL(pDot_dang_ky, 0) = 0 OR mtc.Ky_dang_ky = pDot_dang_ky)
    ORDER BY ltc.Ten_lop_tc, SUBSTRING_INDEX(TRIM(hs.Ho_ten), ' ', -1), hs.Ho_ten;
END$$
-- Each student's exams of the term's exam round
CREATE PROCEDURE sp_svTochucThi_Load_SinhVien_KyThi(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot INT)
BEGIN
    SELECT ct.ID_ds_thi, ct.ID_sv, hs.Ma_sv, hs.Ho_ten, t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Ngay_thi,
        t.Ca_thi,
           t.Tu_tiet, t.Den_tiet, t.Gio_thi, ct.ID_phong_thi, p.Ten_phong, ct.So_bao_danh, ct.Ghi_chu_thi
    FROM svToChucThi t
    JOIN svToChucThiChiTiet ct ON ct.ID_thi = t.ID_thi
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    LEFT JOIN svToChucThiPhong p ON p.ID_phong_thi = ct.ID_phong_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND (IFNULL(pDot, 0) = 0 OR t.Dot_thi = pDot)
    ORDER BY hs.Ma_sv, t.Ngay_thi, t.Tu_tiet;
END$$
-- The course's registered students who are already placed in an exam of the course this term
CREATE PROCEDURE sp_svTochucThi_MonThiTinChi_Load_SinhVien_DaThi(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot_dang_ky INT,
    pID_mon INT)
BEGIN
    SELECT DISTINCT ds.ID_sv, hs.Ma_sv, hs.Ho_ten, ct.ID_thi, ct.ID_phong_thi, ct.So_bao_danh
    FROM tkbMonTinChi mtc
    JOIN tkbLopTinChi ltc ON ltc.ID_mon_tc = mtc.ID_mon_tc
    JOIN svDanhSachLopTinChi ds ON ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ds.ID_sv
    JOIN svToChucThiChiTiet ct ON ct.ID_sv = ds.ID_sv
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi AND t.ID_mon = mtc.ID_mon AND t.Hoc_ky = mtc.Hoc_ky
        AND t.Nam_hoc = mtc.Nam_hoc
    WHERE mtc.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
      AND (IFNULL(pDot_dang_ky, 0) = 0 OR mtc.Ky_dang_ky = pDot_dang_ky)
    ORDER BY hs.Ma_sv;
END$$
-- The timetables of the course's registered students (every credit class each of them attends)
CREATE PROCEDURE sp_svTochucThi_MonThiTinChi_Load_SinhVien_LichHoc(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot_dang_ky INT,
    pID_mon INT)
BEGIN
    SELECT DISTINCT ds.ID_sv, sk.ID_lop_tc, sk.Thu, sk.Tu_tiet, sk.Den_tiet, sk.Tu_ngay_sk, sk.Den_ngay_sk
    FROM tkbMonTinChi mtc
    JOIN tkbLopTinChi ltc ON ltc.ID_mon_tc = mtc.ID_mon_tc
    JOIN svDanhSachLopTinChi ds ON ds.ID_lop_tc = ltc.ID_lop_tc AND ds.Rut_bot = 0
    JOIN svDanhSachLopTinChi o ON o.ID_sv = ds.ID_sv AND o.Rut_bot = 0
    JOIN tkbSukiensTinChi sk ON sk.ID_lop_tc = o.ID_lop_tc
    WHERE mtc.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
      AND (IFNULL(pDot_dang_ky, 0) = 0 OR mtc.Ky_dang_ky = pDot_dang_ky)
    ORDER BY ds.ID_sv, sk.Thu, sk.Tu_tiet;
END$$
-- The term's exams (of a department's / faculty's courses when given)
CREATE PROCEDURE sp_svTochucThi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_bm INT, pID_khoa INT)
BEGIN
    SELECT t.*, m.Ky_hieu, m.Ten_mon, m.ID_bm, k.Ten_khoa, h.Ten_he, ht.Hinh_thuc_thi,
           (SELECT COUNT(*) FROM svToChucThiPhong p WHERE p.ID_thi = t.ID_thi) AS So_phong,
           (SELECT COUNT(*) FROM svToChucThiChiTiet c WHERE c.ID_thi = t.ID_thi) AS So_sv
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    LEFT JOIN svKhoa k ON k.ID_khoa = t.ID_khoa
    LEFT JOIN svHe h ON h.ID_he = t.ID_he
    LEFT JOIN svHinhThucThi ht ON ht.ID_hinh_thuc_thi = t.ID_hinh_thuc_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_khoa, 0) = 0 OR t.ID_khoa = pID_khoa)
    ORDER BY t.Ngay_thi, t.Ca_thi, m.Ky_hieu;
END$$
-- The given exam rooms (comma-separated IDs) with their exams, to split off a new schedule
CREATE PROCEDURE sp_svTochucThi_TachLich_Load_List(pID_phong_thi_list VARCHAR(8000))
BEGIN
    SELECT p.*, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Hoc_ky, t.Nam_hoc, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, t.Tu_tiet,
           t.Den_tiet, t.Gio_thi
    FROM svToChucThiPhong p
    JOIN svToChucThi t ON t.ID_thi = p.ID_thi
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE FIND_IN_SET(p.ID_phong_thi, REPLACE(IFNULL(pID_phong_thi_list, ''), ' ', '')) > 0
    ORDER BY t.Ngay_thi, p.Ten_phong;
END$$
-- The term's multiple-choice exams with their rooms
CREATE PROCEDURE sp_svTochucThi_Load_TracNghiem(pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, ht.Hinh_thuc_thi,
           p.ID_phong_thi, p.Ten_phong, p.So_sv
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    JOIN svHinhThucThi ht ON ht.ID_hinh_thuc_thi = t.ID_hinh_thuc_thi AND ht.Trac_nghiem = 1
    LEFT JOIN svToChucThiPhong p ON p.ID_thi = t.ID_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
    ORDER BY t.Ngay_thi, m.Ky_hieu, p.Ten_phong;
END$$
-- The term's exam rooms with their invigilators and markers
CREATE PROCEDURE sp_svTochucThi_Load_GiamThi(pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT p.*, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, t.Tu_tiet, t.Den_tiet, t.Gio_thi,
           g1.Ho_ten AS Giam_thi1, g2.Ho_ten AS Giam_thi2, g3.Ho_ten AS Giam_thi3, g4.Ho_ten AS Giam_thi4,
           c1.Ho_ten AS Cham_thi1, c2.Ho_ten AS Cham_thi2
    FROM svToChucThiPhong p
    JOIN svToChucThi t ON t.ID_thi = p.ID_thi
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    LEFT JOIN tkbGiaoVien g1 ON g1.ID_cb = p.ID_giam_thi1
    LEFT JOIN tkbGiaoVien g2 ON g2.ID_cb = p.ID_giam_thi2
    LEFT JOIN tkbGiaoVien g3 ON g3.ID_cb = p.ID_giam_thi3
    LEFT JOIN tkbGiaoVien g4 ON g4.ID_cb = p.ID_giam_thi4
    LEFT JOIN tkbGiaoVien c1 ON c1.ID_cb = p.ID_cham_thi1
    LEFT JOIN tkbGiaoVien c2 ON c2.ID_cb = p.ID_cham_thi2
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
    ORDER BY t.Ngay_thi, t.Ca_thi, p.Ten_phong;
END$$
-- The exam plan of the given classes (comma-separated IDs): each exam their students sit
CREATE PROCEDURE sp_svTochucThi_KeHoachThi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_lop_list VARCHAR(8000))
BEGIN
    SELECT l.ID_lop, l.Ten_lop, t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi,
        t.Tu_tiet,
           t.Den_tiet, t.Gio_thi, GROUP_CONCAT(DISTINCT p.Ten_phong ORDER BY p.Ten_phong SEPARATOR ', ') AS Ten_phong,
           COUNT(DISTINCT ct.ID_sv) AS So_sv
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    JOIN svToChucThiChiTiet ct ON ct.ID_thi = t.ID_thi
    JOIN svDanhSach ds ON ds.ID_sv = ct.ID_sv
    JOIN svLop l ON l.ID_lop = ds.ID_lop
    LEFT JOIN svToChucThiPhong p ON p.ID_phong_thi = ct.ID_phong_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
      AND FIND_IN_SET(ds.ID_lop, REPLACE(IFNULL(pID_lop_list, ''), ' ', '')) > 0
    GROUP BY l.ID_lop, l.Ten_lop, t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi,
        t.Tu_tiet,
             t.Den_tiet, t.Gio_thi
    ORDER BY l.Ten_lop, t.Ngay_thi, t.Ca_thi;
END$$
-- Tree of the term's exams and their rooms
CREATE PROCEDURE sp_svTochucThi_KhongCoTui_Load_TreeView_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_bm INT,
    pID_khoa INT)
BEGIN
    SELECT t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, p.ID_phong_thi, p.Ten_phong,
        p.So_sv
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    LEFT JOIN svToChucThiPhong p ON p.ID_thi = t.ID_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_khoa, 0) = 0 OR t.ID_khoa = pID_khoa)
    ORDER BY m.Ky_hieu, t.Lan_thi, t.Ngay_thi, p.Ten_phong;
END$$
-- Tree of the term's exams, their rooms and the bags of papers in each room
CREATE PROCEDURE sp_svTochucThi_Load_TreeView_TuiThi_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_bm INT, pID_khoa INT)
BEGIN
    SELECT t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, p.ID_phong_thi, p.Ten_phong,
           ct.Tui_so, COUNT(*) AS So_bai
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    JOIN svToChucThiChiTiet ct ON ct.ID_thi = t.ID_thi
    LEFT JOIN svToChucThiPhong p ON p.ID_phong_thi = ct.ID_phong_thi
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND (IFNULL(pID_bm, 0) = 0 OR m.ID_bm = pID_bm)
      AND (IFNULL(pID_khoa, 0) = 0 OR t.ID_khoa = pID_khoa)
    GROUP BY t.ID_thi, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi, t.Dot_thi, t.Ngay_thi, t.Ca_thi, p.ID_phong_thi,
        p.Ten_phong, ct.Tui_so
    ORDER BY m.Ky_hieu, t.Lan_thi, p.Ten_phong, ct.Tui_so;
END$$
CREATE PROCEDURE sp_svTochucThi_Load(pID_thi INT)
BEGIN
    SELECT t.*, m.Ky_hieu, m.Ten_mon, k.Ten_khoa, h.Ten_he, ht.Hinh_thuc_thi
    FROM svToChucThi t
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    LEFT JOIN svKhoa k ON k.ID_khoa = t.ID_khoa
    LEFT JOIN svHe h ON h.ID_he = t.ID_he
    LEFT JOIN svHinhThucThi ht ON ht.ID_hinh_thuc_thi = t.ID_hinh_thuc_thi
    WHERE t.ID_thi = pID_thi;
END$$
-- The exam's rooms, with the candidates placed in each
CREATE PROCEDURE sp_svToChucThiPhong_Load_List(pID_thi INT)
BEGIN
    SELECT p.*, l.Ten_lop, g1.Ho_ten AS Giam_thi1, g2.Ho_ten AS Giam_thi2, c1.Ho_ten AS Cham_thi1, c2.Ho_ten AS Cham_thi2,
           (SELECT COUNT(*) FROM svToChucThiChiTiet ct WHERE ct.ID_phong_thi = p.ID_phong_thi) AS So_sv_xep
    FROM svToChucThiPhong p
    LEFT JOIN svLop l ON l.ID_lop = p.ID_lop
    LEFT JOIN tkbGiaoVien g1 ON g1.ID_cb = p.ID_giam_thi1
    LEFT JOIN tkbGiaoVien g2 ON g2.ID_cb = p.ID_giam_thi2
    LEFT JOIN tkbGiaoVien c1 ON c1.ID_cb = p.ID_cham_thi1
    LEFT JOIN tkbGiaoVien c2 ON c2.ID_cb = p.ID_cham_thi2
    WHERE p.ID_thi = pID_thi
    ORDER BY p.Ten_phong;
END$$
-- A room's candidates (0 = every room) with their mark of this sitting, rounded to the given decimals
CREATE PROCEDURE sp_svTochucThiChiTiet_Load_TracNghiem(pID_thi INT, pID_phong_thi INT, pLam_tron_diem_thi INT)
BEGIN
    SELECT ct.ID_ds_thi, ct.ID_thi, ct.ID_phong_thi, ct.ID_sv, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, ct.So_bao_danh,
        ct.So_phach,
           ct.Tui_so, d.ID_diem, ROUND(dt.Diem_thi, IFNULL(pLam_tron_diem_thi, 1)) AS Diem_thi
    FROM svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    LEFT JOIN svDiem d ON d.ID_sv = ct.ID_sv AND d.ID_mon = t.ID_mon
    LEFT JOIN svDiemThi dt ON dt.ID_diem = d.ID_diem AND dt.Lan_thi = t.Lan_thi AND dt.Hoc_ky_thi = t.Hoc_ky
        AND dt.Nam_hoc_thi = t.Nam_hoc
    WHERE ct.ID_thi = pID_thi AND (IFNULL(pID_phong_thi, 0) = 0 OR ct.ID_phong_thi = pID_phong_thi)
    ORDER BY ct.So_bao_danh, hs.Ma_sv;
END$$
-- Second-major students (not stopped) registered this term in the course, which their second
-- programme contains
CREATE PROCEDURE sp_svTochucThiChiTiet_Nganh2_Load_List(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_mon INT)
BEGIN
    SELECT DISTINCT n2.ID_sv, hs.Ma_sv, hs.Ho_ten, n2.ID_dt, ltc.ID_lop_tc, ltc.Ten_lop_tc
    FROM svDanhSachNganh2 n2
    JOIN svHoSoSinhVien hs ON hs.ID_sv = n2.ID_sv
    JOIN svChuongTrinhDaoTaoChiTiet ctdt ON ctdt.ID_dt = n2.ID_dt AND ctdt.ID_mon = pID_mon
    JOIN svDanhSachLopTinChi ds ON ds.ID_sv = n2.ID_sv AND ds.Rut_bot = 0
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = ds.ID_lop_tc
    JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc AND mtc.ID_mon = pID_mon AND mtc.Hoc_ky = pHoc_ky
        AND mtc.Nam_hoc = pNam_hoc
    WHERE n2.Ngung_hoc = 0 AND n2.Thoi_hoc = 0
    ORDER BY hs.Ma_sv;
END$$
-- The exam's candidates of a room (0 = every room), with their class and course mark record
CREATE PROCEDURE sp_svTochucThiChiTiet_Load_List_PhongThi(pID_thi INT, pID_Mon INT, pID_phong_thi INT)
BEGIN
    SELECT ct.*, hs.Ma_sv, hs.Ho_ten, hs.Ngay_sinh, p.Ten_phong, d.ID_diem,
           (SELECT l.Ten_lop FROM svDanhSach x JOIN svLop l ON l.ID_lop = x.ID_lop WHERE x.ID_sv = ct.ID_sv ORDER BY x.Active DESC LIMIT 1) AS Ten_lop
    FROM svToChucThiChiTiet ct
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    LEFT JOIN svToChucThiPhong p ON p.ID_phong_thi = ct.ID_phong_thi
    LEFT JOIN svDiem d ON d.ID_sv = ct.ID_sv AND d.ID_mon = pID_Mon
    WHERE ct.ID_thi = pID_thi AND (IFNULL(pID_phong_thi, 0) = 0 OR ct.ID_phong_thi = pID_phong_thi)
    ORDER BY p.Ten_phong, ct.STT_ds_thi, ct.So_bao_danh, hs.Ma_sv;
END$$
-- The exam's candidates who already passed the course (best course mark 4 or more): sitting to
-- raise their mark
CREATE PROCEDURE sp_svTochucThiChiTiet_NangDiem_Load_List(pID_thi INT)
BEGIN
    SELECT ct.ID_ds_thi, ct.ID_sv, hs.Ma_sv, hs.Ho_ten, ct.So_bao_danh, ct.ID_phong_thi, d.ID_diem,
           (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) AS TBCHP
    FROM svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    JOIN svDiem d ON d.ID_sv = ct.ID_sv AND d.ID_mon = t.ID_mon
    WHERE ct.ID_thi = pID_thi AND (SELECT MAX(h.TBCHP) FROM svDiemHocPhan h WHERE h.ID_diem = d.ID_diem) >= 4
    ORDER BY hs.Ma_sv;
END$$
CREATE PROCEDURE sp_svTochucThi_CheckExist(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT, pID_khoa INT, pID_mon INT,
    pLan_thi INT,
    pDot_thi INT)
BEGIN
    SELECT * FROM svToChucThi
    WHERE Hoc_ky = pHoc_ky AND Nam_hoc = pNam_hoc AND IFNULL(ID_he, 0) = IFNULL(pID_he, 0)
        AND IFNULL(ID_khoa, 0) = IFNULL(pID_khoa, 0)
      AND ID_mon = pID_mon AND Lan_thi = pLan_thi AND Dot_thi = IFNULL(pDot_thi, 1);
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_CheckExist(pID_thi INT, pID_sv INT)
BEGIN
    SELECT * FROM svToChucThiChiTiet WHERE ID_thi = pID_thi AND ID_sv = pID_sv;
END$$
-- Returns the new ID_thi
CREATE PROCEDURE sp_svTochucThi_Insert(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT, pID_khoa INT, pID_mon INT,
    pLan_thi INT,
    pDot_thi INT, pNgay_thi DATETIME, pCa_thi INT, pTu_tiet INT, pGio_thi VARCHAR(50), pDen_tiet INT, pKhoa_hoc INT,
    pID_chuyen_nganh INT, pID_hinh_thuc_thi INT, pThoi_gian_lam_bai INT)
BEGIN
    INSERT INTO svToChucThi (Hoc_ky, Nam_hoc, ID_he, ID_khoa, ID_mon, Lan_thi, Dot_thi, Ngay_thi, Ca_thi, Tu_tiet, Gio_thi,
        Den_tiet,
        Khoa_hoc, ID_chuyen_nganh, ID_hinh_thuc_thi, Thoi_gian_lam_bai)
    VALUES (pHoc_ky, pNam_hoc, pID_he, pID_khoa, pID_mon, IFNULL(pLan_thi, 1), IFNULL(pDot_thi, 1), pNgay_thi, pCa_thi,
        pTu_tiet,
        pGio_thi, pDen_tiet, pKhoa_hoc, pID_chuyen_nganh, pID_hinh_thuc_thi, pThoi_gian_lam_bai);
    SELECT LAST_INSERT_ID() AS ID_thi;
END$$
-- A copy of exam pID_thi at another date and time (its rooms are then moved to it); returns the new ID_thi
CREATE PROCEDURE sp_svTochucThi_Insert_TachLich(pDot_thi INT, pNgay_thi DATETIME, pCa_thi INT, pTu_tiet INT, pDen_tiet INT,
    pGio_thi VARCHAR(50), pID_thi INT)
BEGIN
    INSERT INTO svToChucThi (Hoc_ky, Nam_hoc, ID_he, ID_khoa, ID_mon, Lan_thi, Dot_thi, Ngay_thi, Ca_thi, Tu_tiet, Gio_thi,
        Den_tiet,
        Khoa_hoc, ID_chuyen_nganh, ID_hinh_thuc_thi, Thoi_gian_lam_bai)
    SELECT Hoc_ky, Nam_hoc, ID_he, ID_khoa, ID_mon, Lan_thi, IFNULL(pDot_thi, Dot_thi), pNgay_thi, pCa_thi, pTu_tiet,
        pGio_thi,
        pDen_tiet, Khoa_hoc, ID_chuyen_nganh, ID_hinh_thuc_thi, Thoi_gian_lam_bai
    FROM svToChucThi WHERE ID_thi = pID_thi;
    SELECT LAST_INSERT_ID() AS ID_thi FROM DUAL WHERE ROW_COUNT() > 0;
END$$
CREATE PROCEDURE sp_svTochucThi_Update(pID_thi INT, pHoc_ky INT, pNam_hoc VARCHAR(10), pID_he INT, pID_khoa INT, pID_mon INT,
    pLan_thi INT, pDot_thi INT, pNgay_thi DATETIME, pCa_thi INT, pTu_tiet INT, pGio_thi VARCHAR(50), pDen_tiet INT,
        pKhoa_hoc INT,
    pID_chuyen_nganh INT, pID_hinh_thuc_thi INT, pThoi_gian_lam_bai INT)
BEGIN
    UPDATE svToChucThi SET Hoc_ky = pHoc_ky, Nam_hoc = pNam_hoc, ID_he = pID_he, ID_khoa = pID_khoa, ID_mon = pID_mon,
        Lan_thi = IFNULL(pLan_thi, 1), Dot_thi = IFNULL(pDot_thi, 1), Ngay_thi = pNgay_thi, Ca_thi = pCa_thi,
            Tu_tiet = pTu_tiet,
        Gio_thi = pGio_thi, Den_tiet = pDen_tiet, Khoa_hoc = pKhoa_hoc, ID_chuyen_nganh = pID_chuyen_nganh,
        ID_hinh_thuc_thi = pID_hinh_thuc_thi, Thoi_gian_lam_bai = pThoi_gian_lam_bai
    WHERE ID_thi = pID_thi;
END$$
CREATE PROCEDURE sp_svTochucThi_Duyet(pID_thi INT, pTrang_thai BOOLEAN)
BEGIN
    UPDATE svToChucThi SET Trang_thai = IFNULL(pTrang_thai, 0) WHERE ID_thi = pID_thi;
END$$
CREATE PROCEDURE sp_svTochucThi_Delete(pID_thi INT)
BEGIN
    DELETE FROM svToChucThi WHERE ID_thi = pID_thi;
END$$
-- Returns the new ID_phong_thi
CREATE PROCEDURE sp_svToChucThiPhong_Insert(pTen_phong VARCHAR(50), pSo_sv INT, pID_phong INT, pID_thi INT, pID_lop INT)
BEGIN
    INSERT INTO svToChucThiPhong (Ten_phong, So_sv, ID_phong, ID_thi, ID_lop)
    VALUES (pTen_phong, IFNULL(pSo_sv, 0), pID_phong, pID_thi, pID_lop);
    SELECT LAST_INSERT_ID() AS ID_phong_thi;
END$$
CREATE PROCEDURE sp_svToChucThiPhong_Update(pID_phong_thi INT, pID_phong INT, pTen_phong VARCHAR(50), pSo_sv INT,
    pID_giam_thi1 INT,
    pID_giam_thi2 INT, pID_giam_thi3 INT, pID_giam_thi4 INT, pID_cham_thi1 INT, pID_cham_thi2 INT)
BEGIN
    UPDATE svToChucThiPhong SET ID_phong = pID_phong, Ten_phong = pTen_phong, So_sv = IFNULL(pSo_sv, 0),
        ID_giam_thi1 = pID_giam_thi1,
        ID_giam_thi2 = pID_giam_thi2, ID_giam_thi3 = pID_giam_thi3, ID_giam_thi4 = pID_giam_thi4,
            ID_cham_thi1 = pID_cham_thi1,
        ID_cham_thi2 = pID_cham_thi2
    WHERE ID_phong_thi = pID_phong_thi;
END$$
CREATE PROCEDURE sp_svToChucThiPhong_Update_TachLich(pID_phong_thi INT, pID_thi INT)
BEGIN
    UPDATE svToChucThiPhong SET ID_thi = pID_thi WHERE ID_phong_thi = pID_phong_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Insert(pID_thi INT, pID_sv INT, pID_phong_thi INT, pSo_bao_danh VARCHAR(20),
    pSo_phach VARCHAR(20),
    pTui_so INT, pGhi_chu_thi VARCHAR(500), pOrderBy INT, pKy_hieu_thi VARCHAR(20), pHoc_ky_thi INT,
        pNam_hoc_thi VARCHAR(10),
    pSTT_ds_thi INT, pGhi_chu_danh_phach VARCHAR(500), pID_lop_tc INT)
BEGIN
    INSERT INTO svToChucThiChiTiet (ID_thi, ID_sv, ID_phong_thi, So_bao_danh, So_phach, Tui_so, Ghi_chu_thi, OrderBy,
        Ky_hieu_thi,
        Hoc_ky_thi, Nam_hoc_thi, STT_ds_thi, Ghi_chu_danh_phach, ID_lop_tc)
    VALUES (pID_thi, pID_sv, pID_phong_thi, pSo_bao_danh, pSo_phach, IFNULL(pTui_so, 0), pGhi_chu_thi, pOrderBy,
        pKy_hieu_thi,
        pHoc_ky_thi, pNam_hoc_thi, pSTT_ds_thi, pGhi_chu_danh_phach, pID_lop_tc);
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Update(pID_ds_thi INT, pID_thi INT, pID_sv INT, pID_phong_thi INT,
    pSo_bao_danh VARCHAR(20),
    pSo_phach VARCHAR(20), pTui_so INT, pGhi_chu_thi VARCHAR(500), pOrderBy INT, pSTT_ds_thi INT,
        pGhi_chu_danh_phach VARCHAR(500))
BEGIN
    UPDATE svToChucThiChiTiet SET ID_thi = pID_thi, ID_sv = pID_sv, ID_phong_thi = pID_phong_thi, So_bao_danh = pSo_bao_danh,
        So_phach = pSo_phach, Tui_so = IFNULL(pTui_so, 0), Ghi_chu_thi = pGhi_chu_thi, OrderBy = pOrderBy,
            STT_ds_thi = pSTT_ds_thi,
        Ghi_chu_danh_phach = pGhi_chu_danh_phach
    WHERE ID_ds_thi = pID_ds_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_TachLich(pID_phong_thi INT, pID_thi INT)
BEGIN
    UPDATE svToChucThiChiTiet SET ID_thi = pID_thi WHERE ID_phong_thi = pID_phong_thi;
END$$
-- Candidates of the term's exams (sitting, round) who owe year-system tuition for the term
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_NoHocPhi_NienChe(pHoc_ky INT, pNam_hoc VARCHAR(10), pLan_thi INT, pDot_thi INT)
BEGIN
    UPDATE svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    JOIN svDanhSachNoHocPhiNienChe n ON n.ID_sv = ct.ID_sv AND n.Hoc_ky = t.Hoc_ky AND n.Nam_hoc = t.Nam_hoc
        AND n.So_tien_no > 0
    SET ct.Ghi_chu_thi = 'Nợ học phí'
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.Lan_thi = pLan_thi
        AND (IFNULL(pDot_thi, 0) = 0 OR t.Dot_thi = pDot_thi);
END$$
-- Candidates of the term's resits (sitting 2 or later) with no receipt (not cancelled) for the course
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_NoLePhi_ThiLai(pHoc_ky INT, pNam_hoc VARCHAR(10), pLan_thi INT, pDot_thi INT)
BEGIN
    UPDATE svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    SET ct.Ghi_chu_thi = 'Chưa nộp lệ phí thi lại'
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.Lan_thi = pLan_thi AND t.Lan_thi > 1
      AND (IFNULL(pDot_thi, 0) = 0 OR t.Dot_thi = pDot_thi)
      AND NOT EXISTS (SELECT 1 FROM svBienLaiThu b JOIN svBienLaiThuChiTiet bc ON bc.ID_bien_lai = b.ID_bien_lai
                      WHERE b.ID_sv = ct.ID_sv AND bc.ID_mon = t.ID_mon AND b.Huy_phieu = 0 AND b.Thu_chi = 1
                        AND b.Hoc_ky = t.Hoc_ky AND b.Nam_hoc = t.Nam_hoc);
END$$
-- Candidates of the exam barred from sitting it this term (attendance or a not-allowed record)
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_NoHocTap(pHoc_ky INT, pNam_hoc VARCHAR(10), pID_thi INT, pID_mon INT)
BEGIN
    UPDATE svToChucThiChiTiet ct
    JOIN svDiem d ON d.ID_sv = ct.ID_sv AND d.ID_mon = pID_mon
    SET ct.Ghi_chu_thi = 'Cấm thi'
    WHERE ct.ID_thi = pID_thi
      AND (EXISTS (SELECT 1 FROM svDiemDanh dd WHERE dd.ID_diem = d.ID_diem AND dd.Khong_thi_lan = 1
                   AND dd.Hoc_ky_dd = pHoc_ky AND dd.Nam_hoc_dd = pNam_hoc)
           OR EXISTS (SELECT 1 FROM svDiemKhongThi kt WHERE kt.ID_diem = d.ID_diem AND kt.Khong_thi_lan1 = 1
                   AND kt.Hoc_ky_kt = pHoc_ky AND kt.Nam_hoc_kt = pNam_hoc));
END$$
-- The student's candidacies in the term's exams (sitting, round) marked as owing credit tuition ...
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_NoHocPhi_TinChi(pHoc_ky INT, pNam_hoc VARCHAR(10), pLan_thi INT, pDot_thi INT,
    pID_sv INT)
BEGIN
    UPDATE svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    SET ct.Ghi_chu_thi = 'Nợ học phí'
    WHERE ct.ID_sv = pID_sv AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.Lan_thi = pLan_thi
      AND (IFNULL(pDot_thi, 0) = 0 OR t.Dot_thi = pDot_thi);
END$$
-- ... and cleared once paid
CREATE PROCEDURE sp_svTochucThiChiTiet_Update_GachNo_TinChi(pHoc_ky INT, pNam_hoc VARCHAR(10), pLan_thi INT, pDot_thi INT,
    pID_sv INT)
BEGIN
    UPDATE svToChucThiChiTiet ct
    JOIN svToChucThi t ON t.ID_thi = ct.ID_thi
    SET ct.Ghi_chu_thi = NULL
    WHERE ct.ID_sv = pID_sv AND t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc AND t.Lan_thi = pLan_thi
      AND (IFNULL(pDot_thi, 0) = 0 OR t.Dot_thi = pDot_thi) AND ct.Ghi_chu_thi = 'Nợ học phí';
END$$
-- Per student of the given classes: the credit tuition of the term's registered courses (rate of
-- the class's training system and round, first-time rate) against what the receipts paid
CREATE PROCEDURE sp_svBienLaiThu_TongHop_MonTinChi_ToChucThi(pHoc_ky INT, pNam_hoc VARCHAR(10), pDot INT,
    pdsID_lops VARCHAR(8000))
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, IFNULL(f.Phai_nop, 0) AS Phai_nop, IFNULL(pd.Da_nop,
        0) AS Da_nop,
           IFNULL(f.Phai_nop, 0) - IFNULL(pd.Da_nop, 0) AS Con_no
    FROM vsvSinhVienLop v
    LEFT JOIN (SELECT ds.ID_sv, l.ID_lop, SUM(IFNULL((SELECT MAX(hp.So_tien_hoc_di) FROM svMucHocPhiTinChiHocPhan hp
                   WHERE hp.Hoc_ky = mtc.Hoc_ky AND hp.Nam_hoc = mtc.Nam_hoc AND hp.ID_he = l.ID_he
                       AND hp.ID_mon = mtc.ID_mon
                     AND (IFNULL(pDot, 0) = 0 OR hp.Dot = pDot)), 0)) AS Phai_nop
               FROM svDanhSachLopTinChi ds
               JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = ds.ID_lop_tc
               JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc = ltc.ID_mon_tc AND mtc.Hoc_ky = pHoc_ky AND mtc.Nam_hoc = pNam_hoc
               JOIN svDanhSach x ON x.ID_sv = ds.ID_sv
               JOIN svLop l ON l.ID_lop = x.ID_lop
               WHERE ds.Rut_bot = 0
               GROUP BY ds.ID_sv, l.ID_lop) f ON f.ID_sv = v.ID_sv AND f.ID_lop = v.ID_lop
    LEFT JOIN (SELECT b.ID_sv, SUM(bc.So_tien) AS Da_nop FROM svBienLaiThu b
               JOIN svBienLaiThuChiTiet bc ON bc.ID_bien_lai = b.ID_bien_lai
               WHERE b.Hoc_ky = pHoc_ky AND b.Nam_hoc = pNam_hoc AND b.Huy_phieu = 0 AND b.Thu_chi = 1
                   AND bc.ID_mon IS NOT NULL
                 AND (IFNULL(pDot, 0) = 0 OR IFNULL(b.Dot, pDot) = pDot)
               GROUP BY b.ID_sv) pd ON pd.ID_sv = v.ID_sv
    WHERE v.Active = 1 AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lops, ''), ' ', '')) > 0
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_SBD_GhiChu_Update(pID_ds_thi INT, pSo_bao_danh VARCHAR(20), pGhi_chu VARCHAR(500),
    pKy_hieu_thi VARCHAR(20))
BEGIN
    UPDATE svToChucThiChiTiet SET So_bao_danh = pSo_bao_danh, Ghi_chu_thi = pGhi_chu, Ky_hieu_thi = pKy_hieu_thi
    WHERE ID_ds_thi = pID_ds_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_SoPhach_Update(pID_ds_thi INT, pSo_phach VARCHAR(20))
BEGIN
    UPDATE svToChucThiChiTiet SET So_phach = pSo_phach WHERE ID_ds_thi = pID_ds_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Delete(pID_thi INT)
BEGIN
    DELETE FROM svToChucThiChiTiet WHERE ID_thi = pID_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Delete_PhongThi(pID_thi INT, pID_phong_thi INT)
BEGIN
    DELETE FROM svToChucThiChiTiet WHERE ID_thi = pID_thi AND ID_phong_thi = pID_phong_thi;
END$$
CREATE PROCEDURE sp_svToChucThiPhong_Delete(pID_thi INT)
BEGIN
    DELETE FROM svToChucThiPhong WHERE ID_thi = pID_thi;
END$$
CREATE PROCEDURE sp_svToChucThiPhong_Delete_PhongThi(pID_thi INT, pID_phong_thi INT)
BEGIN
    DELETE FROM svToChucThiPhong WHERE ID_thi = pID_thi AND ID_phong_thi = pID_phong_thi;
END$$
CREATE PROCEDURE sp_svTochucThiChiTiet_Delete_SV(pID_thi INT, pID_sv INT)
BEGIN
    DELETE FROM svToChucThiChiTiet WHERE ID_thi = pID_thi AND ID_sv = pID_sv;
END$$
-- Students of the given classes who paid (receipt not cancelled) for the course
CREATE PROCEDURE sp_svTochucThi_NopLePhiThi_Load_List(pdsID_lop VARCHAR(8000), pID_mon INT)
BEGIN
    SELECT v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, SUM(bc.So_tien) AS So_tien, MAX(b.Ngay_thu) AS Ngay_thu
    FROM vsvSinhVienLop v
    JOIN svBienLaiThu b ON b.ID_sv = v.ID_sv AND b.Huy_phieu = 0 AND b.Thu_chi = 1
    JOIN svBienLaiThuChiTiet bc ON bc.ID_bien_lai = b.ID_bien_lai AND bc.ID_mon = pID_mon
    WHERE v.Active = 1 AND FIND_IN_SET(v.ID_lop, REPLACE(IFNULL(pdsID_lop, ''), ' ', '')) > 0
    GROUP BY v.ID_sv, v.Ma_sv, v.Ho_ten, v.ID_lop, v.Ten_lop, v.HoTenOrder
    ORDER BY v.Ten_lop, v.HoTenOrder;
END$$
-- The student's other exams that day at the same session (Ca_thi) or overlapping periods
CREATE PROCEDURE sp_svTochucThi_TheoSV_CheckExist(pID_thi INT, pCa_thi INT, pTu_tiet INT, pDen_tiet INT, pNgay_thi DATETIME,
    pID_sv INT)
BEGIN
    SELECT t.*, m.Ky_hieu, m.Ten_mon FROM svToChucThi t
    JOIN svToChucThiChiTiet ct ON ct.ID_thi = t.ID_thi AND ct.ID_sv = pID_sv
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    WHERE t.ID_thi <> IFNULL(pID_thi, 0) AND DATE(t.Ngay_thi) = DATE(pNgay_thi)
      AND ((IFNULL(pCa_thi, 0) > 0 AND t.Ca_thi = pCa_thi) OR (t.Tu_tiet <= pDen_tiet AND t.Den_tiet >= pTu_tiet));
END$$
-- Other exams in the room that day at the same session or overlapping periods
CREATE PROCEDURE sp_svTochucThi_TheoPhongThi_CheckExist(pID_thi INT, pCa_thi INT, pTu_tiet INT, pDen_tiet INT,
    pNgay_thi DATETIME,
    pID_phong INT)
BEGIN
    SELECT t.*, p.ID_phong_thi, p.Ten_phong FROM svToChucThi t
    JOIN svToChucThiPhong p ON p.ID_thi = t.ID_thi AND p.ID_phong = pID_phong
    WHERE t.ID_thi <> IFNULL(pID_thi, 0) AND DATE(t.Ngay_thi) = DATE(pNgay_thi)
      AND ((IFNULL(pCa_thi, 0) > 0 AND t.Ca_thi = pCa_thi) OR (t.Tu_tiet <= pDen_tiet AND t.Den_tiet >= pTu_tiet));
END$$
-- The lecturer's teaching sessions at that day (weekday Thu within the session's dates) and periods:
-- busy, so not free to invigilate
CREATE PROCEDURE sp_tkbSukiensTinChi_Select_GiaoVien(pID_cb INT, pNgay_thi DATETIME, pCa_thi INT, pTu_tiet INT,
    pDen_tiet INT, pThu INT)
BEGIN
    SELECT sk.*, ltc.Ten_lop_tc, ltc.ID_cb FROM tkbSukiensTinChi sk
    JOIN tkbLopTinChi ltc ON ltc.ID_lop_tc = sk.ID_lop_tc
    WHERE ltc.ID_cb = pID_cb AND sk.Thu = pThu AND sk.Tu_tiet <= pDen_tiet AND sk.Den_tiet >= pTu_tiet
      AND DATE(pNgay_thi) BETWEEN DATE(IFNULL(sk.Tu_ngay_sk, pNgay_thi)) AND DATE(IFNULL(sk.Den_ngay_sk, pNgay_thi));
END$$
CREATE PROCEDURE sp_svToChucThiPhucKhao_Load_List(pID_thi INT)
BEGIN
    SELECT pk.*, ct.ID_sv, hs.Ma_sv, hs.Ho_ten, ct.So_bao_danh, ct.So_phach, p.Ten_phong
    FROM svToChucThiPhucKhao pk
    JOIN svToChucThiChiTiet ct ON ct.ID_ds_thi = pk.ID_ds_thi
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    LEFT JOIN svToChucThiPhong p ON p.ID_phong_thi = ct.ID_phong_thi
    WHERE pk.ID_thi = pID_thi
    ORDER BY hs.Ma_sv, pk.Lan;
END$$
CREATE PROCEDURE sp_svToChucThiPhucKhao_Load_List_All(pHoc_ky INT, pNam_hoc VARCHAR(10))
BEGIN
    SELECT pk.*, ct.ID_sv, hs.Ma_sv, hs.Ho_ten, ct.So_bao_danh, ct.So_phach, t.ID_mon, m.Ky_hieu, m.Ten_mon, t.Lan_thi,
        t.Ngay_thi
    FROM svToChucThiPhucKhao pk
    JOIN svToChucThi t ON t.ID_thi = pk.ID_thi
    JOIN svMonHoc m ON m.ID_mon = t.ID_mon
    JOIN svToChucThiChiTiet ct ON ct.ID_ds_thi = pk.ID_ds_thi
    JOIN svHoSoSinhVien hs ON hs.ID_sv = ct.ID_sv
    WHERE t.Hoc_ky = pHoc_ky AND t.Nam_hoc = pNam_hoc
    ORDER BY m.Ky_hieu, hs.Ma_sv, pk.Lan;
END$$
CREATE PROCEDURE sp_svToChucThiPhucKhao_Insert(pID_thi INT, pID_ds_thi INT, pLan INT, pDiem1 DOUBLE, pDiem2 DOUBLE,
    pGhi_chu VARCHAR(500))
BEGIN
    INSERT INTO svToChucThiPhucKhao (ID_thi, ID_ds_thi, Lan, Diem1, Diem2, Ghi_chu)
    VALUES (pID_thi, pID_ds_thi, IFNULL(pLan, 1), pDiem1, pDiem2, pGhi_chu);
END$$
CREATE PROCEDURE sp_svToChucThiPhucKhao_Update(pID_phuc_khao INT, pID_thi INT, pID_ds_thi INT, pLan INT, pDiem1 DOUBLE,
    pDiem2 DOUBLE,
    pGhi_chu VARCHAR(500))
BEGIN
    UPDATE svToChucThiPhucKhao SET ID_thi = pID_thi, ID_ds_thi = pID_ds_thi, Lan = IFNULL(pLan, 1), Diem1 = pDiem1,
        Diem2 = pDiem2,
        Ghi_chu = pGhi_chu
    WHERE ID_phuc_khao = pID_phuc_khao;
END$$
CREATE PROCEDURE sp_svToChucThiPhucKhao_Delete(pID_phuc_khao INT)
BEGIN
    DELETE FROM svToChucThiPhucKhao WHERE ID_phuc_khao = pID_phuc_khao;
END$$
DELIMITER ;
