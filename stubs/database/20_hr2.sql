-- MariaDB stand-in for the product's SQL Server database (not part of the product): the staff
-- (hr*) data access procedures, second half (LichSuBanThan_DAL ... XetPhuCapThamNienNghe_DAL).
-- A department list (ID_phong_ban_list) is a comma-separated string of ID_phong_ban values; NULL or ''
-- means every department, as in 20_hr1.sql.
-- Current salary and allowances of every staff member (QuanLyLuongVaPhuCap_DAL reads it as given inline SQL)
CREATE OR REPLACE VIEW v_hrQuanLyLuongVaPhuCap AS
SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.ID_trang_thai_lam_viec,
       l.ID_ngach_luong, n.Ma_ngach_luong, n.Ten_ngach_luong, l.Bac_luong, l.He_so_luong, l.He_so_chenh_lech_luong,
       l.Phan_tram_huong_luong, l.Phan_tram_vuot_khung, l.Ngay_huong_luong, l.Ngay_xet_luong_lan_sau,
       l.So_tien_luong, l.Phu_cap_uu_dai, l.Ghi_chu_luong_hien_tai,
       (SELECT SUM(pc.He_so_phu_cap) FROM hrPhuCap pc INNER JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = pc.ID_loai_phu_cap
        WHERE pc.ID_can_bo = h.ID_can_bo AND lp.Chuc_vu = 1) AS Phu_cap_chuc_vu,
       (SELECT SUM(pc.He_so_phu_cap) FROM hrPhuCap pc INNER JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = pc.ID_loai_phu_cap
        WHERE pc.ID_can_bo = h.ID_can_bo AND lp.Trach_nhiem = 1) AS Phu_cap_trach_nhiem,
       (SELECT SUM(pc.Phan_tram_huong_phu_cap) FROM hrPhuCap pc INNER JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = pc.ID_loai_phu_cap
        WHERE pc.ID_can_bo = h.ID_can_bo AND lp.Uu_dai = 1) AS Phan_tram_phu_cap_uu_dai,
       (SELECT SUM(pc.He_so_phu_cap) FROM hrPhuCap pc INNER JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = pc.ID_loai_phu_cap
        WHERE pc.ID_can_bo = h.ID_can_bo AND lp.Chuc_vu = 0 AND lp.Trach_nhiem = 0 AND lp.Uu_dai = 0) AS Tong_he_so_phu_cap_khac,
       (SELECT GROUP_CONCAT(lp.Ten_phu_cap SEPARATOR ', ') FROM hrPhuCap pc INNER JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = pc.ID_loai_phu_cap
        WHERE pc.ID_can_bo = h.ID_can_bo AND lp.Chuc_vu = 0 AND lp.Trach_nhiem = 0 AND lp.Uu_dai = 0) AS Ten_phu_cap_khac,
       tn.He_so_phu_cap_tham_nien, tn.Ngay_huong_phu_cap_tham_nien
FROM hrHoSoChinh h
LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
LEFT JOIN hrLuong l ON l.ID_can_bo = h.ID_can_bo
LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = l.ID_ngach_luong
LEFT JOIN hrPhuCapThamNien tn ON tn.ID_phu_cap_tham_nien =
    (SELECT t2.ID_phu_cap_tham_nien FROM hrPhuCapThamNien t2 WHERE t2.ID_can_bo = h.ID_can_bo
     ORDER BY t2.Ngay_huong_phu_cap_tham_nien DESC, t2.ID_phu_cap_tham_nien DESC LIMIT 1);
DROP PROCEDURE IF EXISTS sp_hrQuocGia_Load;
DROP PROCEDURE IF EXISTS sp_hrQuocGia_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuocGia_Insert;
DROP PROCEDURE IF EXISTS sp_hrQuocGia_Update;
DROP PROCEDURE IF EXISTS sp_hrQuocGia_Delete;
DROP PROCEDURE IF EXISTS sp_hrQuocGia_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_Load;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_Insert;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_Update;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_Delete;
DROP PROCEDURE IF EXISTS sp_hrQuanHe_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_Load;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_Insert;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_Update;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_Delete;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanBanThan_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_Load;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_Update;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrThanhPhanGiaDinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_Load;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_Insert;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_Update;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_Delete;
DROP PROCEDURE IF EXISTS sp_hrTonGiao_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_Load;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_Insert;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_Update;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_Delete;
DROP PROCEDURE IF EXISTS sp_hrTinhTrangHonNhan_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_Load;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_Insert;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_Update;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_Delete;
DROP PROCEDURE IF EXISTS sp_hrTrangThaiLamViec_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_Load;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_Insert;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_Update;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_Delete;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTao_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_Load;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_Insert;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_Update;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_Delete;
DROP PROCEDURE IF EXISTS sp_hrLoaiHopDong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_Load;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_Update;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrLoaiBoiDuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_Load;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_Update;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrLoaiNgachLuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_Load;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_Insert;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_Update;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_Delete;
DROP PROCEDURE IF EXISTS sp_hrLoaiPhuCap_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_Load;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_Insert;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_Update;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_Delete;
DROP PROCEDURE IF EXISTS sp_hrLoaiVanBang_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_Load;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_BacLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_Update;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrNgachLuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLichSuBanThan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLichSuBanThan_Insert;
DROP PROCEDURE IF EXISTS sp_hrLichSuBanThan_Update;
DROP PROCEDURE IF EXISTS sp_hrLichSuBanThan_Delete;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_Load;
DROP PROCEDURE IF EXISTS sp_QuanHeGiaDinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_Update;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_Update_Import_Data;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuanHeGiaDinh_CheckExist_Import_Data;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Load;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Insert;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Update;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_Delete;
DROP PROCEDURE IF EXISTS sp_hrSachXuatBan_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrThoiGianGianDoan_Load;
DROP PROCEDURE IF EXISTS sp_hrThoiGianGianDoan_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThoiGianGianDoan_Insert;
DROP PROCEDURE IF EXISTS sp_hrThoiGianGianDoan_Update;
DROP PROCEDURE IF EXISTS sp_hrThoiGianGianDoan_Delete;
DROP PROCEDURE IF EXISTS sp_hrThongTinKhac_Load;
DROP PROCEDURE IF EXISTS sp_hrThongTinKhac_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThongTinKhac_Insert;
DROP PROCEDURE IF EXISTS sp_hrThongTinKhac_Update;
DROP PROCEDURE IF EXISTS sp_hrThongTinKhac_Delete;
DROP PROCEDURE IF EXISTS sp_hrThongTinLuuTru_Load;
DROP PROCEDURE IF EXISTS sp_ThongTinLuuTru_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThongTinLuuTru_Insert;
DROP PROCEDURE IF EXISTS sp_hrThongTinLuuTru_Update;
DROP PROCEDURE IF EXISTS sp_hrThongTinLuuTru_Delete;
DROP PROCEDURE IF EXISTS sp_hrThongTinLuuTru_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrThuNhapKhac_Load;
DROP PROCEDURE IF EXISTS sp_hrThuNhapKhac_Load_List;
DROP PROCEDURE IF EXISTS sp_hrThuNhapKhac_Insert;
DROP PROCEDURE IF EXISTS sp_hrThuNhapKhac_Update;
DROP PROCEDURE IF EXISTS sp_hrThuNhapKhac_Delete;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Load;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Insert;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Update;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Update_Import_Data;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_Delete;
DROP PROCEDURE IF EXISTS sp_hrTuyenDung_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrDoiTuongCanBo_Load_List;
DROP PROCEDURE IF EXISTS sp_hrMienNhiemChucVu_Load;
DROP PROCEDURE IF EXISTS sp_MienNhiemChucVu_Load_List;
DROP PROCEDURE IF EXISTS sp_hrMienNhiemChucVu_Insert;
DROP PROCEDURE IF EXISTS sp_hrMienNhiemChucVu_Update;
DROP PROCEDURE IF EXISTS sp_hrMienNhiemChucVu_Delete;
DROP PROCEDURE IF EXISTS sp_hrMienNhiemChucVu_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Load;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_SoQD_Load;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_LoaiQuyetDinh_Load;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_LoaiQuyetDinhNghiHuu_Load;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Load_List_all;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Update;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_SuaQuyetDinh_Update;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuyetDinh_NghiHuu_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLuong_Load;
DROP PROCEDURE IF EXISTS sp_hrLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrLuong_Update;
DROP PROCEDURE IF EXISTS sp_hrLuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrLuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLuong_Update_Theo_Luong_Coban;
DROP PROCEDURE IF EXISTS sp_hrQuanLyLuongVaPhuCap_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_Load;
DROP PROCEDURE IF EXISTS sp_LuongQuaTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_Update;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_TheoNgachBac_Update;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_Update_HienTai;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrLuongQuaTrinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_Load;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_Insert;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_Update;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_Delete;
DROP PROCEDURE IF EXISTS sp_hrXetLenLuong_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_Load;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_Insert;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_Update;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_Delete;
DROP PROCEDURE IF EXISTS sp_hrLuongDaXet_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_Insert;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_Update;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_Delete;
DROP PROCEDURE IF EXISTS sp_hrNgayCongThang_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuanLyLuongVaPhuCapTheoThang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_Load_List;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_Load_List_All;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_Insert;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_Update;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_Delete;
DROP PROCEDURE IF EXISTS sp_hrLuongThang_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_Load;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_Insert;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_Update;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhuCap_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_Load;
DROP PROCEDURE IF EXISTS sp_PhuCapQuaTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_Update;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_Update_HienTai;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhuCapQuaTrinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_Load;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_Insert;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_Update;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_TheoCanBo_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNien_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_Load;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_Insert;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_Update;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_Delete;
DROP PROCEDURE IF EXISTS sp_hrPhuCapThamNienQuaTrinh_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_Load;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_Load_List;
DROP PROCEDURE IF EXISTS sp_hrDanhSachXetPhuCapThamNienNghe_Load_List;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_Insert;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_Update;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_Delete;
DROP PROCEDURE IF EXISTS sp_hrXetPhuCapThamNienNghe_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_Load_List;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_Insert;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_Update;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_Delete;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrNghiHuu_HoSoChinh_TrangThaiLamViec_Update;
DROP PROCEDURE IF EXISTS sp_hrXetNghiHuu_Load;
DROP PROCEDURE IF EXISTS sp_hrLietKe_DanhSachCanBoXetNghiHuu_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTongThoiGianDongBaoHiem_Load_List;
DROP PROCEDURE IF EXISTS sp_hrNghiHuuDaXet_Load_List;
DROP PROCEDURE IF EXISTS sp_hrXetNghiHuu_Insert;
DROP PROCEDURE IF EXISTS sp_hrXetNghiHuu_Update;
DROP PROCEDURE IF EXISTS sp_hrXetNghiHuu_Delete;
DROP PROCEDURE IF EXISTS sp_hrXetNghiHuu_CheckExist;
DROP PROCEDURE IF EXISTS sp_hrQuanLyBoNhiemChucVu_Load;
DROP PROCEDURE IF EXISTS sp_hrBoNhiemChucVu_TrangThaiHieuLuc_Update;
DROP PROCEDURE IF EXISTS sp_hrBoiDuongNghiepVuQuaTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrBoiDuongNghiepVuCaoNhat_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTaoChuyenMonQuaTrinh_Load_List;
DROP PROCEDURE IF EXISTS sp_hrTrinhDoDaoTaoChuyenMonCaoNhat_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanLyDangVien_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanLyDoanVien_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuaTrinhCongTacNuocNgoai_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanLyQuaTrinhKhenThuong_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanLyQuaTrinhKyLuat_Load_List;
DROP PROCEDURE IF EXISTS sp_hrQuanLyTuyenDungHopDong_Load_List;
DELIMITER $$
CREATE PROCEDURE sp_hrQuocGia_Load(pID_quoc_gia INT)
BEGIN
    SELECT * FROM hrQuocGia
    WHERE ID_quoc_gia = pID_quoc_gia;
END$$
CREATE PROCEDURE sp_hrQuocGia_Load_List()
BEGIN
    SELECT * FROM hrQuocGia
    ORDER BY Ma_quoc_gia;
END$$
CREATE PROCEDURE sp_hrQuocGia_Insert(pMa_quoc_gia VARCHAR(20), pTen_quoc_gia VARCHAR(200))
BEGIN
    INSERT INTO hrQuocGia (Ma_quoc_gia, Ten_quoc_gia)
    VALUES (pMa_quoc_gia, pTen_quoc_gia);
END$$
CREATE PROCEDURE sp_hrQuocGia_Update(pID_quoc_gia INT, pMa_quoc_gia VARCHAR(20), pTen_quoc_gia VARCHAR(200))
BEGIN
    UPDATE hrQuocGia SET Ma_quoc_gia = pMa_quoc_gia, Ten_quoc_gia = pTen_quoc_gia
    WHERE ID_quoc_gia = pID_quoc_gia;
END$$
CREATE PROCEDURE sp_hrQuocGia_Delete(pID_quoc_gia INT)
BEGIN
    DELETE FROM hrQuocGia WHERE ID_quoc_gia = pID_quoc_gia;
END$$
-- country rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrQuocGia_CheckExist(pMa_quoc_gia VARCHAR(20))
BEGIN
    SELECT * FROM hrQuocGia WHERE Ma_quoc_gia = pMa_quoc_gia;
END$$
CREATE PROCEDURE sp_hrQuanHe_Load(pID_quan_he INT)
BEGIN
    SELECT * FROM hrQuanHe
    WHERE ID_quan_he = pID_quan_he;
END$$
CREATE PROCEDURE sp_hrQuanHe_Load_List()
BEGIN
    SELECT * FROM hrQuanHe
    ORDER BY ID_quan_he;
END$$
CREATE PROCEDURE sp_hrQuanHe_Insert(pQuan_he VARCHAR(100))
BEGIN
    INSERT INTO hrQuanHe (Quan_he)
    VALUES (pQuan_he);
END$$
CREATE PROCEDURE sp_hrQuanHe_Update(pID_quan_he INT, pQuan_he VARCHAR(100))
BEGIN
    UPDATE hrQuanHe SET Quan_he = pQuan_he
    WHERE ID_quan_he = pID_quan_he;
END$$
CREATE PROCEDURE sp_hrQuanHe_Delete(pID_quan_he INT)
BEGIN
    DELETE FROM hrQuanHe WHERE ID_quan_he = pID_quan_he;
END$$
-- relationship rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrQuanHe_CheckExist(pQuan_he VARCHAR(100))
BEGIN
    SELECT * FROM hrQuanHe WHERE Quan_he = pQuan_he;
END$$
CREATE PROCEDURE sp_hrThanhPhanBanThan_Load(pID_thanh_phan_ban_than INT)
BEGIN
    SELECT * FROM hrThanhPhanBanThan
    WHERE ID_thanh_phan_ban_than = pID_thanh_phan_ban_than;
END$$
CREATE PROCEDURE sp_hrThanhPhanBanThan_Load_List()
BEGIN
    SELECT * FROM hrThanhPhanBanThan
    ORDER BY ID_thanh_phan_ban_than;
END$$
CREATE PROCEDURE sp_hrThanhPhanBanThan_Insert(pThanh_phan_ban_than VARCHAR(200))
BEGIN
    INSERT INTO hrThanhPhanBanThan (Thanh_phan_ban_than)
    VALUES (pThanh_phan_ban_than);
END$$
CREATE PROCEDURE sp_hrThanhPhanBanThan_Update(pID_thanh_phan_ban_than INT, pThanh_phan_ban_than VARCHAR(200))
BEGIN
    UPDATE hrThanhPhanBanThan SET Thanh_phan_ban_than = pThanh_phan_ban_than
    WHERE ID_thanh_phan_ban_than = pID_thanh_phan_ban_than;
END$$
CREATE PROCEDURE sp_hrThanhPhanBanThan_Delete(pID_thanh_phan_ban_than INT)
BEGIN
    DELETE FROM hrThanhPhanBanThan WHERE ID_thanh_phan_ban_than = pID_thanh_phan_ban_than;
END$$
-- own social class rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrThanhPhanBanThan_CheckExist(pThanh_phan_ban_than VARCHAR(200))
BEGIN
    SELECT * FROM hrThanhPhanBanThan WHERE Thanh_phan_ban_than = pThanh_phan_ban_than;
END$$
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_Load(pID_thanh_phan_gia_dinh INT)
BEGIN
    SELECT * FROM hrThanhPhanGiaDinh
    WHERE ID_thanh_phan_gia_dinh = pID_thanh_phan_gia_dinh;
END$$
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_Load_List()
BEGIN
    SELECT * FROM hrThanhPhanGiaDinh
    ORDER BY ID_thanh_phan_gia_dinh;
END$$
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_Insert(pThanh_phan_gia_dinh VARCHAR(200))
BEGIN
    INSERT INTO hrThanhPhanGiaDinh (Thanh_phan_gia_dinh)
    VALUES (pThanh_phan_gia_dinh);
END$$
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_Update(pID_thanh_phan_gia_dinh INT, pThanh_phan_gia_dinh VARCHAR(200))
BEGIN
    UPDATE hrThanhPhanGiaDinh SET Thanh_phan_gia_dinh = pThanh_phan_gia_dinh
    WHERE ID_thanh_phan_gia_dinh = pID_thanh_phan_gia_dinh;
END$$
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_Delete(pID_thanh_phan_gia_dinh INT)
BEGIN
    DELETE FROM hrThanhPhanGiaDinh WHERE ID_thanh_phan_gia_dinh = pID_thanh_phan_gia_dinh;
END$$
-- family social class rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrThanhPhanGiaDinh_CheckExist(pThanh_phan_gia_dinh VARCHAR(200))
BEGIN
    SELECT * FROM hrThanhPhanGiaDinh WHERE Thanh_phan_gia_dinh = pThanh_phan_gia_dinh;
END$$
CREATE PROCEDURE sp_hrTonGiao_Load(pID_ton_giao INT)
BEGIN
    SELECT * FROM hrTonGiao
    WHERE ID_ton_giao = pID_ton_giao;
END$$
CREATE PROCEDURE sp_hrTonGiao_Load_List()
BEGIN
    SELECT * FROM hrTonGiao
    ORDER BY ID_ton_giao;
END$$
CREATE PROCEDURE sp_hrTonGiao_Insert(pTon_giao VARCHAR(100))
BEGIN
    INSERT INTO hrTonGiao (Ton_giao)
    VALUES (pTon_giao);
END$$
CREATE PROCEDURE sp_hrTonGiao_Update(pID_ton_giao INT, pTon_giao VARCHAR(100))
BEGIN
    UPDATE hrTonGiao SET Ton_giao = pTon_giao
    WHERE ID_ton_giao = pID_ton_giao;
END$$
CREATE PROCEDURE sp_hrTonGiao_Delete(pID_ton_giao INT)
BEGIN
    DELETE FROM hrTonGiao WHERE ID_ton_giao = pID_ton_giao;
END$$
-- religion rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrTonGiao_CheckExist(pTon_giao VARCHAR(100))
BEGIN
    SELECT * FROM hrTonGiao WHERE Ton_giao = pTon_giao;
END$$
CREATE PROCEDURE sp_hrTinhTrangHonNhan_Load(pID_tinh_trang_hon_nhan INT)
BEGIN
    SELECT * FROM hrTinhTrangHonNhan
    WHERE ID_tinh_trang_hon_nhan = pID_tinh_trang_hon_nhan;
END$$
CREATE PROCEDURE sp_hrTinhTrangHonNhan_Load_List()
BEGIN
    SELECT * FROM hrTinhTrangHonNhan
    ORDER BY ID_tinh_trang_hon_nhan;
END$$
CREATE PROCEDURE sp_hrTinhTrangHonNhan_Insert(pTinh_trang_hon_nhan VARCHAR(100))
BEGIN
    INSERT INTO hrTinhTrangHonNhan (Tinh_trang_hon_nhan)
    VALUES (pTinh_trang_hon_nhan);
END$$
CREATE PROCEDURE sp_hrTinhTrangHonNhan_Update(pID_tinh_trang_hon_nhan INT, pTinh_trang_hon_nhan VARCHAR(100))
BEGIN
    UPDATE hrTinhTrangHonNhan SET Tinh_trang_hon_nhan = pTinh_trang_hon_nhan
    WHERE ID_tinh_trang_hon_nhan = pID_tinh_trang_hon_nhan;
END$$
CREATE PROCEDURE sp_hrTinhTrangHonNhan_Delete(pID_tinh_trang_hon_nhan INT)
BEGIN
    DELETE FROM hrTinhTrangHonNhan WHERE ID_tinh_trang_hon_nhan = pID_tinh_trang_hon_nhan;
END$$
-- marital status rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrTinhTrangHonNhan_CheckExist(pTinh_trang_hon_nhan VARCHAR(100))
BEGIN
    SELECT * FROM hrTinhTrangHonNhan WHERE Tinh_trang_hon_nhan = pTinh_trang_hon_nhan;
END$$
CREATE PROCEDURE sp_hrTrangThaiLamViec_Load(pID_trang_thai_lam_viec INT)
BEGIN
    SELECT * FROM hrTrangThaiLamViec
    WHERE ID_trang_thai_lam_viec = pID_trang_thai_lam_viec;
END$$
CREATE PROCEDURE sp_hrTrangThaiLamViec_Load_List()
BEGIN
    SELECT * FROM hrTrangThaiLamViec
    ORDER BY ID_trang_thai_lam_viec;
END$$
CREATE PROCEDURE sp_hrTrangThaiLamViec_Insert(pTrang_thai_lam_viec VARCHAR(100), pThoi_viec BOOLEAN, pVe_huu BOOLEAN, pKhong_tinh_luong BOOLEAN)
BEGIN
    INSERT INTO hrTrangThaiLamViec (Trang_thai_lam_viec, Thoi_viec, Ve_huu, Khong_tinh_luong)
    VALUES (pTrang_thai_lam_viec, pThoi_viec, pVe_huu, pKhong_tinh_luong);
END$$
CREATE PROCEDURE sp_hrTrangThaiLamViec_Update(pID_trang_thai_lam_viec INT, pTrang_thai_lam_viec VARCHAR(100), pThoi_viec BOOLEAN, pVe_huu BOOLEAN, pKhong_tinh_luong BOOLEAN)
BEGIN
    UPDATE hrTrangThaiLamViec SET Trang_thai_lam_viec = pTrang_thai_lam_viec, Thoi_viec = pThoi_viec, Ve_huu = pVe_huu,
        Khong_tinh_luong = pKhong_tinh_luong
    WHERE ID_trang_thai_lam_viec = pID_trang_thai_lam_viec;
END$$
CREATE PROCEDURE sp_hrTrangThaiLamViec_Delete(pID_trang_thai_lam_viec INT)
BEGIN
    DELETE FROM hrTrangThaiLamViec WHERE ID_trang_thai_lam_viec = pID_trang_thai_lam_viec;
END$$
-- working status rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrTrangThaiLamViec_CheckExist(pTrang_thai_lam_viec VARCHAR(100))
BEGIN
    SELECT * FROM hrTrangThaiLamViec WHERE Trang_thai_lam_viec = pTrang_thai_lam_viec;
END$$
CREATE PROCEDURE sp_hrTrinhDoDaoTao_Load(pID_trinh_do_dao_tao INT)
BEGIN
    SELECT * FROM hrTrinhDoDaoTao
    WHERE ID_trinh_do_dao_tao = pID_trinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrTrinhDoDaoTao_Load_List()
BEGIN
    SELECT * FROM hrTrinhDoDaoTao
    ORDER BY Thu_tu_trinh_do_dao_tao, Trinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrTrinhDoDaoTao_Insert(pTrinh_do_dao_tao VARCHAR(200), pThu_tu_trinh_do_dao_tao INT)
BEGIN
    INSERT INTO hrTrinhDoDaoTao (Trinh_do_dao_tao, Thu_tu_trinh_do_dao_tao)
    VALUES (pTrinh_do_dao_tao, pThu_tu_trinh_do_dao_tao);
END$$
CREATE PROCEDURE sp_hrTrinhDoDaoTao_Update(pID_trinh_do_dao_tao INT, pTrinh_do_dao_tao VARCHAR(200), pThu_tu_trinh_do_dao_tao INT)
BEGIN
    UPDATE hrTrinhDoDaoTao SET Trinh_do_dao_tao = pTrinh_do_dao_tao, Thu_tu_trinh_do_dao_tao = pThu_tu_trinh_do_dao_tao
    WHERE ID_trinh_do_dao_tao = pID_trinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrTrinhDoDaoTao_Delete(pID_trinh_do_dao_tao INT)
BEGIN
    DELETE FROM hrTrinhDoDaoTao WHERE ID_trinh_do_dao_tao = pID_trinh_do_dao_tao;
END$$
-- training level rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrTrinhDoDaoTao_CheckExist(pTrinh_do_dao_tao VARCHAR(200))
BEGIN
    SELECT * FROM hrTrinhDoDaoTao WHERE Trinh_do_dao_tao = pTrinh_do_dao_tao;
END$$
CREATE PROCEDURE sp_hrLoaiHopDong_Load(pID_loai_hop_dong INT)
BEGIN
    SELECT * FROM hrLoaiHopDong
    WHERE ID_loai_hop_dong = pID_loai_hop_dong;
END$$
CREATE PROCEDURE sp_hrLoaiHopDong_Load_List()
BEGIN
    SELECT * FROM hrLoaiHopDong
    ORDER BY ID_loai_hop_dong;
END$$
CREATE PROCEDURE sp_hrLoaiHopDong_Insert(pLoai_hop_dong VARCHAR(200), pDai_han BOOLEAN)
BEGIN
    INSERT INTO hrLoaiHopDong (Loai_hop_dong, Dai_han)
    VALUES (pLoai_hop_dong, pDai_han);
END$$
CREATE PROCEDURE sp_hrLoaiHopDong_Update(pID_loai_hop_dong INT, pLoai_hop_dong VARCHAR(200), pDai_han BOOLEAN)
BEGIN
    UPDATE hrLoaiHopDong SET Loai_hop_dong = pLoai_hop_dong, Dai_han = pDai_han
    WHERE ID_loai_hop_dong = pID_loai_hop_dong;
END$$
CREATE PROCEDURE sp_hrLoaiHopDong_Delete(pID_loai_hop_dong INT)
BEGIN
    DELETE FROM hrLoaiHopDong WHERE ID_loai_hop_dong = pID_loai_hop_dong;
END$$
-- contract type rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrLoaiHopDong_CheckExist(pLoai_hop_dong VARCHAR(200))
BEGIN
    SELECT * FROM hrLoaiHopDong WHERE Loai_hop_dong = pLoai_hop_dong;
END$$
CREATE PROCEDURE sp_hrLoaiBoiDuong_Load(pID_loai_boi_duong INT)
BEGIN
    SELECT * FROM hrLoaiBoiDuong
    WHERE ID_loai_boi_duong = pID_loai_boi_duong;
END$$
CREATE PROCEDURE sp_hrLoaiBoiDuong_Load_List()
BEGIN
    SELECT * FROM hrLoaiBoiDuong
    ORDER BY ID_loai_boi_duong;
END$$
CREATE PROCEDURE sp_hrLoaiBoiDuong_Insert(pLoai_boi_duong VARCHAR(200))
BEGIN
    INSERT INTO hrLoaiBoiDuong (Loai_boi_duong)
    VALUES (pLoai_boi_duong);
END$$
CREATE PROCEDURE sp_hrLoaiBoiDuong_Update(pID_loai_boi_duong INT, pLoai_boi_duong VARCHAR(200))
BEGIN
    UPDATE hrLoaiBoiDuong SET Loai_boi_duong = pLoai_boi_duong
    WHERE ID_loai_boi_duong = pID_loai_boi_duong;
END$$
CREATE PROCEDURE sp_hrLoaiBoiDuong_Delete(pID_loai_boi_duong INT)
BEGIN
    DELETE FROM hrLoaiBoiDuong WHERE ID_loai_boi_duong = pID_loai_boi_duong;
END$$
-- training course type rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrLoaiBoiDuong_CheckExist(pLoai_boi_duong VARCHAR(200))
BEGIN
    SELECT * FROM hrLoaiBoiDuong WHERE Loai_boi_duong = pLoai_boi_duong;
END$$
CREATE PROCEDURE sp_hrLoaiNgachLuong_Load(pID_loai_ngach_luong INT)
BEGIN
    SELECT * FROM hrLoaiNgachLuong
    WHERE ID_loai_ngach_luong = pID_loai_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLoaiNgachLuong_Load_List()
BEGIN
    SELECT * FROM hrLoaiNgachLuong
    ORDER BY ID_loai_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLoaiNgachLuong_Insert(pLoai_ngach_luong VARCHAR(200))
BEGIN
    INSERT INTO hrLoaiNgachLuong (Loai_ngach_luong)
    VALUES (pLoai_ngach_luong);
END$$
CREATE PROCEDURE sp_hrLoaiNgachLuong_Update(pID_loai_ngach_luong INT, pLoai_ngach_luong VARCHAR(200))
BEGIN
    UPDATE hrLoaiNgachLuong SET Loai_ngach_luong = pLoai_ngach_luong
    WHERE ID_loai_ngach_luong = pID_loai_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLoaiNgachLuong_Delete(pID_loai_ngach_luong INT)
BEGIN
    DELETE FROM hrLoaiNgachLuong WHERE ID_loai_ngach_luong = pID_loai_ngach_luong;
END$$
-- salary scale type rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrLoaiNgachLuong_CheckExist(pLoai_ngach_luong VARCHAR(200))
BEGIN
    SELECT * FROM hrLoaiNgachLuong WHERE Loai_ngach_luong = pLoai_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLoaiPhuCap_Load(pID_loai_phu_cap INT)
BEGIN
    SELECT * FROM hrLoaiPhuCap
    WHERE ID_loai_phu_cap = pID_loai_phu_cap;
END$$
CREATE PROCEDURE sp_hrLoaiPhuCap_Load_List()
BEGIN
    SELECT * FROM hrLoaiPhuCap
    ORDER BY Ma_phu_cap;
END$$
CREATE PROCEDURE sp_hrLoaiPhuCap_Insert(pMa_phu_cap VARCHAR(20), pTen_phu_cap VARCHAR(200), pHe_so_phu_cap DOUBLE, pChuc_vu BOOLEAN, pUu_dai BOOLEAN,
    pTrach_nhiem BOOLEAN)
BEGIN
    INSERT INTO hrLoaiPhuCap (Ma_phu_cap, Ten_phu_cap, He_so_phu_cap, Chuc_vu, Uu_dai, Trach_nhiem)
    VALUES (pMa_phu_cap, pTen_phu_cap, pHe_so_phu_cap, pChuc_vu, pUu_dai, pTrach_nhiem);
END$$
CREATE PROCEDURE sp_hrLoaiPhuCap_Update(pID_loai_phu_cap INT, pMa_phu_cap VARCHAR(20), pTen_phu_cap VARCHAR(200), pHe_so_phu_cap DOUBLE, pChuc_vu BOOLEAN,
    pUu_dai BOOLEAN, pTrach_nhiem BOOLEAN)
BEGIN
    UPDATE hrLoaiPhuCap SET Ma_phu_cap = pMa_phu_cap, Ten_phu_cap = pTen_phu_cap, He_so_phu_cap = pHe_so_phu_cap,
        Chuc_vu = pChuc_vu, Uu_dai = pUu_dai, Trach_nhiem = pTrach_nhiem
    WHERE ID_loai_phu_cap = pID_loai_phu_cap;
END$$
CREATE PROCEDURE sp_hrLoaiPhuCap_Delete(pID_loai_phu_cap INT)
BEGIN
    DELETE FROM hrLoaiPhuCap WHERE ID_loai_phu_cap = pID_loai_phu_cap;
END$$
-- allowance type rows with this value (the caller counts them)
CREATE PROCEDURE sp_hrLoaiPhuCap_CheckExist(pMa_phu_cap VARCHAR(20))
BEGIN
    SELECT * FROM hrLoaiPhuCap WHERE Ma_phu_cap = pMa_phu_cap;
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_Load(pID_loai_van_bang INT)
BEGIN
    SELECT * FROM hrLoaiVanBang
    WHERE ID_loai_van_bang = pID_loai_van_bang;
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_Load_List()
BEGIN
    SELECT v.ID_loai_van_bang, v.ID_loai_boi_duong, b.Loai_boi_duong, v.Thu_tu_loai_van_bang, v.Ten_loai_van_bang
    FROM hrLoaiVanBang v LEFT JOIN hrLoaiBoiDuong b ON b.ID_loai_boi_duong = v.ID_loai_boi_duong
    ORDER BY v.ID_loai_boi_duong, v.Thu_tu_loai_van_bang, v.Ten_loai_van_bang;
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_Insert(pID_loai_boi_duong INT, pThu_tu_loai_van_bang INT, pTen_loai_van_bang VARCHAR(200))
BEGIN
    INSERT INTO hrLoaiVanBang (ID_loai_boi_duong, Thu_tu_loai_van_bang, Ten_loai_van_bang)
    VALUES (pID_loai_boi_duong, pThu_tu_loai_van_bang, pTen_loai_van_bang);
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_Update(pID_loai_van_bang INT, pID_loai_boi_duong INT, pThu_tu_loai_van_bang INT, pTen_loai_van_bang VARCHAR(200))
BEGIN
    UPDATE hrLoaiVanBang SET ID_loai_boi_duong = pID_loai_boi_duong, Thu_tu_loai_van_bang = pThu_tu_loai_van_bang, Ten_loai_van_bang = pTen_loai_van_bang
    WHERE ID_loai_van_bang = pID_loai_van_bang;
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_Delete(pID_loai_van_bang INT)
BEGIN
    DELETE FROM hrLoaiVanBang WHERE ID_loai_van_bang = pID_loai_van_bang;
END$$
CREATE PROCEDURE sp_hrLoaiVanBang_CheckExist(pTen_loai_van_bang VARCHAR(200))
BEGIN
    SELECT * FROM hrLoaiVanBang WHERE Ten_loai_van_bang = pTen_loai_van_bang;
END$$
CREATE PROCEDURE sp_hrNgachLuong_Load(pID_ngach_luong INT)
BEGIN
    SELECT n.*, l.Loai_ngach_luong FROM hrNgachLuong n
    LEFT JOIN hrLoaiNgachLuong l ON l.ID_loai_ngach_luong = n.ID_loai_ngach_luong
    WHERE n.ID_ngach_luong = pID_ngach_luong;
END$$
CREATE PROCEDURE sp_hrNgachLuong_Load_List()
BEGIN
    SELECT n.*, l.Loai_ngach_luong FROM hrNgachLuong n
    LEFT JOIN hrLoaiNgachLuong l ON l.ID_loai_ngach_luong = n.ID_loai_ngach_luong
    ORDER BY n.Ma_ngach_luong;
END$$
-- each salary scale with its steps
CREATE PROCEDURE sp_hrNgachLuong_BacLuong_Load_List()
BEGIN
    SELECT n.ID_ngach_luong, n.Ma_ngach_luong, n.Ten_ngach_luong, n.ID_loai_ngach_luong, n.So_bac_luong,
           n.So_nam_nang_bac, b.Bac_luong, b.He_so_luong, b.Phan_tram_vuot_khung
    FROM hrNgachLuong n LEFT JOIN hrBacLuong b ON b.ID_ngach_luong = n.ID_ngach_luong
    ORDER BY n.Ma_ngach_luong, b.Bac_luong;
END$$
CREATE PROCEDURE sp_hrNgachLuong_Insert(pMa_ngach_luong VARCHAR(20), pTen_ngach_luong VARCHAR(200), pID_loai_ngach_luong INT, pSo_bac_luong INT, pSo_nam_nang_bac INT)
BEGIN
    INSERT INTO hrNgachLuong (Ma_ngach_luong, Ten_ngach_luong, ID_loai_ngach_luong, So_bac_luong, So_nam_nang_bac)
    VALUES (pMa_ngach_luong, pTen_ngach_luong, pID_loai_ngach_luong, pSo_bac_luong, pSo_nam_nang_bac);
END$$
CREATE PROCEDURE sp_hrNgachLuong_Update(pID_ngach_luong INT, pMa_ngach_luong VARCHAR(20), pTen_ngach_luong VARCHAR(200), pID_loai_ngach_luong INT, pSo_bac_luong INT,
    pSo_nam_nang_bac INT)
BEGIN
    UPDATE hrNgachLuong SET Ma_ngach_luong = pMa_ngach_luong, Ten_ngach_luong = pTen_ngach_luong, ID_loai_ngach_luong = pID_loai_ngach_luong,
        So_bac_luong = pSo_bac_luong, So_nam_nang_bac = pSo_nam_nang_bac
    WHERE ID_ngach_luong = pID_ngach_luong;
END$$
CREATE PROCEDURE sp_hrNgachLuong_Delete(pID_ngach_luong INT)
BEGIN
    DELETE FROM hrNgachLuong WHERE ID_ngach_luong = pID_ngach_luong;
END$$
CREATE PROCEDURE sp_hrNgachLuong_CheckExist(pMa_ngach_luong VARCHAR(20))
BEGIN
    SELECT * FROM hrNgachLuong WHERE Ma_ngach_luong = pMa_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLichSuBanThan_Load_List(pID_can_bo INT)
BEGIN
    SELECT * FROM hrLichSuBanThan
    WHERE ID_can_bo = pID_can_bo
    ORDER BY ID_lich_su_ban_than;
END$$
CREATE PROCEDURE sp_hrLichSuBanThan_Insert(pID_can_bo INT, pThoi_gian1 VARCHAR(200), pThoi_gian2 VARCHAR(200), pThoi_gian3 VARCHAR(200), pLich_su_ban_than1 VARCHAR(4000),
    pLich_su_ban_than2 VARCHAR(4000), pLich_su_ban_than3 VARCHAR(4000))
BEGIN
    INSERT INTO hrLichSuBanThan (ID_can_bo, Thoi_gian1, Thoi_gian2, Thoi_gian3, Lich_su_ban_than1, Lich_su_ban_than2,
        Lich_su_ban_than3)
    VALUES (pID_can_bo, pThoi_gian1, pThoi_gian2, pThoi_gian3, pLich_su_ban_than1, pLich_su_ban_than2,
        pLich_su_ban_than3);
END$$
CREATE PROCEDURE sp_hrLichSuBanThan_Update(pID_lich_su_ban_than INT, pID_can_bo INT, pThoi_gian1 VARCHAR(200), pThoi_gian2 VARCHAR(200), pThoi_gian3 VARCHAR(200),
    pLich_su_ban_than1 VARCHAR(4000), pLich_su_ban_than2 VARCHAR(4000), pLich_su_ban_than3 VARCHAR(4000))
BEGIN
    UPDATE hrLichSuBanThan SET ID_can_bo = pID_can_bo, Thoi_gian1 = pThoi_gian1, Thoi_gian2 = pThoi_gian2,
        Thoi_gian3 = pThoi_gian3, Lich_su_ban_than1 = pLich_su_ban_than1, Lich_su_ban_than2 = pLich_su_ban_than2,
        Lich_su_ban_than3 = pLich_su_ban_than3
    WHERE ID_lich_su_ban_than = pID_lich_su_ban_than;
END$$
CREATE PROCEDURE sp_hrLichSuBanThan_Delete(pID_lich_su_ban_than INT)
BEGIN
    DELETE FROM hrLichSuBanThan WHERE ID_lich_su_ban_than = pID_lich_su_ban_than;
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_Load(pID_can_bo INT)
BEGIN
    SELECT g.*, q.Quan_he FROM hrQuanHeGiaDinh g LEFT JOIN hrQuanHe q ON q.ID_quan_he = g.ID_quan_he
    WHERE g.ID_can_bo = pID_can_bo ORDER BY g.ID_quan_he, g.ID_quan_he_gia_dinh;
END$$
CREATE PROCEDURE sp_QuanHeGiaDinh_Load_List()
BEGIN
    SELECT g.*, q.Quan_he, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrQuanHeGiaDinh g
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = g.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrQuanHe q ON q.ID_quan_he = g.ID_quan_he
    ORDER BY h.Ho_ten, g.ID_quan_he, g.ID_quan_he_gia_dinh;
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_Insert(pID_can_bo INT, pHo_ten_gia_dinh VARCHAR(200), pNam_sinh_gia_dinh VARCHAR(20), pID_gioi_tinh_gia_dinh INT, pID_quan_he INT,
    pNghe_nghiep_gia_dinh VARCHAR(500), pNoi_lam_viec_gia_dinh VARCHAR(500), pNoi_o_hien_nay_gia_dinh VARCHAR(500), pLa_nguoi_phu_thuoc BOOLEAN, pGhi_chu_gia_dinh VARCHAR(500),
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100))
BEGIN
    INSERT INTO hrQuanHeGiaDinh (ID_can_bo, Ho_ten_gia_dinh, Nam_sinh_gia_dinh, ID_gioi_tinh_gia_dinh, ID_quan_he, Nghe_nghiep_gia_dinh,
        Noi_lam_viec_gia_dinh, Noi_o_hien_nay_gia_dinh, La_nguoi_phu_thuoc, Ghi_chu_gia_dinh, CreateUserName, ModifyUserName,
        CreateDate)
    VALUES (pID_can_bo, pHo_ten_gia_dinh, pNam_sinh_gia_dinh, pID_gioi_tinh_gia_dinh, pID_quan_he, pNghe_nghiep_gia_dinh,
        pNoi_lam_viec_gia_dinh, pNoi_o_hien_nay_gia_dinh, pLa_nguoi_phu_thuoc, pGhi_chu_gia_dinh, pCreateUserName, pModifyUserName,
        NOW());
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_Update(pID_quan_he_gia_dinh INT, pID_can_bo INT, pHo_ten_gia_dinh VARCHAR(200), pNam_sinh_gia_dinh VARCHAR(20), pID_gioi_tinh_gia_dinh INT,
    pID_quan_he INT, pNghe_nghiep_gia_dinh VARCHAR(500), pNoi_lam_viec_gia_dinh VARCHAR(500), pNoi_o_hien_nay_gia_dinh VARCHAR(500), pLa_nguoi_phu_thuoc BOOLEAN,
    pGhi_chu_gia_dinh VARCHAR(500), pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrQuanHeGiaDinh SET ID_can_bo = pID_can_bo, Ho_ten_gia_dinh = pHo_ten_gia_dinh, Nam_sinh_gia_dinh = pNam_sinh_gia_dinh,
        ID_gioi_tinh_gia_dinh = pID_gioi_tinh_gia_dinh, ID_quan_he = pID_quan_he, Nghe_nghiep_gia_dinh = pNghe_nghiep_gia_dinh,
        Noi_lam_viec_gia_dinh = pNoi_lam_viec_gia_dinh, Noi_o_hien_nay_gia_dinh = pNoi_o_hien_nay_gia_dinh, La_nguoi_phu_thuoc = pLa_nguoi_phu_thuoc,
        Ghi_chu_gia_dinh = pGhi_chu_gia_dinh, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_quan_he_gia_dinh = pID_quan_he_gia_dinh;
END$$
-- imported row: the values given overwrite, the ones left out (empty, 0) keep what is stored; the row by ID or else by staff, relationship and name
CREATE PROCEDURE sp_hrQuanHeGiaDinh_Update_Import_Data(pID_quan_he_gia_dinh INT, pID_can_bo INT, pHo_ten_gia_dinh VARCHAR(200), pNam_sinh_gia_dinh VARCHAR(20), pID_gioi_tinh_gia_dinh INT,
    pID_quan_he INT, pNghe_nghiep_gia_dinh VARCHAR(500), pNoi_lam_viec_gia_dinh VARCHAR(500), pNoi_o_hien_nay_gia_dinh VARCHAR(500), pLa_nguoi_phu_thuoc BOOLEAN,
    pGhi_chu_gia_dinh VARCHAR(500), pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrQuanHeGiaDinh SET Nam_sinh_gia_dinh = IFNULL(NULLIF(pNam_sinh_gia_dinh, ''), Nam_sinh_gia_dinh),
        ID_gioi_tinh_gia_dinh = IFNULL(NULLIF(pID_gioi_tinh_gia_dinh, 0), ID_gioi_tinh_gia_dinh),
        Nghe_nghiep_gia_dinh = IFNULL(NULLIF(pNghe_nghiep_gia_dinh, ''), Nghe_nghiep_gia_dinh),
        Noi_lam_viec_gia_dinh = IFNULL(NULLIF(pNoi_lam_viec_gia_dinh, ''), Noi_lam_viec_gia_dinh),
        Noi_o_hien_nay_gia_dinh = IFNULL(NULLIF(pNoi_o_hien_nay_gia_dinh, ''), Noi_o_hien_nay_gia_dinh),
        La_nguoi_phu_thuoc = IFNULL(pLa_nguoi_phu_thuoc, La_nguoi_phu_thuoc),
        Ghi_chu_gia_dinh = IFNULL(NULLIF(pGhi_chu_gia_dinh, ''), Ghi_chu_gia_dinh),
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE (pID_quan_he_gia_dinh IS NOT NULL AND pID_quan_he_gia_dinh <> 0 AND ID_quan_he_gia_dinh = pID_quan_he_gia_dinh)
       OR ((pID_quan_he_gia_dinh IS NULL OR pID_quan_he_gia_dinh = 0)
           AND ID_can_bo = pID_can_bo AND ID_quan_he = pID_quan_he AND Ho_ten_gia_dinh = pHo_ten_gia_dinh);
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_Delete(pID_quan_he_gia_dinh INT)
BEGIN
    DELETE FROM hrQuanHeGiaDinh WHERE ID_quan_he_gia_dinh = pID_quan_he_gia_dinh;
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_CheckExist(pID_quan_he_gia_dinh INT)
BEGIN
    SELECT * FROM hrQuanHeGiaDinh WHERE ID_quan_he_gia_dinh = pID_quan_he_gia_dinh;
END$$
CREATE PROCEDURE sp_hrQuanHeGiaDinh_CheckExist_Import_Data(pID_can_bo INT, pID_quan_he INT, pHo_ten_gia_dinh VARCHAR(200))
BEGIN
    SELECT * FROM hrQuanHeGiaDinh WHERE ID_can_bo = pID_can_bo AND ID_quan_he = pID_quan_he AND Ho_ten_gia_dinh = pHo_ten_gia_dinh;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Load(pID_sach_xuat_ban INT)
BEGIN
    SELECT * FROM hrSachXuatBan
    WHERE ID_sach_xuat_ban = pID_sach_xuat_ban;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Load_List(pID_can_bo INT)
BEGIN
    SELECT * FROM hrSachXuatBan
    WHERE ID_can_bo = pID_can_bo
    ORDER BY Nam_xuat_ban, ID_sach_xuat_ban;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Load_List_All()
BEGIN
    SELECT s.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrSachXuatBan s
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = s.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten, s.Nam_xuat_ban;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Insert(pID_can_bo INT, pTen_sach VARCHAR(500), pNha_xuat_ban VARCHAR(200), pNam_xuat_ban VARCHAR(10), pSo_trang INT,
    pGhi_chu_sach_xuat_ban VARCHAR(500))
BEGIN
    INSERT INTO hrSachXuatBan (ID_can_bo, Ten_sach, Nha_xuat_ban, Nam_xuat_ban, So_trang, Ghi_chu_sach_xuat_ban)
    VALUES (pID_can_bo, pTen_sach, pNha_xuat_ban, pNam_xuat_ban, pSo_trang, pGhi_chu_sach_xuat_ban);
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Update(pID_sach_xuat_ban INT, pID_can_bo INT, pTen_sach VARCHAR(500), pNha_xuat_ban VARCHAR(200), pNam_xuat_ban VARCHAR(10),
    pSo_trang INT, pGhi_chu_sach_xuat_ban VARCHAR(500))
BEGIN
    UPDATE hrSachXuatBan SET ID_can_bo = pID_can_bo, Ten_sach = pTen_sach, Nha_xuat_ban = pNha_xuat_ban,
        Nam_xuat_ban = pNam_xuat_ban, So_trang = pSo_trang, Ghi_chu_sach_xuat_ban = pGhi_chu_sach_xuat_ban
    WHERE ID_sach_xuat_ban = pID_sach_xuat_ban;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_Delete(pID_sach_xuat_ban INT)
BEGIN
    DELETE FROM hrSachXuatBan WHERE ID_sach_xuat_ban = pID_sach_xuat_ban;
END$$
CREATE PROCEDURE sp_hrSachXuatBan_CheckExist(pID_sach_xuat_ban INT)
BEGIN
    SELECT * FROM hrSachXuatBan WHERE ID_sach_xuat_ban = pID_sach_xuat_ban;
END$$
CREATE PROCEDURE sp_hrThoiGianGianDoan_Load(pID_can_bo INT)
BEGIN
    SELECT * FROM hrThoiGianGianDoan
    WHERE ID_can_bo = pID_can_bo
    ORDER BY Tu_ngay;
END$$
CREATE PROCEDURE sp_hrThoiGianGianDoan_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrThoiGianGianDoan t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, t.Tu_ngay;
END$$
CREATE PROCEDURE sp_hrThoiGianGianDoan_Insert(pID_can_bo INT, pTu_ngay DATETIME, pDen_ngay DATETIME, pNoi_dung_gian_doan VARCHAR(1000), pGhi_chu VARCHAR(500),
    pKhong_xet_len_luong BOOLEAN, pKhong_xet_phu_cap BOOLEAN, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME,
    pModifyDate DATETIME)
BEGIN
    INSERT INTO hrThoiGianGianDoan (ID_can_bo, Tu_ngay, Den_ngay, Noi_dung_gian_doan, Ghi_chu, Khong_xet_len_luong,
        Khong_xet_phu_cap, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay, pDen_ngay, pNoi_dung_gian_doan, pGhi_chu, pKhong_xet_len_luong,
        pKhong_xet_phu_cap, pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrThoiGianGianDoan_Update(pID_thoi_gian INT, pID_can_bo INT, pTu_ngay DATETIME, pDen_ngay DATETIME, pNoi_dung_gian_doan VARCHAR(1000),
    pGhi_chu VARCHAR(500), pKhong_xet_len_luong BOOLEAN, pKhong_xet_phu_cap BOOLEAN, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100),
    pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    UPDATE hrThoiGianGianDoan SET ID_can_bo = pID_can_bo, Tu_ngay = pTu_ngay, Den_ngay = pDen_ngay,
        Noi_dung_gian_doan = pNoi_dung_gian_doan, Ghi_chu = pGhi_chu, Khong_xet_len_luong = pKhong_xet_len_luong,
        Khong_xet_phu_cap = pKhong_xet_phu_cap, ModifyUserName = pModifyUserName, ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_thoi_gian = pID_thoi_gian;
END$$
CREATE PROCEDURE sp_hrThoiGianGianDoan_Delete(pID_thoi_gian INT)
BEGIN
    DELETE FROM hrThoiGianGianDoan WHERE ID_thoi_gian = pID_thoi_gian;
END$$
CREATE PROCEDURE sp_hrThongTinKhac_Load(pID_can_bo INT)
BEGIN
    SELECT * FROM hrThongTinKhac
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThongTinKhac_Load_List()
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrThongTinKhac t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrThongTinKhac_Insert(pID_can_bo INT, pcap_uy_hien_tai VARCHAR(200), pcap_uy_kiem VARCHAR(200), pcong_viec_da_lam_lau_nhat VARCHAR(500), pCac_nguon_thu_khac VARCHAR(500),
    pNha_duoc_cap VARCHAR(200), pDien_tich_nha_duoc_cap VARCHAR(50), pDien_tich_dat_duoc_cap VARCHAR(50), pNha_mua VARCHAR(200), pDien_tich_nha_mua VARCHAR(50),
    pDien_tich_dat_mua VARCHAR(50), pDat_san_xuat_kinh_doanh VARCHAR(200), pLuong_gia_dinh VARCHAR(200))
BEGIN
    INSERT INTO hrThongTinKhac (ID_can_bo, cap_uy_hien_tai, cap_uy_kiem, cong_viec_da_lam_lau_nhat, Cac_nguon_thu_khac, Nha_duoc_cap,
        Dien_tich_nha_duoc_cap, Dien_tich_dat_duoc_cap, Nha_mua, Dien_tich_nha_mua, Dien_tich_dat_mua, Dat_san_xuat_kinh_doanh,
        Luong_gia_dinh)
    VALUES (pID_can_bo, pcap_uy_hien_tai, pcap_uy_kiem, pcong_viec_da_lam_lau_nhat, pCac_nguon_thu_khac, pNha_duoc_cap,
        pDien_tich_nha_duoc_cap, pDien_tich_dat_duoc_cap, pNha_mua, pDien_tich_nha_mua, pDien_tich_dat_mua, pDat_san_xuat_kinh_doanh,
        pLuong_gia_dinh);
END$$
CREATE PROCEDURE sp_hrThongTinKhac_Update(pID_can_bo INT, pcap_uy_hien_tai VARCHAR(200), pcap_uy_kiem VARCHAR(200), pcong_viec_da_lam_lau_nhat VARCHAR(500), pCac_nguon_thu_khac VARCHAR(500),
    pNha_duoc_cap VARCHAR(200), pDien_tich_nha_duoc_cap VARCHAR(50), pDien_tich_dat_duoc_cap VARCHAR(50), pNha_mua VARCHAR(200), pDien_tich_nha_mua VARCHAR(50),
    pDien_tich_dat_mua VARCHAR(50), pDat_san_xuat_kinh_doanh VARCHAR(200), pLuong_gia_dinh VARCHAR(200))
BEGIN
    UPDATE hrThongTinKhac SET cap_uy_hien_tai = pcap_uy_hien_tai, cap_uy_kiem = pcap_uy_kiem, cong_viec_da_lam_lau_nhat = pcong_viec_da_lam_lau_nhat,
        Cac_nguon_thu_khac = pCac_nguon_thu_khac, Nha_duoc_cap = pNha_duoc_cap, Dien_tich_nha_duoc_cap = pDien_tich_nha_duoc_cap,
        Dien_tich_dat_duoc_cap = pDien_tich_dat_duoc_cap, Nha_mua = pNha_mua, Dien_tich_nha_mua = pDien_tich_nha_mua,
        Dien_tich_dat_mua = pDien_tich_dat_mua, Dat_san_xuat_kinh_doanh = pDat_san_xuat_kinh_doanh, Luong_gia_dinh = pLuong_gia_dinh
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThongTinKhac_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrThongTinKhac WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThongTinLuuTru_Load(pID_can_bo INT)
BEGIN
    SELECT * FROM hrThongTinLuuTru
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_ThongTinLuuTru_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrThongTinLuuTru t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrThongTinLuuTru_Insert(pID_can_bo INT, pTen_kho VARCHAR(200), pDia_chi_kho VARCHAR(500), pThong_tin_luu_tru VARCHAR(1000))
BEGIN
    INSERT INTO hrThongTinLuuTru (ID_can_bo, Ten_kho, Dia_chi_kho, Thong_tin_luu_tru)
    VALUES (pID_can_bo, pTen_kho, pDia_chi_kho, pThong_tin_luu_tru);
END$$
CREATE PROCEDURE sp_hrThongTinLuuTru_Update(pID_thong_tin_luu_tru INT, pID_can_bo INT, pTen_kho VARCHAR(200), pDia_chi_kho VARCHAR(500), pThong_tin_luu_tru VARCHAR(1000))
BEGIN
    UPDATE hrThongTinLuuTru SET ID_can_bo = pID_can_bo, Ten_kho = pTen_kho, Dia_chi_kho = pDia_chi_kho,
        Thong_tin_luu_tru = pThong_tin_luu_tru
    WHERE ID_thong_tin_luu_tru = pID_thong_tin_luu_tru;
END$$
CREATE PROCEDURE sp_hrThongTinLuuTru_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrThongTinLuuTru WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThongTinLuuTru_CheckExist(pID_can_bo INT)
BEGIN
    SELECT * FROM hrThongTinLuuTru WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThuNhapKhac_Load(pID_can_bo INT)
BEGIN
    SELECT * FROM hrThuNhapKhac
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrThuNhapKhac_Load_List()
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrThuNhapKhac t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrThuNhapKhac_Insert(pID_can_bo INT, pcac_nguon_khac VARCHAR(500), pnha_duoc_cap VARCHAR(200), pnha_duoc_cap_dien_tich VARCHAR(50), pnha_mua VARCHAR(200),
    pnha_mua_dien_tich VARCHAR(50), pdat_duoc_cap_dien_tich VARCHAR(50), pdat_mua_dien_tich VARCHAR(50), pdat_san_xuat_kinh_doanh VARCHAR(200), pluong_gia_dinh VARCHAR(200))
BEGIN
    INSERT INTO hrThuNhapKhac (ID_can_bo, cac_nguon_khac, nha_duoc_cap, nha_duoc_cap_dien_tich, nha_mua, nha_mua_dien_tich,
        dat_duoc_cap_dien_tich, dat_mua_dien_tich, dat_san_xuat_kinh_doanh, luong_gia_dinh)
    VALUES (pID_can_bo, pcac_nguon_khac, pnha_duoc_cap, pnha_duoc_cap_dien_tich, pnha_mua, pnha_mua_dien_tich,
        pdat_duoc_cap_dien_tich, pdat_mua_dien_tich, pdat_san_xuat_kinh_doanh, pluong_gia_dinh);
END$$
CREATE PROCEDURE sp_hrThuNhapKhac_Update(pid_thu_nhap_khac INT, pID_can_bo INT, pcac_nguon_khac VARCHAR(500), pnha_duoc_cap VARCHAR(200), pnha_duoc_cap_dien_tich VARCHAR(50),
    pnha_mua VARCHAR(200), pnha_mua_dien_tich VARCHAR(50), pdat_duoc_cap_dien_tich VARCHAR(50), pdat_mua_dien_tich VARCHAR(50), pdat_san_xuat_kinh_doanh VARCHAR(200),
    pluong_gia_dinh VARCHAR(200))
BEGIN
    UPDATE hrThuNhapKhac SET ID_can_bo = pID_can_bo, cac_nguon_khac = pcac_nguon_khac, nha_duoc_cap = pnha_duoc_cap,
        nha_duoc_cap_dien_tich = pnha_duoc_cap_dien_tich, nha_mua = pnha_mua, nha_mua_dien_tich = pnha_mua_dien_tich,
        dat_duoc_cap_dien_tich = pdat_duoc_cap_dien_tich, dat_mua_dien_tich = pdat_mua_dien_tich, dat_san_xuat_kinh_doanh = pdat_san_xuat_kinh_doanh,
        luong_gia_dinh = pluong_gia_dinh
    WHERE id_thu_nhap_khac = pid_thu_nhap_khac;
END$$
CREATE PROCEDURE sp_hrThuNhapKhac_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrThuNhapKhac WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrTuyenDung_Load(pID_can_bo INT)
BEGIN
    SELECT t.*, ht.Hinh_thuc_tuyen_dung, cv.Ten_chuc_vu, dt.Doi_tuong_can_bo
    FROM hrTuyenDung t
    LEFT JOIN hrHinhThucTuyenDung ht ON ht.ID_hinh_thuc_tuyen_dung = t.ID_hinh_thuc_tuyen_dung
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = t.ID_chuc_vu_tuyen_dung
    LEFT JOIN hrDoiTuongCanBo dt ON dt.ID_doi_tuong_can_bo = t.ID_doi_tuong_can_bo
    WHERE t.ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrTuyenDung_Load_List()
BEGIN
    SELECT t.*, ht.Hinh_thuc_tuyen_dung, cv.Ten_chuc_vu, dt.Doi_tuong_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrTuyenDung t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrHinhThucTuyenDung ht ON ht.ID_hinh_thuc_tuyen_dung = t.ID_hinh_thuc_tuyen_dung
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = t.ID_chuc_vu_tuyen_dung
    LEFT JOIN hrDoiTuongCanBo dt ON dt.ID_doi_tuong_can_bo = t.ID_doi_tuong_can_bo
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrTuyenDung_Insert(pID_can_bo INT, pID_hinh_thuc_tuyen_dung INT, pNgay_tuyen_dung DATETIME, pNgay_vao_nganh DATETIME, pNgay_bat_dau_lam_viec DATETIME,
    pDon_vi_tuyen_dung VARCHAR(200), pNghe_nghiep_tuyen_dung VARCHAR(200), pCong_viec_duoc_giao VARCHAR(500), pLinh_vuc_theo_doi VARCHAR(500), pID_chuc_vu_tuyen_dung INT,
    pID_phong_ban_tuyen_dung VARCHAR(50), pID_doi_tuong_can_bo INT, pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrTuyenDung (ID_can_bo, ID_hinh_thuc_tuyen_dung, Ngay_tuyen_dung, Ngay_vao_nganh, Ngay_bat_dau_lam_viec, Don_vi_tuyen_dung,
        Nghe_nghiep_tuyen_dung, Cong_viec_duoc_giao, Linh_vuc_theo_doi, ID_chuc_vu_tuyen_dung, ID_phong_ban_tuyen_dung, ID_doi_tuong_can_bo,
        CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_hinh_thuc_tuyen_dung, pNgay_tuyen_dung, pNgay_vao_nganh, pNgay_bat_dau_lam_viec, pDon_vi_tuyen_dung,
        pNghe_nghiep_tuyen_dung, pCong_viec_duoc_giao, pLinh_vuc_theo_doi, pID_chuc_vu_tuyen_dung, pID_phong_ban_tuyen_dung, pID_doi_tuong_can_bo,
        pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrTuyenDung_Update(pID_tuyen_dung INT, pID_can_bo INT, pID_hinh_thuc_tuyen_dung INT, pNgay_tuyen_dung DATETIME, pNgay_vao_nganh DATETIME,
    pNgay_bat_dau_lam_viec DATETIME, pDon_vi_tuyen_dung VARCHAR(200), pNghe_nghiep_tuyen_dung VARCHAR(200), pCong_viec_duoc_giao VARCHAR(500), pLinh_vuc_theo_doi VARCHAR(500),
    pID_chuc_vu_tuyen_dung INT, pID_phong_ban_tuyen_dung VARCHAR(50), pID_doi_tuong_can_bo INT, pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrTuyenDung SET ID_can_bo = pID_can_bo, ID_hinh_thuc_tuyen_dung = pID_hinh_thuc_tuyen_dung, Ngay_tuyen_dung = pNgay_tuyen_dung,
        Ngay_vao_nganh = pNgay_vao_nganh, Ngay_bat_dau_lam_viec = pNgay_bat_dau_lam_viec, Don_vi_tuyen_dung = pDon_vi_tuyen_dung,
        Nghe_nghiep_tuyen_dung = pNghe_nghiep_tuyen_dung, Cong_viec_duoc_giao = pCong_viec_duoc_giao, Linh_vuc_theo_doi = pLinh_vuc_theo_doi,
        ID_chuc_vu_tuyen_dung = pID_chuc_vu_tuyen_dung, ID_phong_ban_tuyen_dung = pID_phong_ban_tuyen_dung, ID_doi_tuong_can_bo = pID_doi_tuong_can_bo,
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_tuyen_dung = pID_tuyen_dung;
END$$
-- imported row: the values given overwrite, the ones left out (empty, 0) keep what is stored; the row by ID or else by staff member
CREATE PROCEDURE sp_hrTuyenDung_Update_Import_Data(pID_tuyen_dung INT, pID_can_bo INT, pID_hinh_thuc_tuyen_dung INT, pNgay_tuyen_dung DATETIME, pNgay_vao_nganh DATETIME,
    pNgay_bat_dau_lam_viec DATETIME, pDon_vi_tuyen_dung VARCHAR(200), pNghe_nghiep_tuyen_dung VARCHAR(200), pCong_viec_duoc_giao VARCHAR(500), pLinh_vuc_theo_doi VARCHAR(500),
    pID_chuc_vu_tuyen_dung INT, pID_phong_ban_tuyen_dung VARCHAR(50), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrTuyenDung SET ID_hinh_thuc_tuyen_dung = IFNULL(NULLIF(pID_hinh_thuc_tuyen_dung, 0), ID_hinh_thuc_tuyen_dung),
        Ngay_tuyen_dung = IFNULL(pNgay_tuyen_dung, Ngay_tuyen_dung),
        Ngay_vao_nganh = IFNULL(pNgay_vao_nganh, Ngay_vao_nganh),
        Ngay_bat_dau_lam_viec = IFNULL(pNgay_bat_dau_lam_viec, Ngay_bat_dau_lam_viec),
        Don_vi_tuyen_dung = IFNULL(NULLIF(pDon_vi_tuyen_dung, ''), Don_vi_tuyen_dung),
        Nghe_nghiep_tuyen_dung = IFNULL(NULLIF(pNghe_nghiep_tuyen_dung, ''), Nghe_nghiep_tuyen_dung),
        Cong_viec_duoc_giao = IFNULL(NULLIF(pCong_viec_duoc_giao, ''), Cong_viec_duoc_giao),
        Linh_vuc_theo_doi = IFNULL(NULLIF(pLinh_vuc_theo_doi, ''), Linh_vuc_theo_doi),
        ID_chuc_vu_tuyen_dung = IFNULL(NULLIF(pID_chuc_vu_tuyen_dung, 0), ID_chuc_vu_tuyen_dung),
        ID_phong_ban_tuyen_dung = IFNULL(NULLIF(pID_phong_ban_tuyen_dung, ''), ID_phong_ban_tuyen_dung),
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE (pID_tuyen_dung IS NOT NULL AND pID_tuyen_dung <> 0 AND ID_tuyen_dung = pID_tuyen_dung)
       OR ((pID_tuyen_dung IS NULL OR pID_tuyen_dung = 0) AND ID_can_bo = pID_can_bo);
END$$
CREATE PROCEDURE sp_hrTuyenDung_Delete(pID_tuyen_dung INT)
BEGIN
    DELETE FROM hrTuyenDung WHERE ID_tuyen_dung = pID_tuyen_dung;
END$$
CREATE PROCEDURE sp_hrTuyenDung_CheckExist(pID_can_bo INT)
BEGIN
    SELECT * FROM hrTuyenDung WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrDoiTuongCanBo_Load_List()
BEGIN
    SELECT * FROM hrDoiTuongCanBo
    ORDER BY ID_doi_tuong_can_bo;
END$$
CREATE PROCEDURE sp_hrMienNhiemChucVu_Load(pID_can_bo INT)
BEGIN
    SELECT m.*, b.ID_chuc_vu, cv.Ten_chuc_vu, b.Tu_ngay_bo_nhiem, b.Den_ngay_bo_nhiem, b.So_quyet_dinh_bo_nhiem
    FROM hrMienNhiemChucVu m
    LEFT JOIN hrBoNhiemChucVu b ON b.ID_bo_nhiem_chuc_vu = m.ID_bo_nhiem_chuc_vu
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    WHERE m.ID_can_bo = pID_can_bo
    ORDER BY m.Ngay_quyet_dinh_mien_nhiem;
END$$
CREATE PROCEDURE sp_MienNhiemChucVu_Load_List()
BEGIN
    SELECT m.*, b.ID_chuc_vu, cv.Ten_chuc_vu, b.Tu_ngay_bo_nhiem, b.Den_ngay_bo_nhiem, b.So_quyet_dinh_bo_nhiem, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrMienNhiemChucVu m
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = m.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrBoNhiemChucVu b ON b.ID_bo_nhiem_chuc_vu = m.ID_bo_nhiem_chuc_vu
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    ORDER BY h.Ho_ten, m.Ngay_quyet_dinh_mien_nhiem;
END$$
CREATE PROCEDURE sp_hrMienNhiemChucVu_Insert(pID_can_bo INT, pID_bo_nhiem_chuc_vu INT, pHinh_thuc_mien_nhiem VARCHAR(200), pSo_quyet_dinh_mien_nhiem VARCHAR(50), pNgay_quyet_dinh_mien_nhiem DATETIME,
    pNguoi_quyet_dinh_mien_nhiem VARCHAR(200), pCo_quan_quyet_dinh_mien_nhiem VARCHAR(200), pLy_do_mien_nhiem VARCHAR(500), pGhi_chu_mien_nhiem VARCHAR(500), pCreateUserName VARCHAR(100),
    pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    INSERT INTO hrMienNhiemChucVu (ID_can_bo, ID_bo_nhiem_chuc_vu, Hinh_thuc_mien_nhiem, So_quyet_dinh_mien_nhiem, Ngay_quyet_dinh_mien_nhiem, Nguoi_quyet_dinh_mien_nhiem,
        Co_quan_quyet_dinh_mien_nhiem, Ly_do_mien_nhiem, Ghi_chu_mien_nhiem, CreateUserName, ModifyUserName, CreateDate,
        ModifyDate)
    VALUES (pID_can_bo, pID_bo_nhiem_chuc_vu, pHinh_thuc_mien_nhiem, pSo_quyet_dinh_mien_nhiem, pNgay_quyet_dinh_mien_nhiem, pNguoi_quyet_dinh_mien_nhiem,
        pCo_quan_quyet_dinh_mien_nhiem, pLy_do_mien_nhiem, pGhi_chu_mien_nhiem, pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()),
        IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrMienNhiemChucVu_Update(pID_mien_nhiem_chuc_vu INT, pID_can_bo INT, pID_bo_nhiem_chuc_vu INT, pHinh_thuc_mien_nhiem VARCHAR(200), pSo_quyet_dinh_mien_nhiem VARCHAR(50),
    pNgay_quyet_dinh_mien_nhiem DATETIME, pNguoi_quyet_dinh_mien_nhiem VARCHAR(200), pCo_quan_quyet_dinh_mien_nhiem VARCHAR(200), pLy_do_mien_nhiem VARCHAR(500), pGhi_chu_mien_nhiem VARCHAR(500),
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    UPDATE hrMienNhiemChucVu SET ID_can_bo = pID_can_bo, ID_bo_nhiem_chuc_vu = pID_bo_nhiem_chuc_vu, Hinh_thuc_mien_nhiem = pHinh_thuc_mien_nhiem,
        So_quyet_dinh_mien_nhiem = pSo_quyet_dinh_mien_nhiem, Ngay_quyet_dinh_mien_nhiem = pNgay_quyet_dinh_mien_nhiem, Nguoi_quyet_dinh_mien_nhiem = pNguoi_quyet_dinh_mien_nhiem,
        Co_quan_quyet_dinh_mien_nhiem = pCo_quan_quyet_dinh_mien_nhiem, Ly_do_mien_nhiem = pLy_do_mien_nhiem, Ghi_chu_mien_nhiem = pGhi_chu_mien_nhiem,
        ModifyUserName = pModifyUserName, ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_mien_nhiem_chuc_vu = pID_mien_nhiem_chuc_vu;
END$$
CREATE PROCEDURE sp_hrMienNhiemChucVu_Delete(pID_mien_nhiem_chuc_vu INT)
BEGIN
    DELETE FROM hrMienNhiemChucVu WHERE ID_mien_nhiem_chuc_vu = pID_mien_nhiem_chuc_vu;
END$$
-- dismissals already recorded for this appointment
CREATE PROCEDURE sp_hrMienNhiemChucVu_CheckExist(pID_bo_nhiem_chuc_vu INT)
BEGIN
    SELECT * FROM hrMienNhiemChucVu WHERE ID_bo_nhiem_chuc_vu = pID_bo_nhiem_chuc_vu;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Load(pID_can_bo INT)
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi
    FROM hrQuyetDinh q
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE q.ID_can_bo = pID_can_bo
    ORDER BY q.Ngay_quyet_dinh, q.ID_quyet_dinh;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_SoQD_Load(pSo_quyet_dinh VARCHAR(50))
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi
    FROM hrQuyetDinh q
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE q.So_quyet_dinh = pSo_quyet_dinh
    ORDER BY q.Ngay_quyet_dinh, q.ID_quyet_dinh;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_LoaiQuyetDinh_Load(pID_can_bo INT, pLoai_quyet_dinh INT, pSo_quyet_dinh VARCHAR(50))
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi
    FROM hrQuyetDinh q
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE (pID_can_bo IS NULL OR q.ID_can_bo = pID_can_bo) AND (pLoai_quyet_dinh IS NULL OR q.Loai_quyet_dinh = pLoai_quyet_dinh)
      AND (pSo_quyet_dinh IS NULL OR q.So_quyet_dinh = pSo_quyet_dinh)
    ORDER BY q.Ngay_quyet_dinh, q.ID_quyet_dinh;
END$$
-- the staff member's retirement decisions: those that move him to a retired working status
CREATE PROCEDURE sp_hrQuyetDinh_LoaiQuyetDinhNghiHuu_Load(pID_can_bo INT)
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi
    FROM hrQuyetDinh q
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE q.ID_can_bo = pID_can_bo AND ttm.Ve_huu = 1
    ORDER BY q.Ngay_quyet_dinh, q.ID_quyet_dinh;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Load_List()
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrQuyetDinh q
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = q.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    ORDER BY q.Ngay_quyet_dinh DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Load_List_all(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT q.*, pbc.Ten_phong_ban AS Ten_phong_ban_cu, pbm.Ten_phong_ban AS Ten_phong_ban_moi, ttc.Trang_thai_lam_viec AS Trang_thai_lam_viec_cu, ttm.Trang_thai_lam_viec AS Trang_thai_lam_viec_moi, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrQuyetDinh q
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = q.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = q.ID_phong_ban_cu
    LEFT JOIN hrPhongBan pbm ON pbm.ID_phong_ban = q.ID_phong_ban_moi
    LEFT JOIN hrTrangThaiLamViec ttc ON ttc.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_cu
    LEFT JOIN hrTrangThaiLamViec ttm ON ttm.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY q.Ngay_quyet_dinh DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Insert(pID_can_bo INT, pLoai_quyet_dinh INT, pSo_quyet_dinh VARCHAR(50), pNgay_quyet_dinh DATETIME, pNguoi_ky_quyet_dinh VARCHAR(200),
    pDon_vi_quyet_dinh VARCHAR(200), pNoi_dung_quyet_dinh VARCHAR(2000), pTu_ngay DATETIME, pDen_ngay DATETIME, pID_phong_ban_cu INT,
    pID_phong_ban_moi INT, pID_trang_thai_lam_viec_cu INT, pID_trang_thai_lam_viec_moi INT, pGhi_chu VARCHAR(500), pCreateUserName VARCHAR(100),
    pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    INSERT INTO hrQuyetDinh (ID_can_bo, Loai_quyet_dinh, So_quyet_dinh, Ngay_quyet_dinh, Nguoi_ky_quyet_dinh, Don_vi_quyet_dinh,
        Noi_dung_quyet_dinh, Tu_ngay, Den_ngay, ID_phong_ban_cu, ID_phong_ban_moi, ID_trang_thai_lam_viec_cu,
        ID_trang_thai_lam_viec_moi, Ghi_chu, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pLoai_quyet_dinh, pSo_quyet_dinh, pNgay_quyet_dinh, pNguoi_ky_quyet_dinh, pDon_vi_quyet_dinh,
        pNoi_dung_quyet_dinh, pTu_ngay, pDen_ngay, pID_phong_ban_cu, pID_phong_ban_moi, pID_trang_thai_lam_viec_cu,
        pID_trang_thai_lam_viec_moi, pGhi_chu, pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Update(pID_quyet_dinh INT, pID_can_bo INT, pLoai_quyet_dinh INT, pSo_quyet_dinh VARCHAR(50), pNgay_quyet_dinh DATETIME,
    pNguoi_ky_quyet_dinh VARCHAR(200), pDon_vi_quyet_dinh VARCHAR(200), pNoi_dung_quyet_dinh VARCHAR(2000), pTu_ngay DATETIME, pDen_ngay DATETIME,
    pID_phong_ban_cu INT, pID_phong_ban_moi INT, pID_trang_thai_lam_viec_cu INT, pID_trang_thai_lam_viec_moi INT, pGhi_chu VARCHAR(500),
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    UPDATE hrQuyetDinh SET ID_can_bo = pID_can_bo, Loai_quyet_dinh = pLoai_quyet_dinh, So_quyet_dinh = pSo_quyet_dinh,
        Ngay_quyet_dinh = pNgay_quyet_dinh, Nguoi_ky_quyet_dinh = pNguoi_ky_quyet_dinh, Don_vi_quyet_dinh = pDon_vi_quyet_dinh,
        Noi_dung_quyet_dinh = pNoi_dung_quyet_dinh, Tu_ngay = pTu_ngay, Den_ngay = pDen_ngay,
        ID_phong_ban_cu = pID_phong_ban_cu, ID_phong_ban_moi = pID_phong_ban_moi, ID_trang_thai_lam_viec_cu = pID_trang_thai_lam_viec_cu,
        ID_trang_thai_lam_viec_moi = pID_trang_thai_lam_viec_moi, Ghi_chu = pGhi_chu, ModifyUserName = pModifyUserName,
        ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_quyet_dinh = pID_quyet_dinh;
END$$
-- corrects the number, dates, issuer, signer and content of a decision and records why
CREATE PROCEDURE sp_hrQuyetDinh_SuaQuyetDinh_Update(pID_quyet_dinh INT, pSo_quyet_dinh VARCHAR(50), pNgay_quyet_dinh DATETIME, pTu_ngay DATETIME, pDen_ngay DATETIME,
    pDon_vi_quyet_dinh VARCHAR(200), pNguoi_ky_quyet_dinh VARCHAR(200), pNoi_dung_quyet_dinh VARCHAR(2000), pLy_do VARCHAR(500), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrQuyetDinh SET So_quyet_dinh = pSo_quyet_dinh, Ngay_quyet_dinh = pNgay_quyet_dinh, Tu_ngay = pTu_ngay,
        Den_ngay = pDen_ngay, Don_vi_quyet_dinh = pDon_vi_quyet_dinh, Nguoi_ky_quyet_dinh = pNguoi_ky_quyet_dinh,
        Noi_dung_quyet_dinh = pNoi_dung_quyet_dinh, Ly_do = pLy_do, ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE ID_quyet_dinh = pID_quyet_dinh;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_Delete(pID_quyet_dinh INT)
BEGIN
    DELETE FROM hrQuyetDinh WHERE ID_quyet_dinh = pID_quyet_dinh;
END$$
CREATE PROCEDURE sp_hrQuyetDinh_CheckExist(pID_can_bo INT, pLoai_quyet_dinh INT, pSo_quyet_dinh VARCHAR(50))
BEGIN
    SELECT * FROM hrQuyetDinh WHERE ID_can_bo = pID_can_bo AND Loai_quyet_dinh = pLoai_quyet_dinh AND So_quyet_dinh = pSo_quyet_dinh;
END$$
-- the staff member already has a retirement decision
CREATE PROCEDURE sp_hrQuyetDinh_NghiHuu_CheckExist(pID_can_bo INT)
BEGIN
    SELECT q.* FROM hrQuyetDinh q
    INNER JOIN hrTrangThaiLamViec t ON t.ID_trang_thai_lam_viec = q.ID_trang_thai_lam_viec_moi
    WHERE q.ID_can_bo = pID_can_bo AND t.Ve_huu = 1;
END$$
CREATE PROCEDURE sp_hrLuong_Load(pID_can_bo INT)
BEGIN
    SELECT l.*, n.Ma_ngach_luong, n.Ten_ngach_luong FROM hrLuong l
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = l.ID_ngach_luong
    WHERE l.ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrLuong_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT l.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, n.Ma_ngach_luong, n.Ten_ngach_luong
    FROM hrLuong l
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = l.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = l.ID_ngach_luong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuong_Insert(pID_can_bo INT, pID_ngach_luong INT, pBac_luong INT, pNgay_huong_luong DATETIME, pNgay_xet_luong_lan_sau DATETIME,
    pPhan_tram_huong_luong DOUBLE, pHe_so_luong DOUBLE, pSo_tien_luong INT, pCreateUserName VARCHAR(100), pGhi_chu_luong_hien_tai VARCHAR(500),
    pPhan_tram_vuot_khung INT, pPhu_cap_uu_dai BOOLEAN, pHe_so_chenh_lech_luong DOUBLE)
BEGIN
    INSERT INTO hrLuong (ID_can_bo, ID_ngach_luong, Bac_luong, Ngay_huong_luong, Ngay_xet_luong_lan_sau, Phan_tram_huong_luong,
        He_so_luong, So_tien_luong, CreateUserName, Ghi_chu_luong_hien_tai, Phan_tram_vuot_khung, Phu_cap_uu_dai,
        He_so_chenh_lech_luong, CreateDate)
    VALUES (pID_can_bo, pID_ngach_luong, pBac_luong, pNgay_huong_luong, pNgay_xet_luong_lan_sau, pPhan_tram_huong_luong,
        pHe_so_luong, pSo_tien_luong, pCreateUserName, pGhi_chu_luong_hien_tai, pPhan_tram_vuot_khung, pPhu_cap_uu_dai,
        pHe_so_chenh_lech_luong, NOW());
END$$
CREATE PROCEDURE sp_hrLuong_Update(pID_can_bo INT, pID_ngach_luong INT, pBac_luong INT, pNgay_huong_luong DATETIME, pNgay_xet_luong_lan_sau DATETIME,
    pPhan_tram_huong_luong DOUBLE, pHe_so_luong DOUBLE, pSo_tien_luong INT, pModifyUserName VARCHAR(100), pGhi_chu_luong_hien_tai VARCHAR(500),
    pPhan_tram_vuot_khung INT, pPhu_cap_uu_dai BOOLEAN, pHe_so_chenh_lech_luong DOUBLE)
BEGIN
    UPDATE hrLuong SET ID_ngach_luong = pID_ngach_luong, Bac_luong = pBac_luong, Ngay_huong_luong = pNgay_huong_luong,
        Ngay_xet_luong_lan_sau = pNgay_xet_luong_lan_sau, Phan_tram_huong_luong = pPhan_tram_huong_luong, He_so_luong = pHe_so_luong,
        So_tien_luong = pSo_tien_luong, ModifyUserName = pModifyUserName, Ghi_chu_luong_hien_tai = pGhi_chu_luong_hien_tai,
        Phan_tram_vuot_khung = pPhan_tram_vuot_khung, Phu_cap_uu_dai = pPhu_cap_uu_dai, He_so_chenh_lech_luong = pHe_so_chenh_lech_luong,
        ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrLuong_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrLuong WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrLuong_CheckExist(pID_can_bo INT)
BEGIN
    SELECT * FROM hrLuong WHERE ID_can_bo = pID_can_bo;
END$$
-- recomputes every salary amount from a new base salary: coefficient (with over-ceiling share and difference) x base x percentage
CREATE PROCEDURE sp_hrLuong_Update_Theo_Luong_Coban(pLuong_co_ban DOUBLE, pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrLuong SET So_tien_luong = ROUND((IFNULL(He_so_luong, 0) * (1 + IFNULL(Phan_tram_vuot_khung, 0) / 100)
            + IFNULL(He_so_chenh_lech_luong, 0)) * pLuong_co_ban * IFNULL(Phan_tram_huong_luong, 100) / 100),
        ModifyUserName = pModifyUserName, ModifyDate = NOW();
END$$
CREATE PROCEDURE sp_hrQuanLyLuongVaPhuCap_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT v.* FROM v_hrQuanLyLuongVaPhuCap v
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(v.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY v.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuongQuaTrinh_Load(pID_can_bo INT)
BEGIN
    SELECT q.*, n.Ma_ngach_luong, n.Ten_ngach_luong FROM hrLuongQuaTrinh q
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = q.ID_ngach_luong_qua_trinh
    WHERE q.ID_can_bo = pID_can_bo
    ORDER BY q.Tu_ngay_luong_qua_trinh;
END$$
CREATE PROCEDURE sp_LuongQuaTrinh_Load_List()
BEGIN
    SELECT q.*, n.Ma_ngach_luong, n.Ten_ngach_luong, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrLuongQuaTrinh q
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = q.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = q.ID_ngach_luong_qua_trinh
    ORDER BY h.Ho_ten, q.Tu_ngay_luong_qua_trinh;
END$$
CREATE PROCEDURE sp_hrLuongQuaTrinh_Insert(pID_can_bo INT, pTu_ngay_luong_qua_trinh DATETIME, pDen_ngay_luong_qua_trinh DATETIME, pID_ngach_luong_qua_trinh INT, pBac_luong_qua_trinh INT,
    pHe_so_luong_qua_trinh DOUBLE, pPhan_tram_huong_luong_qua_trinh DOUBLE, pSo_tien_luong_qua_trinh DOUBLE, pGhi_chu_luong_qua_trinh VARCHAR(500), pCreateUserName VARCHAR(100),
    pModifyUserName VARCHAR(100), pPhan_tram_vuot_khung_qua_trinh DOUBLE)
BEGIN
    INSERT INTO hrLuongQuaTrinh (ID_can_bo, Tu_ngay_luong_qua_trinh, Den_ngay_luong_qua_trinh, ID_ngach_luong_qua_trinh, Bac_luong_qua_trinh, He_so_luong_qua_trinh,
        Phan_tram_huong_luong_qua_trinh, So_tien_luong_qua_trinh, Ghi_chu_luong_qua_trinh, CreateUserName, ModifyUserName, Phan_tram_vuot_khung_qua_trinh,
        CreateDate)
    VALUES (pID_can_bo, pTu_ngay_luong_qua_trinh, pDen_ngay_luong_qua_trinh, pID_ngach_luong_qua_trinh, pBac_luong_qua_trinh, pHe_so_luong_qua_trinh,
        pPhan_tram_huong_luong_qua_trinh, pSo_tien_luong_qua_trinh, pGhi_chu_luong_qua_trinh, pCreateUserName, pModifyUserName, pPhan_tram_vuot_khung_qua_trinh,
        NOW());
END$$
CREATE PROCEDURE sp_hrLuongQuaTrinh_Update(pID_luong_qua_trinh INT, pID_can_bo INT, pTu_ngay_luong_qua_trinh DATETIME, pDen_ngay_luong_qua_trinh DATETIME, pID_ngach_luong_qua_trinh INT,
    pBac_luong_qua_trinh INT, pHe_so_luong_qua_trinh DOUBLE, pPhan_tram_huong_luong_qua_trinh DOUBLE, pSo_tien_luong_qua_trinh DOUBLE, pGhi_chu_luong_qua_trinh VARCHAR(500),
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pPhan_tram_vuot_khung_qua_trinh DOUBLE)
BEGIN
    UPDATE hrLuongQuaTrinh SET ID_can_bo = pID_can_bo, Tu_ngay_luong_qua_trinh = pTu_ngay_luong_qua_trinh, Den_ngay_luong_qua_trinh = pDen_ngay_luong_qua_trinh,
        ID_ngach_luong_qua_trinh = pID_ngach_luong_qua_trinh, Bac_luong_qua_trinh = pBac_luong_qua_trinh, He_so_luong_qua_trinh = pHe_so_luong_qua_trinh,
        Phan_tram_huong_luong_qua_trinh = pPhan_tram_huong_luong_qua_trinh, So_tien_luong_qua_trinh = pSo_tien_luong_qua_trinh, Ghi_chu_luong_qua_trinh = pGhi_chu_luong_qua_trinh,
        ModifyUserName = pModifyUserName, Phan_tram_vuot_khung_qua_trinh = pPhan_tram_vuot_khung_qua_trinh, ModifyDate = NOW()
    WHERE ID_luong_qua_trinh = pID_luong_qua_trinh;
END$$
-- puts a history row on another scale and step
CREATE PROCEDURE sp_hrLuongQuaTrinh_TheoNgachBac_Update(pID_luong_qua_trinh INT, pID_can_bo INT, pTu_ngay_luong_qua_trinh DATETIME, pDen_ngay_luong_qua_trinh DATETIME, pID_ngach_luong_qua_trinh INT,
    pBac_luong_qua_trinh INT, pHe_so_luong_qua_trinh DOUBLE, pPhan_tram_huong_luong_qua_trinh DOUBLE, pSo_tien_luong_qua_trinh DOUBLE, pGhi_chu_luong_qua_trinh VARCHAR(500),
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrLuongQuaTrinh SET ID_can_bo = pID_can_bo, Tu_ngay_luong_qua_trinh = pTu_ngay_luong_qua_trinh, Den_ngay_luong_qua_trinh = pDen_ngay_luong_qua_trinh,
        ID_ngach_luong_qua_trinh = pID_ngach_luong_qua_trinh, Bac_luong_qua_trinh = pBac_luong_qua_trinh, He_so_luong_qua_trinh = pHe_so_luong_qua_trinh,
        Phan_tram_huong_luong_qua_trinh = pPhan_tram_huong_luong_qua_trinh, So_tien_luong_qua_trinh = pSo_tien_luong_qua_trinh, Ghi_chu_luong_qua_trinh = pGhi_chu_luong_qua_trinh,
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_luong_qua_trinh = pID_luong_qua_trinh;
END$$
-- the staff member's current (latest) history row takes the current salary
CREATE PROCEDURE sp_hrLuongQuaTrinh_Update_HienTai(pID_can_bo INT, pTu_ngay_luong_qua_trinh DATETIME, pDen_ngay_luong_qua_trinh DATETIME, pID_ngach_luong_qua_trinh INT, pBac_luong_qua_trinh INT,
    pHe_so_luong_qua_trinh DOUBLE, pPhan_tram_huong_luong_qua_trinh DOUBLE, pSo_tien_luong_qua_trinh DOUBLE, pGhi_chu_luong_qua_trinh VARCHAR(500), pPhan_tram_vuot_khung_qua_trinh DOUBLE,
    pModifyUserName VARCHAR(100))
BEGIN
    DECLARE vID INT;
    SET vID = (SELECT ID_luong_qua_trinh FROM hrLuongQuaTrinh WHERE ID_can_bo = pID_can_bo
               ORDER BY Tu_ngay_luong_qua_trinh DESC, ID_luong_qua_trinh DESC LIMIT 1);
    UPDATE hrLuongQuaTrinh SET Tu_ngay_luong_qua_trinh = pTu_ngay_luong_qua_trinh,
        Den_ngay_luong_qua_trinh = pDen_ngay_luong_qua_trinh,
        ID_ngach_luong_qua_trinh = pID_ngach_luong_qua_trinh,
        Bac_luong_qua_trinh = pBac_luong_qua_trinh,
        He_so_luong_qua_trinh = pHe_so_luong_qua_trinh,
        Phan_tram_huong_luong_qua_trinh = pPhan_tram_huong_luong_qua_trinh,
        So_tien_luong_qua_trinh = pSo_tien_luong_qua_trinh,
        Ghi_chu_luong_qua_trinh = pGhi_chu_luong_qua_trinh,
        Phan_tram_vuot_khung_qua_trinh = pPhan_tram_vuot_khung_qua_trinh,
        ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE ID_luong_qua_trinh = vID;
END$$
CREATE PROCEDURE sp_hrLuongQuaTrinh_Delete(pID_luong_qua_trinh INT)
BEGIN
    DELETE FROM hrLuongQuaTrinh WHERE ID_luong_qua_trinh = pID_luong_qua_trinh;
END$$
-- history rows with this scale, step, percentage, coefficient and over-ceiling share
CREATE PROCEDURE sp_hrLuongQuaTrinh_CheckExist(pID_ngach_luong_qua_trinh INT, pBac_luong_qua_trinh INT, pID_can_bo INT, pPhan_tram_huong DOUBLE, pHe_so_luong_qua_trinh DOUBLE,
    pPhan_tram_vuot_khung_qua_trinh DOUBLE)
BEGIN
    SELECT * FROM hrLuongQuaTrinh
    WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong_qua_trinh = pID_ngach_luong_qua_trinh AND Bac_luong_qua_trinh = pBac_luong_qua_trinh
      AND (pPhan_tram_huong IS NULL OR Phan_tram_huong_luong_qua_trinh = pPhan_tram_huong)
      AND (pHe_so_luong_qua_trinh IS NULL OR He_so_luong_qua_trinh = pHe_so_luong_qua_trinh)
      AND (pPhan_tram_vuot_khung_qua_trinh IS NULL OR IFNULL(Phan_tram_vuot_khung_qua_trinh, 0) = pPhan_tram_vuot_khung_qua_trinh);
END$$
CREATE PROCEDURE sp_hrXetLenLuong_Load(pID_can_bo INT)
BEGIN
    SELECT x.*, n.Ma_ngach_luong, n.Ten_ngach_luong FROM hrXetLenLuong x
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = x.ID_ngach_luong
    WHERE x.ID_can_bo = pID_can_bo
    ORDER BY x.Nam_xet, x.Thang_xet, x.Dot_xet;
END$$
CREATE PROCEDURE sp_hrXetLenLuong_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT x.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, n.Ma_ngach_luong, n.Ten_ngach_luong
    FROM hrXetLenLuong x
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = x.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = x.ID_ngach_luong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY x.Nam_xet DESC, x.Thang_xet DESC, x.Dot_xet DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrXetLenLuong_Insert(pID_can_bo INT, pID_ngach_luong INT, pBac_luong_cu INT, pHe_so_luong_cu DOUBLE, pPhan_tram_huong_luong_cu INT,
    pSo_tien_luong_cu INT, pNgay_huong_luong_cu DATETIME, pBac_luong_moi INT, pHe_so_luong_moi DOUBLE, pPhan_tram_huong_luong_moi INT,
    pSo_tien_luong_moi INT, pNgay_huong_luong_moi DATETIME, pNam_xet INT, pThang_xet INT, pDot_xet INT,
    pNgay_xet_len_luong_moi DATETIME, pPhan_tram_vuot_khung_moi INT)
BEGIN
    INSERT INTO hrXetLenLuong (ID_can_bo, ID_ngach_luong, Bac_luong_cu, He_so_luong_cu, Phan_tram_huong_luong_cu, So_tien_luong_cu,
        Ngay_huong_luong_cu, Bac_luong_moi, He_so_luong_moi, Phan_tram_huong_luong_moi, So_tien_luong_moi, Ngay_huong_luong_moi,
        Nam_xet, Thang_xet, Dot_xet, Ngay_xet_len_luong_moi, Phan_tram_vuot_khung_moi)
    VALUES (pID_can_bo, pID_ngach_luong, pBac_luong_cu, pHe_so_luong_cu, pPhan_tram_huong_luong_cu, pSo_tien_luong_cu,
        pNgay_huong_luong_cu, pBac_luong_moi, pHe_so_luong_moi, pPhan_tram_huong_luong_moi, pSo_tien_luong_moi, pNgay_huong_luong_moi,
        pNam_xet, pThang_xet, pDot_xet, pNgay_xet_len_luong_moi, pPhan_tram_vuot_khung_moi);
END$$
-- the review of this staff member, scale and round
CREATE PROCEDURE sp_hrXetLenLuong_Update(pID_can_bo INT, pID_ngach_luong INT, pBac_luong_cu INT, pHe_so_luong_cu DOUBLE, pPhan_tram_huong_luong_cu INT,
    pSo_tien_luong_cu INT, pNgay_huong_luong_cu DATETIME, pBac_luong_moi INT, pHe_so_luong_moi DOUBLE, pPhan_tram_huong_luong_moi INT,
    pSo_tien_luong_moi INT, pNgay_huong_luong_moi DATETIME, pNam_xet INT, pThang_xet INT, pDot_xet INT,
    pNgay_xet_len_luong_moi DATETIME, pPhan_tram_vuot_khung_moi INT)
BEGIN
    UPDATE hrXetLenLuong SET Bac_luong_cu = pBac_luong_cu, He_so_luong_cu = pHe_so_luong_cu, Phan_tram_huong_luong_cu = pPhan_tram_huong_luong_cu,
        So_tien_luong_cu = pSo_tien_luong_cu, Ngay_huong_luong_cu = pNgay_huong_luong_cu, Bac_luong_moi = pBac_luong_moi,
        He_so_luong_moi = pHe_so_luong_moi, Phan_tram_huong_luong_moi = pPhan_tram_huong_luong_moi, So_tien_luong_moi = pSo_tien_luong_moi,
        Ngay_huong_luong_moi = pNgay_huong_luong_moi, Ngay_xet_len_luong_moi = pNgay_xet_len_luong_moi, Phan_tram_vuot_khung_moi = pPhan_tram_vuot_khung_moi
    WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong AND Nam_xet = pNam_xet AND Thang_xet = pThang_xet AND Dot_xet = pDot_xet;
END$$
CREATE PROCEDURE sp_hrXetLenLuong_Delete(pID_can_bo INT, pID_ngach_luong INT, pNam_xet INT, pThang_xet INT, pDot_xet INT)
BEGIN
    DELETE FROM hrXetLenLuong WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong AND Nam_xet = pNam_xet AND Thang_xet = pThang_xet AND Dot_xet = pDot_xet;
END$$
CREATE PROCEDURE sp_hrXetLenLuong_CheckExist(pID_can_bo INT, pID_ngach_luong INT, pNam_xet INT, pThang_xet INT, pDot_xet INT)
BEGIN
    SELECT * FROM hrXetLenLuong WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong AND Nam_xet = pNam_xet AND Thang_xet = pThang_xet AND Dot_xet = pDot_xet;
END$$
CREATE PROCEDURE sp_hrLuongDaXet_Load(pID_can_bo INT)
BEGIN
    SELECT x.*, n.Ma_ngach_luong, n.Ten_ngach_luong FROM hrLuongDaXet x
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = x.ID_ngach_luong
    WHERE x.ID_can_bo = pID_can_bo
    ORDER BY x.Ngay_huong_luong_moi, x.ID_luong_da_xet;
END$$
CREATE PROCEDURE sp_hrLuongDaXet_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT x.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, n.Ma_ngach_luong, n.Ten_ngach_luong
    FROM hrLuongDaXet x
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = x.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgachLuong n ON n.ID_ngach_luong = x.ID_ngach_luong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY x.Nam_xet DESC, x.Thang_xet DESC, x.Dot_xet DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuongDaXet_Insert(pID_ngach_luong INT, pBac_luong_cu INT, pHe_so_luong_cu DOUBLE, pPhan_tram_huong_luong_cu INT, pSo_tien_luong_cu INT,
    pNgay_huong_luong_cu DATETIME, pBac_luong_moi INT, pHe_so_luong_moi DOUBLE, pPhan_tram_huong_luong_moi INT, pSo_tien_luong_moi INT,
    pNgay_huong_luong_moi DATETIME, pLy_do_len_luong VARCHAR(500), pNam_xet INT, pThang_xet INT, pDot_xet INT,
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME, pGhi_chu_len_luong VARCHAR(500),
    pID_can_bo INT, pNgay_xet_len_luong_moi DATETIME, pID_quyet_dinh INT, pPhan_tram_vuot_khung_moi INT)
BEGIN
    INSERT INTO hrLuongDaXet (ID_ngach_luong, Bac_luong_cu, He_so_luong_cu, Phan_tram_huong_luong_cu, So_tien_luong_cu, Ngay_huong_luong_cu,
        Bac_luong_moi, He_so_luong_moi, Phan_tram_huong_luong_moi, So_tien_luong_moi, Ngay_huong_luong_moi, Ly_do_len_luong,
        Nam_xet, Thang_xet, Dot_xet, CreateUserName, ModifyUserName, CreateDate,
        ModifyDate, Ghi_chu_len_luong, ID_can_bo, Ngay_xet_len_luong_moi, ID_quyet_dinh, Phan_tram_vuot_khung_moi)
    VALUES (pID_ngach_luong, pBac_luong_cu, pHe_so_luong_cu, pPhan_tram_huong_luong_cu, pSo_tien_luong_cu, pNgay_huong_luong_cu,
        pBac_luong_moi, pHe_so_luong_moi, pPhan_tram_huong_luong_moi, pSo_tien_luong_moi, pNgay_huong_luong_moi, pLy_do_len_luong,
        pNam_xet, pThang_xet, pDot_xet, pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()),
        IFNULL(pModifyDate, NOW()), pGhi_chu_len_luong, pID_can_bo, pNgay_xet_len_luong_moi, pID_quyet_dinh, pPhan_tram_vuot_khung_moi);
END$$
-- the raise of this staff member from this scale and old step
CREATE PROCEDURE sp_hrLuongDaXet_Update(pID_can_bo INT, pID_ngach_luong INT, pBac_luong_cu INT, pHe_so_luong_cu DOUBLE, pPhan_tram_huong_luong_cu INT,
    pSo_tien_luong_cu INT, pNgay_huong_luong_cu DATETIME, pBac_luong_moi INT, pHe_so_luong_moi DOUBLE, pPhan_tram_huong_luong_moi INT,
    pSo_tien_luong_moi INT, pNgay_huong_luong_moi DATETIME, pLy_do_len_luong VARCHAR(500), pNam_xet INT, pThang_xet INT,
    pDot_xet INT, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME,
    pGhi_chu_len_luong VARCHAR(500), pNgay_xet_len_luong_moi DATETIME, pID_quyet_dinh INT)
BEGIN
    UPDATE hrLuongDaXet SET He_so_luong_cu = pHe_so_luong_cu, Phan_tram_huong_luong_cu = pPhan_tram_huong_luong_cu, So_tien_luong_cu = pSo_tien_luong_cu,
        Ngay_huong_luong_cu = pNgay_huong_luong_cu, Bac_luong_moi = pBac_luong_moi, He_so_luong_moi = pHe_so_luong_moi,
        Phan_tram_huong_luong_moi = pPhan_tram_huong_luong_moi, So_tien_luong_moi = pSo_tien_luong_moi, Ngay_huong_luong_moi = pNgay_huong_luong_moi,
        Ly_do_len_luong = pLy_do_len_luong, Nam_xet = pNam_xet, Thang_xet = pThang_xet,
        Dot_xet = pDot_xet, ModifyUserName = pModifyUserName, ModifyDate = IFNULL(pModifyDate, NOW()),
        Ghi_chu_len_luong = pGhi_chu_len_luong, Ngay_xet_len_luong_moi = pNgay_xet_len_luong_moi, ID_quyet_dinh = pID_quyet_dinh
    WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong AND Bac_luong_cu = pBac_luong_cu;
END$$
CREATE PROCEDURE sp_hrLuongDaXet_Delete(pID_can_bo INT, pID_ngach_luong INT)
BEGIN
    DELETE FROM hrLuongDaXet WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong;
END$$
CREATE PROCEDURE sp_hrLuongDaXet_CheckExist(pID_can_bo INT, pID_ngach_luong INT, pBac_luong_cu INT)
BEGIN
    SELECT * FROM hrLuongDaXet WHERE ID_can_bo = pID_can_bo AND ID_ngach_luong = pID_ngach_luong AND Bac_luong_cu = pBac_luong_cu;
END$$
-- every staff member of the departments with his working days of the month (none yet: NULL)
CREATE PROCEDURE sp_hrNgayCongThang_Load_List(pID_phong_ban_list VARCHAR(8000), pThang INT, pNam INT)
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, pThang AS Thang, pNam AS Nam, c.ID_ngay_cong_thang,
           c.So_ngay_cong_thuc_te, c.So_ngay_cong_thang
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgayCongThang c ON c.ID_can_bo = h.ID_can_bo AND c.Thang = pThang AND c.Nam = pNam
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrNgayCongThang_Load_List_All()
BEGIN
    SELECT c.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrNgayCongThang c
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    ORDER BY c.Nam DESC, c.Thang DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrNgayCongThang_Insert(pID_can_bo INT, pThang INT, pNam INT, pSo_ngay_cong_thuc_te DOUBLE, pSo_ngay_cong_thang DOUBLE,
    pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrNgayCongThang (ID_can_bo, Thang, Nam, So_ngay_cong_thuc_te, So_ngay_cong_thang, CreateUserName,
        CreateDate)
    VALUES (pID_can_bo, pThang, pNam, pSo_ngay_cong_thuc_te, pSo_ngay_cong_thang, pCreateUserName,
        NOW());
END$$
-- the user who edits comes as CreateUserName and is kept as ModifyUserName
CREATE PROCEDURE sp_hrNgayCongThang_Update(pID_can_bo INT, pThang INT, pNam INT, pSo_ngay_cong_thuc_te DOUBLE, pSo_ngay_cong_thang DOUBLE,
    pCreateUserName VARCHAR(100), pID_ngay_cong_thang INT)
BEGIN
    UPDATE hrNgayCongThang SET ID_can_bo = pID_can_bo, Thang = pThang, Nam = pNam,
        So_ngay_cong_thuc_te = pSo_ngay_cong_thuc_te, So_ngay_cong_thang = pSo_ngay_cong_thang, ModifyUserName = pCreateUserName,
        ModifyDate = NOW()
    WHERE ID_ngay_cong_thang = pID_ngay_cong_thang;
END$$
CREATE PROCEDURE sp_hrNgayCongThang_Delete(pID_ngay_cong_thang INT)
BEGIN
    DELETE FROM hrNgayCongThang WHERE ID_ngay_cong_thang = pID_ngay_cong_thang;
END$$
CREATE PROCEDURE sp_hrNgayCongThang_CheckExist(pID_can_bo INT, pThang INT, pNam INT)
BEGIN
    SELECT * FROM hrNgayCongThang WHERE ID_can_bo = pID_can_bo AND Thang = pThang AND Nam = pNam;
END$$
-- staff of the departments whose pay of the month is not worked out yet, with the current salary, allowances and working days
CREATE PROCEDURE sp_hrQuanLyLuongVaPhuCapTheoThang_Load_List(pID_phong_ban_list VARCHAR(8000), pThang_tinh_luong INT, pNam_tinh_luong INT)
BEGIN
    SELECT v.*, pThang_tinh_luong AS Thang_tinh_luong, pNam_tinh_luong AS Nam_tinh_luong,
           c.ID_ngay_cong_thang, c.So_ngay_cong_thuc_te, c.So_ngay_cong_thang
    FROM v_hrQuanLyLuongVaPhuCap v
    LEFT JOIN hrNgayCongThang c ON c.ID_can_bo = v.ID_can_bo AND c.Thang = pThang_tinh_luong AND c.Nam = pNam_tinh_luong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(v.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND NOT EXISTS (SELECT 1 FROM hrLuongThang t WHERE t.ID_can_bo = v.ID_can_bo
                      AND t.Thang_tinh_luong = pThang_tinh_luong AND t.Nam_tinh_luong = pNam_tinh_luong)
    ORDER BY v.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuongThang_Load_List(pID_phong_ban_list VARCHAR(8000), pThang_tinh_luong INT, pNam_tinh_luong INT)
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, c.So_ngay_cong_thuc_te, c.So_ngay_cong_thang
    FROM hrLuongThang t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrNgayCongThang c ON c.ID_ngay_cong_thang = t.ID_ngay_cong_thang
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND t.Thang_tinh_luong = pThang_tinh_luong AND t.Nam_tinh_luong = pNam_tinh_luong
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuongThang_Load_List_All(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT t.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrLuongThang t
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = t.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY t.Nam_tinh_luong DESC, t.Thang_tinh_luong DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrLuongThang_Insert(pID_can_bo INT, pID_phong_ban_luong_thang INT, pID_ngay_cong_thang INT, pThang_tinh_luong INT, pNam_tinh_luong INT,
    pHang_vien_chuc_thang VARCHAR(100), pMa_ngach_luong_thang VARCHAR(20), pID_ngach_luong_thang INT, pBac_luong_thang INT, pHe_so_luong_thang DOUBLE,
    pThoi_gian_huong_luong_thang DATETIME, pHe_so_chenh_lech_luong_thang DOUBLE, pPhan_tram_huong_luong_thang DOUBLE, pPhan_tram_vuot_khung_thang DOUBLE, pHe_so_vuot_khung_thang DOUBLE,
    pPhu_cap_chuc_vu_thang DOUBLE, pThanh_tien_phu_cap_chuc_vu_thang DOUBLE, pPhu_cap_trach_nhiem_thang DOUBLE, pThanh_tien_phu_cap_trach_nhiem_thang DOUBLE, pPhan_tram_phu_cap_tham_nien_thang DOUBLE,
    pThoi_gian_huong_tham_nien_thang DATETIME, pHe_so_tham_nien_nha_giao_thang DOUBLE, pThanh_tien_phu_cap_tham_nien_thang DOUBLE, pPham_tram_phu_cap_uu_dai_thang DOUBLE, pHe_so_phu_cap_uu_dai_thang DOUBLE,
    pThanh_tien_phu_cap_uu_dai_thang DOUBLE, pTong_he_so_phu_cap_khac_thang DOUBLE, pTen_phu_cap_khac_thang VARCHAR(500), pTong_he_so_thang DOUBLE, pTong_luong_thang DOUBLE,
    pBhxh_thang DOUBLE, pBhyt_thang DOUBLE, pBhtn_thang DOUBLE, pPhi_cong_doan_thang DOUBLE, pTong_khoan_khau_tru_thang DOUBLE,
    pTong_luong_thuc_linh_thang DOUBLE, pLuong_co_so_thang DOUBLE, pGhi_chu_luong_thang VARCHAR(500), pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrLuongThang (ID_can_bo, ID_phong_ban_luong_thang, ID_ngay_cong_thang, Thang_tinh_luong, Nam_tinh_luong, Hang_vien_chuc_thang,
        Ma_ngach_luong_thang, ID_ngach_luong_thang, Bac_luong_thang, He_so_luong_thang, Thoi_gian_huong_luong_thang, He_so_chenh_lech_luong_thang,
        Phan_tram_huong_luong_thang, Phan_tram_vuot_khung_thang, He_so_vuot_khung_thang, Phu_cap_chuc_vu_thang, Thanh_tien_phu_cap_chuc_vu_thang, Phu_cap_trach_nhiem_thang,
        Thanh_tien_phu_cap_trach_nhiem_thang, Phan_tram_phu_cap_tham_nien_thang, Thoi_gian_huong_tham_nien_thang, He_so_tham_nien_nha_giao_thang, Thanh_tien_phu_cap_tham_nien_thang, Pham_tram_phu_cap_uu_dai_thang,
        He_so_phu_cap_uu_dai_thang, Thanh_tien_phu_cap_uu_dai_thang, Tong_he_so_phu_cap_khac_thang, Ten_phu_cap_khac_thang, Tong_he_so_thang, Tong_luong_thang,
        Bhxh_thang, Bhyt_thang, Bhtn_thang, Phi_cong_doan_thang, Tong_khoan_khau_tru_thang, Tong_luong_thuc_linh_thang,
        Luong_co_so_thang, Ghi_chu_luong_thang, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_phong_ban_luong_thang, pID_ngay_cong_thang, pThang_tinh_luong, pNam_tinh_luong, pHang_vien_chuc_thang,
        pMa_ngach_luong_thang, pID_ngach_luong_thang, pBac_luong_thang, pHe_so_luong_thang, pThoi_gian_huong_luong_thang, pHe_so_chenh_lech_luong_thang,
        pPhan_tram_huong_luong_thang, pPhan_tram_vuot_khung_thang, pHe_so_vuot_khung_thang, pPhu_cap_chuc_vu_thang, pThanh_tien_phu_cap_chuc_vu_thang, pPhu_cap_trach_nhiem_thang,
        pThanh_tien_phu_cap_trach_nhiem_thang, pPhan_tram_phu_cap_tham_nien_thang, pThoi_gian_huong_tham_nien_thang, pHe_so_tham_nien_nha_giao_thang, pThanh_tien_phu_cap_tham_nien_thang, pPham_tram_phu_cap_uu_dai_thang,
        pHe_so_phu_cap_uu_dai_thang, pThanh_tien_phu_cap_uu_dai_thang, pTong_he_so_phu_cap_khac_thang, pTen_phu_cap_khac_thang, pTong_he_so_thang, pTong_luong_thang,
        pBhxh_thang, pBhyt_thang, pBhtn_thang, pPhi_cong_doan_thang, pTong_khoan_khau_tru_thang, pTong_luong_thuc_linh_thang,
        pLuong_co_so_thang, pGhi_chu_luong_thang, pCreateUserName, NOW());
END$$
-- the user who edits comes as CreateUserName and is kept as ModifyUserName
CREATE PROCEDURE sp_hrLuongThang_Update(pID_can_bo INT, pID_phong_ban_luong_thang INT, pID_ngay_cong_thang INT, pThang_tinh_luong INT, pNam_tinh_luong INT,
    pHang_vien_chuc_thang VARCHAR(100), pMa_ngach_luong_thang VARCHAR(20), pID_ngach_luong_thang INT, pBac_luong_thang INT, pHe_so_luong_thang DOUBLE,
    pThoi_gian_huong_luong_thang DATETIME, pHe_so_chenh_lech_luong_thang DOUBLE, pPhan_tram_huong_luong_thang DOUBLE, pPhan_tram_vuot_khung_thang DOUBLE, pHe_so_vuot_khung_thang DOUBLE,
    pPhu_cap_chuc_vu_thang DOUBLE, pThanh_tien_phu_cap_chuc_vu_thang DOUBLE, pPhu_cap_trach_nhiem_thang DOUBLE, pThanh_tien_phu_cap_trach_nhiem_thang DOUBLE, pPhan_tram_phu_cap_tham_nien_thang DOUBLE,
    pThoi_gian_huong_tham_nien_thang DATETIME, pHe_so_tham_nien_nha_giao_thang DOUBLE, pThanh_tien_phu_cap_tham_nien_thang DOUBLE, pPham_tram_phu_cap_uu_dai_thang DOUBLE, pHe_so_phu_cap_uu_dai_thang DOUBLE,
    pThanh_tien_phu_cap_uu_dai_thang DOUBLE, pTong_he_so_phu_cap_khac_thang DOUBLE, pTen_phu_cap_khac_thang VARCHAR(500), pTong_he_so_thang DOUBLE, pTong_luong_thang DOUBLE,
    pBhxh_thang DOUBLE, pBhyt_thang DOUBLE, pBhtn_thang DOUBLE, pPhi_cong_doan_thang DOUBLE, pTong_khoan_khau_tru_thang DOUBLE,
    pTong_luong_thuc_linh_thang DOUBLE, pLuong_co_so_thang DOUBLE, pGhi_chu_luong_thang VARCHAR(500), pCreateUserName VARCHAR(100), pID_luong_thang INT)
BEGIN
    UPDATE hrLuongThang SET ID_can_bo = pID_can_bo, ID_phong_ban_luong_thang = pID_phong_ban_luong_thang, ID_ngay_cong_thang = pID_ngay_cong_thang,
        Thang_tinh_luong = pThang_tinh_luong, Nam_tinh_luong = pNam_tinh_luong, Hang_vien_chuc_thang = pHang_vien_chuc_thang,
        Ma_ngach_luong_thang = pMa_ngach_luong_thang, ID_ngach_luong_thang = pID_ngach_luong_thang, Bac_luong_thang = pBac_luong_thang,
        He_so_luong_thang = pHe_so_luong_thang, Thoi_gian_huong_luong_thang = pThoi_gian_huong_luong_thang, He_so_chenh_lech_luong_thang = pHe_so_chenh_lech_luong_thang,
        Phan_tram_huong_luong_thang = pPhan_tram_huong_luong_thang, Phan_tram_vuot_khung_thang = pPhan_tram_vuot_khung_thang, He_so_vuot_khung_thang = pHe_so_vuot_khung_thang,
        Phu_cap_chuc_vu_thang = pPhu_cap_chuc_vu_thang, Thanh_tien_phu_cap_chuc_vu_thang = pThanh_tien_phu_cap_chuc_vu_thang, Phu_cap_trach_nhiem_thang = pPhu_cap_trach_nhiem_thang,
        Thanh_tien_phu_cap_trach_nhiem_thang = pThanh_tien_phu_cap_trach_nhiem_thang, Phan_tram_phu_cap_tham_nien_thang = pPhan_tram_phu_cap_tham_nien_thang, Thoi_gian_huong_tham_nien_thang = pThoi_gian_huong_tham_nien_thang,
        He_so_tham_nien_nha_giao_thang = pHe_so_tham_nien_nha_giao_thang, Thanh_tien_phu_cap_tham_nien_thang = pThanh_tien_phu_cap_tham_nien_thang, Pham_tram_phu_cap_uu_dai_thang = pPham_tram_phu_cap_uu_dai_thang,
        He_so_phu_cap_uu_dai_thang = pHe_so_phu_cap_uu_dai_thang, Thanh_tien_phu_cap_uu_dai_thang = pThanh_tien_phu_cap_uu_dai_thang, Tong_he_so_phu_cap_khac_thang = pTong_he_so_phu_cap_khac_thang,
        Ten_phu_cap_khac_thang = pTen_phu_cap_khac_thang, Tong_he_so_thang = pTong_he_so_thang, Tong_luong_thang = pTong_luong_thang,
        Bhxh_thang = pBhxh_thang, Bhyt_thang = pBhyt_thang, Bhtn_thang = pBhtn_thang,
        Phi_cong_doan_thang = pPhi_cong_doan_thang, Tong_khoan_khau_tru_thang = pTong_khoan_khau_tru_thang, Tong_luong_thuc_linh_thang = pTong_luong_thuc_linh_thang,
        Luong_co_so_thang = pLuong_co_so_thang, Ghi_chu_luong_thang = pGhi_chu_luong_thang, ModifyUserName = pCreateUserName,
        ModifyDate = NOW()
    WHERE ID_luong_thang = pID_luong_thang;
END$$
CREATE PROCEDURE sp_hrLuongThang_Delete(pID_luong_thang INT)
BEGIN
    DELETE FROM hrLuongThang WHERE ID_luong_thang = pID_luong_thang;
END$$
CREATE PROCEDURE sp_hrLuongThang_CheckExist(pID_can_bo INT, pThang_tinh_luong INT, pNam_tinh_luong INT)
BEGIN
    SELECT * FROM hrLuongThang WHERE ID_can_bo = pID_can_bo AND Thang_tinh_luong = pThang_tinh_luong AND Nam_tinh_luong = pNam_tinh_luong;
END$$
CREATE PROCEDURE sp_hrPhuCap_Load(pID_can_bo INT)
BEGIN
    SELECT p.*, lp.Ma_phu_cap, lp.Ten_phu_cap, lp.Chuc_vu, lp.Uu_dai, lp.Trach_nhiem FROM hrPhuCap p
    LEFT JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = p.ID_loai_phu_cap
    WHERE p.ID_can_bo = pID_can_bo
    ORDER BY lp.Ma_phu_cap;
END$$
CREATE PROCEDURE sp_hrPhuCap_Load_List()
BEGIN
    SELECT p.*, lp.Ma_phu_cap, lp.Ten_phu_cap, lp.Chuc_vu, lp.Uu_dai, lp.Trach_nhiem, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrPhuCap p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = p.ID_loai_phu_cap
    ORDER BY h.Ho_ten, lp.Ma_phu_cap;
END$$
CREATE PROCEDURE sp_hrPhuCap_Insert(pID_can_bo INT, pID_loai_phu_cap INT, pHe_so_phu_cap DOUBLE, pPhan_tram_huong_phu_cap INT, pSo_tien_phu_cap INT,
    pNgay_huong_phu_cap DATETIME, pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrPhuCap (ID_can_bo, ID_loai_phu_cap, He_so_phu_cap, Phan_tram_huong_phu_cap, So_tien_phu_cap, Ngay_huong_phu_cap,
        CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_loai_phu_cap, pHe_so_phu_cap, pPhan_tram_huong_phu_cap, pSo_tien_phu_cap, pNgay_huong_phu_cap,
        pCreateUserName, NOW());
END$$
-- the staff member's allowance of this type
CREATE PROCEDURE sp_hrPhuCap_Update(pID_can_bo INT, pID_loai_phu_cap INT, pHe_so_phu_cap DOUBLE, pPhan_tram_huong_phu_cap INT, pSo_tien_phu_cap INT,
    pNgay_huong_phu_cap DATETIME, pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrPhuCap SET He_so_phu_cap = pHe_so_phu_cap, Phan_tram_huong_phu_cap = pPhan_tram_huong_phu_cap, So_tien_phu_cap = pSo_tien_phu_cap,
        Ngay_huong_phu_cap = pNgay_huong_phu_cap, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND ID_loai_phu_cap = pID_loai_phu_cap;
END$$
CREATE PROCEDURE sp_hrPhuCap_Delete(pID_phu_cap INT)
BEGIN
    DELETE FROM hrPhuCap WHERE ID_phu_cap = pID_phu_cap;
END$$
CREATE PROCEDURE sp_hrPhuCap_CheckExist(pID_loai_phu_cap INT, pID_can_bo INT)
BEGIN
    SELECT * FROM hrPhuCap WHERE ID_loai_phu_cap = pID_loai_phu_cap AND ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_Load(pID_can_bo INT)
BEGIN
    SELECT p.*, lp.Ma_phu_cap, lp.Ten_phu_cap, lp.Chuc_vu, lp.Uu_dai, lp.Trach_nhiem FROM hrPhuCapQuaTrinh p
    LEFT JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = p.ID_loai_phu_cap
    WHERE p.ID_can_bo = pID_can_bo
    ORDER BY p.Tu_ngay_phu_cap_qua_trinh;
END$$
CREATE PROCEDURE sp_PhuCapQuaTrinh_Load_List()
BEGIN
    SELECT p.*, lp.Ma_phu_cap, lp.Ten_phu_cap, lp.Chuc_vu, lp.Uu_dai, lp.Trach_nhiem, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrPhuCapQuaTrinh p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiPhuCap lp ON lp.ID_loai_phu_cap = p.ID_loai_phu_cap
    ORDER BY h.Ho_ten, p.Tu_ngay_phu_cap_qua_trinh;
END$$
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_Insert(pID_can_bo INT, pTu_ngay_phu_cap_qua_trinh DATETIME, pDen_ngay_phu_cap_qua_trinh DATETIME, pID_loai_phu_cap INT, pHe_so_phu_cap_qua_trinh DOUBLE,
    pPhan_tram_huong_phu_cap_qua_trinh INT, pThanh_tien_phu_cap_qua_trinh DOUBLE, pGhi_chu_phu_cap_qua_trinh VARCHAR(500), pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100),
    pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    INSERT INTO hrPhuCapQuaTrinh (ID_can_bo, Tu_ngay_phu_cap_qua_trinh, Den_ngay_phu_cap_qua_trinh, ID_loai_phu_cap, He_so_phu_cap_qua_trinh, Phan_tram_huong_phu_cap_qua_trinh,
        Thanh_tien_phu_cap_qua_trinh, Ghi_chu_phu_cap_qua_trinh, CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pTu_ngay_phu_cap_qua_trinh, pDen_ngay_phu_cap_qua_trinh, pID_loai_phu_cap, pHe_so_phu_cap_qua_trinh, pPhan_tram_huong_phu_cap_qua_trinh,
        pThanh_tien_phu_cap_qua_trinh, pGhi_chu_phu_cap_qua_trinh, pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_Update(pID_phu_cap_qua_trinh INT, pTu_ngay_phu_cap_qua_trinh DATETIME, pDen_ngay_phu_cap_qua_trinh DATETIME, pID_loai_phu_cap INT, pHe_so_phu_cap_qua_trinh DOUBLE,
    pPhan_tram_huong_phu_cap_qua_trinh INT, pThanh_tien_phu_cap_qua_trinh DOUBLE, pGhi_chu_phu_cap_qua_trinh VARCHAR(500), pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100),
    pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    UPDATE hrPhuCapQuaTrinh SET Tu_ngay_phu_cap_qua_trinh = pTu_ngay_phu_cap_qua_trinh, Den_ngay_phu_cap_qua_trinh = pDen_ngay_phu_cap_qua_trinh, ID_loai_phu_cap = pID_loai_phu_cap,
        He_so_phu_cap_qua_trinh = pHe_so_phu_cap_qua_trinh, Phan_tram_huong_phu_cap_qua_trinh = pPhan_tram_huong_phu_cap_qua_trinh, Thanh_tien_phu_cap_qua_trinh = pThanh_tien_phu_cap_qua_trinh,
        Ghi_chu_phu_cap_qua_trinh = pGhi_chu_phu_cap_qua_trinh, ModifyUserName = pModifyUserName, ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_phu_cap_qua_trinh = pID_phu_cap_qua_trinh;
END$$
-- the current (latest) history row of this staff member and allowance type takes the current allowance
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_Update_HienTai(pID_can_bo INT, pTu_ngay_phu_cap_qua_trinh DATETIME, pDen_ngay_phu_cap_qua_trinh DATETIME, pID_loai_phu_cap INT, pHe_so_phu_cap_qua_trinh DOUBLE,
    pPhan_tram_huong_phu_cap_qua_trinh INT, pThanh_tien_phu_cap_qua_trinh DOUBLE, pGhi_chu_phu_cap_qua_trinh VARCHAR(500), pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100))
BEGIN
    DECLARE vID INT;
    SET vID = (SELECT ID_phu_cap_qua_trinh FROM hrPhuCapQuaTrinh WHERE ID_can_bo = pID_can_bo AND ID_loai_phu_cap = pID_loai_phu_cap
               ORDER BY Tu_ngay_phu_cap_qua_trinh DESC, ID_phu_cap_qua_trinh DESC LIMIT 1);
    UPDATE hrPhuCapQuaTrinh SET Tu_ngay_phu_cap_qua_trinh = pTu_ngay_phu_cap_qua_trinh,
        Den_ngay_phu_cap_qua_trinh = pDen_ngay_phu_cap_qua_trinh,
        He_so_phu_cap_qua_trinh = pHe_so_phu_cap_qua_trinh,
        Phan_tram_huong_phu_cap_qua_trinh = pPhan_tram_huong_phu_cap_qua_trinh,
        Thanh_tien_phu_cap_qua_trinh = pThanh_tien_phu_cap_qua_trinh,
        Ghi_chu_phu_cap_qua_trinh = pGhi_chu_phu_cap_qua_trinh,
        ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE ID_phu_cap_qua_trinh = vID;
END$$
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_Delete(pID_phu_cap_qua_trinh INT)
BEGIN
    DELETE FROM hrPhuCapQuaTrinh WHERE ID_phu_cap_qua_trinh = pID_phu_cap_qua_trinh;
END$$
-- history rows of this allowance type with this coefficient and percentage
CREATE PROCEDURE sp_hrPhuCapQuaTrinh_CheckExist(pID_can_bo INT, pID_loai_phu_cap INT, pHe_so_phu_cap_qua_trinh DOUBLE, pPhan_tram_phu_cap_qua_trinh INT)
BEGIN
    SELECT * FROM hrPhuCapQuaTrinh
    WHERE ID_can_bo = pID_can_bo AND ID_loai_phu_cap = pID_loai_phu_cap
      AND (pHe_so_phu_cap_qua_trinh IS NULL OR He_so_phu_cap_qua_trinh = pHe_so_phu_cap_qua_trinh)
      AND (pPhan_tram_phu_cap_qua_trinh IS NULL OR Phan_tram_huong_phu_cap_qua_trinh = pPhan_tram_phu_cap_qua_trinh);
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_Load(pID_can_bo INT)
BEGIN
    SELECT p.*, cd.Ma_chuc_danh, cd.Ten_chuc_danh FROM hrPhuCapThamNien p
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    WHERE p.ID_can_bo = pID_can_bo
    ORDER BY p.Ngay_huong_phu_cap_tham_nien;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_Load_List()
BEGIN
    SELECT p.*, cd.Ma_chuc_danh, cd.Ten_chuc_danh, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrPhuCapThamNien p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_Insert(pID_can_bo INT, pID_chuc_danh INT, pHe_so_phu_cap_tham_nien DOUBLE, pNgay_huong_phu_cap_tham_nien DATETIME, pSo_tien_phu_cap_tham_nien INT,
    pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    INSERT INTO hrPhuCapThamNien (ID_can_bo, ID_chuc_danh, He_so_phu_cap_tham_nien, Ngay_huong_phu_cap_tham_nien, So_tien_phu_cap_tham_nien, CreateUserName,
        ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pID_chuc_danh, pHe_so_phu_cap_tham_nien, pNgay_huong_phu_cap_tham_nien, pSo_tien_phu_cap_tham_nien, pCreateUserName,
        pModifyUserName, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_Update(pID_phu_cap_tham_nien INT, pID_can_bo INT, pID_chuc_danh INT, pHe_so_phu_cap_tham_nien DOUBLE, pNgay_huong_phu_cap_tham_nien DATETIME,
    pSo_tien_phu_cap_tham_nien INT, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    UPDATE hrPhuCapThamNien SET ID_can_bo = pID_can_bo, ID_chuc_danh = pID_chuc_danh, He_so_phu_cap_tham_nien = pHe_so_phu_cap_tham_nien,
        Ngay_huong_phu_cap_tham_nien = pNgay_huong_phu_cap_tham_nien, So_tien_phu_cap_tham_nien = pSo_tien_phu_cap_tham_nien, ModifyUserName = pModifyUserName,
        ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_phu_cap_tham_nien = pID_phu_cap_tham_nien;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_Delete(pID_phu_cap_tham_nien INT)
BEGIN
    DELETE FROM hrPhuCapThamNien WHERE ID_phu_cap_tham_nien = pID_phu_cap_tham_nien;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_TheoCanBo_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrPhuCapThamNien WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNien_CheckExist(pID_phu_cap_tham_nien INT)
BEGIN
    SELECT * FROM hrPhuCapThamNien WHERE ID_phu_cap_tham_nien = pID_phu_cap_tham_nien;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_Load(pID_can_bo INT)
BEGIN
    SELECT p.*, cd.Ma_chuc_danh, cd.Ten_chuc_danh FROM hrPhuCapThamNienQuaTrinh p
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    WHERE p.ID_can_bo = pID_can_bo
    ORDER BY p.Tu_ngay_phu_cap_tham_nien_qua_trinh;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_Load_List()
BEGIN
    SELECT p.*, cd.Ma_chuc_danh, cd.Ten_chuc_danh, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban
    FROM hrPhuCapThamNienQuaTrinh p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    ORDER BY h.Ho_ten, p.Tu_ngay_phu_cap_tham_nien_qua_trinh;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_Insert(pID_can_bo INT, pID_chuc_danh INT, pTu_ngay_phu_cap_tham_nien_qua_trinh DATETIME, pDen_ngay_phu_cap_tham_nien_qua_trinh DATETIME, pHe_so_phu_cap_tham_nien_qua_trinh DOUBLE,
    pSo_tien_phu_cap_tham_nien_qua_trinh DOUBLE, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME, pModifyDate DATETIME)
BEGIN
    INSERT INTO hrPhuCapThamNienQuaTrinh (ID_can_bo, ID_chuc_danh, Tu_ngay_phu_cap_tham_nien_qua_trinh, Den_ngay_phu_cap_tham_nien_qua_trinh, He_so_phu_cap_tham_nien_qua_trinh, So_tien_phu_cap_tham_nien_qua_trinh,
        CreateUserName, ModifyUserName, CreateDate, ModifyDate)
    VALUES (pID_can_bo, pID_chuc_danh, pTu_ngay_phu_cap_tham_nien_qua_trinh, pDen_ngay_phu_cap_tham_nien_qua_trinh, pHe_so_phu_cap_tham_nien_qua_trinh, pSo_tien_phu_cap_tham_nien_qua_trinh,
        pCreateUserName, pModifyUserName, IFNULL(pCreateDate, NOW()), IFNULL(pModifyDate, NOW()));
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_Update(pID_phu_cap_tham_nien_qua_trinh INT, pID_can_bo INT, pID_chuc_danh INT, pTu_ngay_phu_cap_tham_nien_qua_trinh DATETIME, pDen_ngay_phu_cap_tham_nien_qua_trinh DATETIME,
    pHe_so_phu_cap_tham_nien_qua_trinh DOUBLE, pSo_tien_phu_cap_tham_nien_qua_trinh DOUBLE, pCreateUserName VARCHAR(100), pModifyUserName VARCHAR(100), pCreateDate DATETIME,
    pModifyDate DATETIME)
BEGIN
    UPDATE hrPhuCapThamNienQuaTrinh SET ID_can_bo = pID_can_bo, ID_chuc_danh = pID_chuc_danh, Tu_ngay_phu_cap_tham_nien_qua_trinh = pTu_ngay_phu_cap_tham_nien_qua_trinh,
        Den_ngay_phu_cap_tham_nien_qua_trinh = pDen_ngay_phu_cap_tham_nien_qua_trinh, He_so_phu_cap_tham_nien_qua_trinh = pHe_so_phu_cap_tham_nien_qua_trinh, So_tien_phu_cap_tham_nien_qua_trinh = pSo_tien_phu_cap_tham_nien_qua_trinh,
        ModifyUserName = pModifyUserName, ModifyDate = IFNULL(pModifyDate, NOW())
    WHERE ID_phu_cap_tham_nien_qua_trinh = pID_phu_cap_tham_nien_qua_trinh;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_Delete(pID_phu_cap_tham_nien_qua_trinh INT)
BEGIN
    DELETE FROM hrPhuCapThamNienQuaTrinh WHERE ID_phu_cap_tham_nien_qua_trinh = pID_phu_cap_tham_nien_qua_trinh;
END$$
CREATE PROCEDURE sp_hrPhuCapThamNienQuaTrinh_CheckExist(pID_can_bo INT, pID_chuc_danh INT, pHe_so_phu_cap_tham_nien_qua_trinh DOUBLE)
BEGIN
    SELECT * FROM hrPhuCapThamNienQuaTrinh WHERE ID_can_bo = pID_can_bo AND ID_chuc_danh = pID_chuc_danh AND He_so_phu_cap_tham_nien_qua_trinh = pHe_so_phu_cap_tham_nien_qua_trinh;
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_Load(pID_xet_phu_cap_tham_nien_nghe INT)
BEGIN
    SELECT * FROM hrXetPhuCapThamNienNghe
    WHERE ID_xet_phu_cap_tham_nien_nghe = pID_xet_phu_cap_tham_nien_nghe;
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT p.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, cd.Ma_chuc_danh, cd.Ten_chuc_danh
    FROM hrXetPhuCapThamNienNghe p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY p.Nam_xet_phu_cap_tham_nien_nghe DESC, p.Thang_xet_phu_cap_tham_nien_nghe DESC, p.Dot_xet_phu_cap_tham_nien_nghe DESC, h.Ho_ten;
END$$
-- staff due for the next step of the seniority allowance: a year since the current one; the new coefficient is one point higher
CREATE PROCEDURE sp_hrDanhSachXetPhuCapThamNienNghe_Load_List(pID_phong_ban_list VARCHAR(8000), pID_chuc_danh INT)
BEGIN
    SELECT p.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, p.ID_chuc_danh, cd.Ma_chuc_danh, cd.Ten_chuc_danh,
           p.He_so_phu_cap_tham_nien AS He_so_phu_cap_tham_nien_cu, p.Ngay_huong_phu_cap_tham_nien AS Ngay_huong_phu_cap_tham_nien_cu,
           p.So_tien_phu_cap_tham_nien AS So_tien_phu_cap_tham_nien_cu,
           IFNULL(p.He_so_phu_cap_tham_nien, 0) + 1 AS He_so_phu_cap_tham_nien_moi,
           DATE_ADD(p.Ngay_huong_phu_cap_tham_nien, INTERVAL 1 YEAR) AS Ngay_huong_phu_cap_tham_nien_moi
    FROM hrPhuCapThamNien p
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = p.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucDanh cd ON cd.ID_chuc_danh = p.ID_chuc_danh
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND (pID_chuc_danh IS NULL OR pID_chuc_danh = 0 OR p.ID_chuc_danh = pID_chuc_danh)
      AND DATE_ADD(p.Ngay_huong_phu_cap_tham_nien, INTERVAL 1 YEAR) <= NOW()
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_Insert(pID_can_bo INT, pID_chuc_danh INT, pDot_xet_phu_cap_tham_nien_nghe INT, pThang_xet_phu_cap_tham_nien_nghe INT, pNam_xet_phu_cap_tham_nien_nghe INT,
    pHe_so_phu_cap_tham_nien_cu DOUBLE, pNgay_huong_phu_cap_tham_nien_cu DATETIME, pSo_tien_phu_cap_tham_nien_cu INT, pHe_so_phu_cap_tham_nien_moi DOUBLE, pNgay_huong_phu_cap_tham_nien_moi DATETIME,
    pSo_tien_phu_cap_tham_nien_moi INT, pNgay_xet_phu_cap_tham_nien_nghe DATETIME, pLy_do_xet_phu_cap_tham_nien_nghe VARCHAR(500), pGhi_chu_xet_phu_cap_tham_nien_nghe VARCHAR(500), pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrXetPhuCapThamNienNghe (ID_can_bo, ID_chuc_danh, Dot_xet_phu_cap_tham_nien_nghe, Thang_xet_phu_cap_tham_nien_nghe, Nam_xet_phu_cap_tham_nien_nghe, He_so_phu_cap_tham_nien_cu,
        Ngay_huong_phu_cap_tham_nien_cu, So_tien_phu_cap_tham_nien_cu, He_so_phu_cap_tham_nien_moi, Ngay_huong_phu_cap_tham_nien_moi, So_tien_phu_cap_tham_nien_moi, Ngay_xet_phu_cap_tham_nien_nghe,
        Ly_do_xet_phu_cap_tham_nien_nghe, Ghi_chu_xet_phu_cap_tham_nien_nghe, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_chuc_danh, pDot_xet_phu_cap_tham_nien_nghe, pThang_xet_phu_cap_tham_nien_nghe, pNam_xet_phu_cap_tham_nien_nghe, pHe_so_phu_cap_tham_nien_cu,
        pNgay_huong_phu_cap_tham_nien_cu, pSo_tien_phu_cap_tham_nien_cu, pHe_so_phu_cap_tham_nien_moi, pNgay_huong_phu_cap_tham_nien_moi, pSo_tien_phu_cap_tham_nien_moi, pNgay_xet_phu_cap_tham_nien_nghe,
        pLy_do_xet_phu_cap_tham_nien_nghe, pGhi_chu_xet_phu_cap_tham_nien_nghe, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_Update(pID_xet_phu_cap_tham_nien_nghe INT, pID_can_bo INT, pID_chuc_danh INT, pDot_xet_phu_cap_tham_nien_nghe INT, pThang_xet_phu_cap_tham_nien_nghe INT,
    pNam_xet_phu_cap_tham_nien_nghe INT, pHe_so_phu_cap_tham_nien_cu DOUBLE, pNgay_huong_phu_cap_tham_nien_cu DATETIME, pSo_tien_phu_cap_tham_nien_cu INT, pHe_so_phu_cap_tham_nien_moi DOUBLE,
    pNgay_huong_phu_cap_tham_nien_moi DATETIME, pSo_tien_phu_cap_tham_nien_moi INT, pNgay_xet_phu_cap_tham_nien_nghe DATETIME, pLy_do_xet_phu_cap_tham_nien_nghe VARCHAR(500), pGhi_chu_xet_phu_cap_tham_nien_nghe VARCHAR(500),
    pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrXetPhuCapThamNienNghe SET ID_can_bo = pID_can_bo, ID_chuc_danh = pID_chuc_danh, Dot_xet_phu_cap_tham_nien_nghe = pDot_xet_phu_cap_tham_nien_nghe,
        Thang_xet_phu_cap_tham_nien_nghe = pThang_xet_phu_cap_tham_nien_nghe, Nam_xet_phu_cap_tham_nien_nghe = pNam_xet_phu_cap_tham_nien_nghe, He_so_phu_cap_tham_nien_cu = pHe_so_phu_cap_tham_nien_cu,
        Ngay_huong_phu_cap_tham_nien_cu = pNgay_huong_phu_cap_tham_nien_cu, So_tien_phu_cap_tham_nien_cu = pSo_tien_phu_cap_tham_nien_cu, He_so_phu_cap_tham_nien_moi = pHe_so_phu_cap_tham_nien_moi,
        Ngay_huong_phu_cap_tham_nien_moi = pNgay_huong_phu_cap_tham_nien_moi, So_tien_phu_cap_tham_nien_moi = pSo_tien_phu_cap_tham_nien_moi, Ngay_xet_phu_cap_tham_nien_nghe = pNgay_xet_phu_cap_tham_nien_nghe,
        Ly_do_xet_phu_cap_tham_nien_nghe = pLy_do_xet_phu_cap_tham_nien_nghe, Ghi_chu_xet_phu_cap_tham_nien_nghe = pGhi_chu_xet_phu_cap_tham_nien_nghe, ModifyUserName = pModifyUserName,
        ModifyDate = NOW()
    WHERE ID_xet_phu_cap_tham_nien_nghe = pID_xet_phu_cap_tham_nien_nghe;
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_Delete(pID_xet_phu_cap_tham_nien_nghe INT)
BEGIN
    DELETE FROM hrXetPhuCapThamNienNghe WHERE ID_xet_phu_cap_tham_nien_nghe = pID_xet_phu_cap_tham_nien_nghe;
END$$
CREATE PROCEDURE sp_hrXetPhuCapThamNienNghe_CheckExist(pID_can_bo INT, pID_chuc_danh INT, pDot_xet_phu_cap_tham_nien_nghe INT, pThang_xet_phu_cap_tham_nien_nghe INT, pNam_xet_phu_cap_tham_nien_nghe INT)
BEGIN
    SELECT * FROM hrXetPhuCapThamNienNghe WHERE ID_can_bo = pID_can_bo AND ID_chuc_danh = pID_chuc_danh AND Dot_xet_phu_cap_tham_nien_nghe = pDot_xet_phu_cap_tham_nien_nghe AND Thang_xet_phu_cap_tham_nien_nghe = pThang_xet_phu_cap_tham_nien_nghe AND Nam_xet_phu_cap_tham_nien_nghe = pNam_xet_phu_cap_tham_nien_nghe;
END$$
CREATE PROCEDURE sp_hrNghiHuu_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT n.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, cv.Ten_chuc_vu, q.So_quyet_dinh, q.Ngay_quyet_dinh
    FROM hrNghiHuu n
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = n.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = n.ID_chuc_vu_truoc_khi_huu
    LEFT JOIN hrQuyetDinh q ON q.ID_quyet_dinh = n.ID_quyet_dinh_nghi_huu
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY n.Ngay_nghi_huu DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrNghiHuu_Insert(pID_can_bo INT, pID_quyet_dinh_nghi_huu INT, pNam_nghi_huu VARCHAR(10), pDot_nghi_huu INT, pNgay_nghi_huu DATETIME,
    pID_phong_ban_nghi_huu INT, pID_chuc_vu_truoc_khi_huu INT, pLy_do_nghi_huu VARCHAR(500), pSo_nam_dong_BHXH VARCHAR(50), pThang_nghi_huu INT,
    pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrNghiHuu (ID_can_bo, ID_quyet_dinh_nghi_huu, Nam_nghi_huu, Dot_nghi_huu, Ngay_nghi_huu, ID_phong_ban_nghi_huu,
        ID_chuc_vu_truoc_khi_huu, Ly_do_nghi_huu, So_nam_dong_BHXH, Thang_nghi_huu, CreateUserName, CreateDate)
    VALUES (pID_can_bo, pID_quyet_dinh_nghi_huu, pNam_nghi_huu, pDot_nghi_huu, pNgay_nghi_huu, pID_phong_ban_nghi_huu,
        pID_chuc_vu_truoc_khi_huu, pLy_do_nghi_huu, pSo_nam_dong_BHXH, pThang_nghi_huu, pCreateUserName, NOW());
END$$
CREATE PROCEDURE sp_hrNghiHuu_Update(pID_can_bo INT, pID_quyet_dinh_nghi_huu INT, pNam_nghi_huu VARCHAR(10), pDot_nghi_huu INT, pNgay_nghi_huu DATETIME,
    pID_phong_ban_nghi_huu INT, pID_chuc_vu_truoc_khi_huu INT, pLy_do_nghi_huu VARCHAR(500), pSo_nam_dong_BHXH VARCHAR(50), pThang_nghi_huu INT,
    pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrNghiHuu SET ID_quyet_dinh_nghi_huu = pID_quyet_dinh_nghi_huu, Nam_nghi_huu = pNam_nghi_huu, Dot_nghi_huu = pDot_nghi_huu,
        Ngay_nghi_huu = pNgay_nghi_huu, ID_phong_ban_nghi_huu = pID_phong_ban_nghi_huu, ID_chuc_vu_truoc_khi_huu = pID_chuc_vu_truoc_khi_huu,
        Ly_do_nghi_huu = pLy_do_nghi_huu, So_nam_dong_BHXH = pSo_nam_dong_BHXH, Thang_nghi_huu = pThang_nghi_huu,
        ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrNghiHuu_Delete(pID_can_bo INT)
BEGIN
    DELETE FROM hrNghiHuu WHERE ID_can_bo = pID_can_bo;
END$$
CREATE PROCEDURE sp_hrNghiHuu_CheckExist(pID_can_bo INT)
BEGIN
    SELECT * FROM hrNghiHuu WHERE ID_can_bo = pID_can_bo;
END$$
-- the staff member's record takes the retired working status
CREATE PROCEDURE sp_hrNghiHuu_HoSoChinh_TrangThaiLamViec_Update(pID_can_bo INT)
BEGIN
    UPDATE hrHoSoChinh SET ID_trang_thai_lam_viec =
        (SELECT MIN(t.ID_trang_thai_lam_viec) FROM hrTrangThaiLamViec t WHERE t.Ve_huu = 1), ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND EXISTS (SELECT 1 FROM hrTrangThaiLamViec t WHERE t.Ve_huu = 1);
END$$
CREATE PROCEDURE sp_hrXetNghiHuu_Load(pID_xet_nghi_huu INT)
BEGIN
    SELECT * FROM hrXetNghiHuu
    WHERE ID_xet_nghi_huu = pID_xet_nghi_huu;
END$$
-- staff still working, neither retired nor reviewed yet, the oldest first, with their age and current post
CREATE PROCEDURE sp_hrLietKe_DanhSachCanBoXetNghiHuu_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.Ngay_sinh, h.ID_gioi_tinh, TIMESTAMPDIFF(YEAR, h.Ngay_sinh, NOW()) AS Tuoi,
           h.ID_trang_thai_lam_viec, t.Trang_thai_lam_viec,
           (SELECT b.ID_chuc_vu FROM hrBoNhiemChucVu b WHERE b.ID_can_bo = h.ID_can_bo AND b.Trang_thai_hieu_luc = 1
            ORDER BY b.Tu_ngay_bo_nhiem DESC LIMIT 1) AS ID_chuc_vu
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrangThaiLamViec t ON t.ID_trang_thai_lam_viec = h.ID_trang_thai_lam_viec
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND IFNULL(t.Ve_huu, 0) = 0 AND IFNULL(t.Thoi_viec, 0) = 0
      AND NOT EXISTS (SELECT 1 FROM hrNghiHuu n WHERE n.ID_can_bo = h.ID_can_bo)
      AND NOT EXISTS (SELECT 1 FROM hrXetNghiHuu x WHERE x.ID_can_bo = h.ID_can_bo)
    ORDER BY h.Ngay_sinh, h.Ho_ten;
END$$
-- total social-insurance contribution time per staff member (months, then years and months); an open period runs to today
CREATE PROCEDURE sp_hrTongThoiGianDongBaoHiem_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.So_so_BHXH,
           MIN(b.Tu_ngay_bao_hiem) AS Tu_ngay_bao_hiem, MAX(IFNULL(b.Den_ngay_bao_hiem, NOW())) AS Den_ngay_bao_hiem,
           SUM(TIMESTAMPDIFF(MONTH, b.Tu_ngay_bao_hiem, IFNULL(b.Den_ngay_bao_hiem, NOW()))) AS Tong_so_thang,
           SUM(TIMESTAMPDIFF(MONTH, b.Tu_ngay_bao_hiem, IFNULL(b.Den_ngay_bao_hiem, NOW()))) DIV 12 AS So_nam,
           SUM(TIMESTAMPDIFF(MONTH, b.Tu_ngay_bao_hiem, IFNULL(b.Den_ngay_bao_hiem, NOW()))) MOD 12 AS So_thang
    FROM hrBaoHiemQuanTrinh b
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0) AND b.Tu_ngay_bao_hiem IS NOT NULL
    GROUP BY h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.So_so_BHXH
    ORDER BY h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrNghiHuuDaXet_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT x.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, cv.Ten_chuc_vu
    FROM hrXetNghiHuu x
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = x.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = x.ID_chuc_vu_truoc_khi_xet_nghi_huu
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY x.Nam_xet_nghi_huu DESC, x.Thang_xet_nghi_huu DESC, x.Dot_xet_nghi_huu DESC, h.Ho_ten;
END$$
CREATE PROCEDURE sp_hrXetNghiHuu_Insert(pID_can_bo INT, pNam_xet_nghi_huu INT, pThang_xet_nghi_huu INT, pDot_xet_nghi_huu INT, pLy_do_xet_nghi_huu VARCHAR(500),
    pTuoi_xet_nghi_huu INT, pNgay_du_kien_nghi_huu DATETIME, pID_phong_ban_xet_nghi_huu INT, pNgay_xet_nghi_huu DATETIME, pID_chuc_vu_truoc_khi_xet_nghi_huu INT,
    pSo_nam_dong_BHXH VARCHAR(50), pCreateUserName VARCHAR(100))
BEGIN
    INSERT INTO hrXetNghiHuu (ID_can_bo, Nam_xet_nghi_huu, Thang_xet_nghi_huu, Dot_xet_nghi_huu, Ly_do_xet_nghi_huu, Tuoi_xet_nghi_huu,
        Ngay_du_kien_nghi_huu, ID_phong_ban_xet_nghi_huu, Ngay_xet_nghi_huu, ID_chuc_vu_truoc_khi_xet_nghi_huu, So_nam_dong_BHXH, CreateUserName,
        CreateDate)
    VALUES (pID_can_bo, pNam_xet_nghi_huu, pThang_xet_nghi_huu, pDot_xet_nghi_huu, pLy_do_xet_nghi_huu, pTuoi_xet_nghi_huu,
        pNgay_du_kien_nghi_huu, pID_phong_ban_xet_nghi_huu, pNgay_xet_nghi_huu, pID_chuc_vu_truoc_khi_xet_nghi_huu, pSo_nam_dong_BHXH, pCreateUserName,
        NOW());
END$$
-- the review of this staff member in this year, month and round
CREATE PROCEDURE sp_hrXetNghiHuu_Update(pID_can_bo INT, pNam_xet_nghi_huu INT, pThang_xet_nghi_huu INT, pDot_xet_nghi_huu INT, pLy_do_xet_nghi_huu VARCHAR(500),
    pTuoi_xet_nghi_huu INT, pNgay_du_kien_nghi_huu DATETIME, pID_phong_ban_xet_nghi_huu INT, pNgay_xet_nghi_huu DATETIME, pID_chuc_vu_truoc_khi_xet_nghi_huu INT,
    pSo_nam_dong_BHXH VARCHAR(50), pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrXetNghiHuu SET Ly_do_xet_nghi_huu = pLy_do_xet_nghi_huu, Tuoi_xet_nghi_huu = pTuoi_xet_nghi_huu, Ngay_du_kien_nghi_huu = pNgay_du_kien_nghi_huu,
        ID_phong_ban_xet_nghi_huu = pID_phong_ban_xet_nghi_huu, Ngay_xet_nghi_huu = pNgay_xet_nghi_huu, ID_chuc_vu_truoc_khi_xet_nghi_huu = pID_chuc_vu_truoc_khi_xet_nghi_huu,
        So_nam_dong_BHXH = pSo_nam_dong_BHXH, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE ID_can_bo = pID_can_bo AND Nam_xet_nghi_huu = pNam_xet_nghi_huu AND Thang_xet_nghi_huu = pThang_xet_nghi_huu AND Dot_xet_nghi_huu = pDot_xet_nghi_huu;
END$$
CREATE PROCEDURE sp_hrXetNghiHuu_Delete(pID_xet_nghi_huu INT)
BEGIN
    DELETE FROM hrXetNghiHuu WHERE ID_xet_nghi_huu = pID_xet_nghi_huu;
END$$
CREATE PROCEDURE sp_hrXetNghiHuu_CheckExist(pID_can_bo INT, pNam_xet_nghi_huu INT, pThang_xet_nghi_huu INT, pDot_xet_nghi_huu INT)
BEGIN
    SELECT * FROM hrXetNghiHuu WHERE ID_can_bo = pID_can_bo AND Nam_xet_nghi_huu = pNam_xet_nghi_huu AND Thang_xet_nghi_huu = pThang_xet_nghi_huu AND Dot_xet_nghi_huu = pDot_xet_nghi_huu;
END$$
-- appointments of the staff of the departments
CREATE PROCEDURE sp_hrQuanLyBoNhiemChucVu_Load(pdsID_phong_ban VARCHAR(8000))
BEGIN
    SELECT b.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, cv.Ma_chuc_vu, cv.Ten_chuc_vu, ht.Hinh_thuc_bo_nhiem, pbc.Ten_phong_ban AS Ten_phong_ban_chuc_vu
    FROM hrBoNhiemChucVu b
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = b.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrChucVu cv ON cv.ID_chuc_vu = b.ID_chuc_vu
    LEFT JOIN hrHinhThucBoNhiem ht ON ht.ID_hinh_thuc_bo_nhiem = b.ID_hinh_thuc_bo_nhiem
    LEFT JOIN hrPhongBan pbc ON pbc.ID_phong_ban = b.ID_phong_ban_chuc_vu
    WHERE (pdsID_phong_ban IS NULL OR pdsID_phong_ban = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pdsID_phong_ban, ' ', '')) > 0)
    ORDER BY h.Ho_ten, b.Tu_ngay_bo_nhiem DESC;
END$$
-- sets whether the appointments are in force; the IDs come as a comma-separated string
CREATE PROCEDURE sp_hrBoNhiemChucVu_TrangThaiHieuLuc_Update(pID_bo_nhiem_chuc_vu VARCHAR(8000), pTrang_thai_hieu_luc BOOLEAN, pModifyUserName VARCHAR(100))
BEGIN
    UPDATE hrBoNhiemChucVu SET Trang_thai_hieu_luc = pTrang_thai_hieu_luc, ModifyUserName = pModifyUserName, ModifyDate = NOW()
    WHERE FIND_IN_SET(ID_bo_nhiem_chuc_vu, REPLACE(pID_bo_nhiem_chuc_vu, ' ', '')) > 0;
END$$
-- every professional training course of the staff of the departments
CREATE PROCEDURE sp_hrBoiDuongNghiepVuQuaTrinh_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, lb.Loai_boi_duong, vb.Ten_loai_van_bang AS Loai_van_bang
    FROM hrDaoTaoBoiDuong d
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiBoiDuong lb ON lb.ID_loai_boi_duong = d.ID_loai_boi_duong
    LEFT JOIN hrLoaiVanBang vb ON vb.ID_loai_van_bang = d.ID_loai_van_bang_boi_duong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, d.Tu_thang_nam_boi_duong;
END$$
-- each staff member's highest training course: the highest diploma rank (Thu_tu_loai_van_bang), then the latest
CREATE PROCEDURE sp_hrBoiDuongNghiepVuCaoNhat_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, lb.Loai_boi_duong, vb.Ten_loai_van_bang AS Loai_van_bang
    FROM hrDaoTaoBoiDuong d
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrLoaiBoiDuong lb ON lb.ID_loai_boi_duong = d.ID_loai_boi_duong
    LEFT JOIN hrLoaiVanBang vb ON vb.ID_loai_van_bang = d.ID_loai_van_bang_boi_duong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND d.ID_boi_duong = (SELECT d2.ID_boi_duong FROM hrDaoTaoBoiDuong d2
                            LEFT JOIN hrLoaiVanBang v2 ON v2.ID_loai_van_bang = d2.ID_loai_van_bang_boi_duong
                            WHERE d2.ID_can_bo = d.ID_can_bo
                            ORDER BY IFNULL(v2.Thu_tu_loai_van_bang, 0) DESC, d2.Den_thang_nam_boi_duong DESC, d2.ID_boi_duong DESC LIMIT 1)
    ORDER BY h.Ho_ten;
END$$
-- every degree course of the staff of the departments
CREATE PROCEDURE sp_hrTrinhDoDaoTaoChuyenMonQuaTrinh_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, td.Trinh_do_dao_tao, qg.Ten_quoc_gia
    FROM hrDaoTaoChuyenMon d
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrinhDoDaoTao td ON td.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
    LEFT JOIN hrQuocGia qg ON qg.ID_quoc_gia = d.ID_quoc_gia_dao_tao
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, d.Tu_thang_nam_dao_tao;
END$$
-- each staff member's highest degree: the highest level rank (Thu_tu_trinh_do_dao_tao), then the latest
CREATE PROCEDURE sp_hrTrinhDoDaoTaoChuyenMonCaoNhat_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT d.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, td.Trinh_do_dao_tao, qg.Ten_quoc_gia
    FROM hrDaoTaoChuyenMon d
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = d.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTrinhDoDaoTao td ON td.ID_trinh_do_dao_tao = d.ID_trinh_do_dao_tao
    LEFT JOIN hrQuocGia qg ON qg.ID_quoc_gia = d.ID_quoc_gia_dao_tao
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
      AND d.ID_dao_tao_chuyen_mon = (SELECT d2.ID_dao_tao_chuyen_mon FROM hrDaoTaoChuyenMon d2
                            LEFT JOIN hrTrinhDoDaoTao t2 ON t2.ID_trinh_do_dao_tao = d2.ID_trinh_do_dao_tao
                            WHERE d2.ID_can_bo = d.ID_can_bo
                            ORDER BY IFNULL(t2.Thu_tu_trinh_do_dao_tao, 0) DESC, d2.Den_thang_nam_dao_tao DESC, d2.ID_dao_tao_chuyen_mon DESC LIMIT 1)
    ORDER BY h.Ho_ten;
END$$
-- staff of the departments with Dang_vien set in their political record
CREATE PROCEDURE sp_hrQuanLyDangVien_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.Ngay_sinh, ct.So_the_dang_vien, ct.Ngay_vao_dang, ct.Ngay_vao_dang_chinh_thuc, ct.Noi_ket_nap_dang
    FROM hrHoSoChinhTri ct
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = ct.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0) AND ct.Dang_vien = 1
    ORDER BY h.Ho_ten;
END$$
-- staff of the departments with Doan_vien set in their political record
CREATE PROCEDURE sp_hrQuanLyDoanVien_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, h.Ngay_sinh, ct.Ngay_vao_doan, ct.Noi_vao_doan
    FROM hrHoSoChinhTri ct
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = ct.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0) AND ct.Doan_vien = 1
    ORDER BY h.Ho_ten;
END$$
-- trips abroad of the staff of the departments
CREATE PROCEDURE sp_hrQuaTrinhCongTacNuocNgoai_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT c.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, qg.Ten_quoc_gia
    FROM hrCongTacNuocNgoai c
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = c.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrQuocGia qg ON qg.ID_quoc_gia = c.ID_quoc_gia_cong_tac_NN
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, c.Tu_ngay_cong_tac_NN;
END$$
CREATE PROCEDURE sp_hrQuanLyQuaTrinhKhenThuong_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT k.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, ht.Hinh_thuc_khen_thuong
    FROM hrKhenThuong k
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = k.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrHinhThucKhenThuong ht ON ht.ID_hinh_thuc_khen_thuong = k.ID_hinh_thuc_khen_thuong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, k.Ngay_khen_thuong;
END$$
CREATE PROCEDURE sp_hrQuanLyQuaTrinhKyLuat_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT k.*, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, ht.Hinh_thuc_ky_luat
    FROM hrKyLuat k
    INNER JOIN hrHoSoChinh h ON h.ID_can_bo = k.ID_can_bo
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrHinhThucKyLuat ht ON ht.ID_hinh_thuc_ky_luat = k.ID_hinh_thuc_ky_luat
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten, k.Ngay_ky_luat;
END$$
-- each staff member of the departments with his hiring and his current (in force, else latest) contract
CREATE PROCEDURE sp_hrQuanLyTuyenDungHopDong_Load_List(pID_phong_ban_list VARCHAR(8000))
BEGIN
    SELECT h.ID_can_bo, h.Ma_can_bo, h.Ho_ten, h.ID_phong_ban, pb.Ten_phong_ban, t.ID_tuyen_dung, t.Ngay_tuyen_dung, t.Ngay_vao_nganh, t.Ngay_bat_dau_lam_viec,
           t.Don_vi_tuyen_dung, t.Cong_viec_duoc_giao, ht.Hinh_thuc_tuyen_dung,
           b.ID_bien_che_hop_dong, b.ID_loai_hop_dong, lh.Loai_hop_dong, lh.Dai_han, b.Ngay_bat_dau_hop_dong, b.Ngay_ket_thuc_hop_dong,
           b.So_quyet_dinh_hop_dong, b.Hieu_luc_hop_dong
    FROM hrHoSoChinh h
    LEFT JOIN hrPhongBan pb ON pb.ID_phong_ban = h.ID_phong_ban
    LEFT JOIN hrTuyenDung t ON t.ID_tuyen_dung = (SELECT MAX(t2.ID_tuyen_dung) FROM hrTuyenDung t2 WHERE t2.ID_can_bo = h.ID_can_bo)
    LEFT JOIN hrHinhThucTuyenDung ht ON ht.ID_hinh_thuc_tuyen_dung = t.ID_hinh_thuc_tuyen_dung
    LEFT JOIN hrBienCheHopDong b ON b.ID_bien_che_hop_dong =
        (SELECT b2.ID_bien_che_hop_dong FROM hrBienCheHopDong b2 WHERE b2.ID_can_bo = h.ID_can_bo
         ORDER BY b2.Hieu_luc_hop_dong DESC, b2.Ngay_bat_dau_hop_dong DESC, b2.ID_bien_che_hop_dong DESC LIMIT 1)
    LEFT JOIN hrLoaiHopDong lh ON lh.ID_loai_hop_dong = b.ID_loai_hop_dong
    WHERE (pID_phong_ban_list IS NULL OR pID_phong_ban_list = '' OR FIND_IN_SET(h.ID_phong_ban, REPLACE(pID_phong_ban_list, ' ', '')) > 0)
    ORDER BY h.Ho_ten;
END$$
DELIMITER ;
