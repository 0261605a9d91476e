-- MariaDB stand-in for the product's SQL Server database (not part of the product): reference data the
-- mark rules need to exist: the parameters of two training rule sets (svThamSoQuyChe: 43 = credit
-- system, 25 = year-based system), the standard ranking bands and the mark symbols. Loading it twice
-- adds nothing twice.

-- Rule set 43 (credit system): components weighted in percent of the course grade, the exam takes the
-- rest; a course is passed at 4.0; one retake; marks rounded to one decimal; over 20% absence bars
-- the student from the exam.
DELETE FROM svThamSoQuyChe WHERE Quy_che IN (43, 25);
INSERT INTO svThamSoQuyChe (Quy_che, Ma_tham_so, Ten_tham_so, Gia_tri) VALUES
(43, 'Diem_hoc_phan_dat', 'Điểm học phần đạt', '4'),
(43, 'Diem_hoc_phan_dat_chung_chi', 'Điểm học phần đạt (môn chứng chỉ)', '5'),
(43, 'Diem_hoc_phan_dat_chuyen_nganh', 'Điểm học phần đạt (môn chuyên ngành)', '4'),
(43, 'Diem_thi_dat', 'Điểm thi đạt', '0'),
(43, 'So_lan_thi_lai', 'Số lần thi lại', '1'),
(43, 'Phan_tram_so_tiet_nghi', 'Phần trăm số tiết nghỉ tối đa', '20'),
(43, 'Thieu_bai_thuc_hanh', 'Thiếu bài thực hành không được thi', '1'),
(43, 'Tinh_theo_ty_le_thanh_phan', 'Tính theo tỷ lệ thành phần', '1'),
(43, 'Tinh_diem_chuyen_can', 'Tính điểm chuyên cần', '1'),
(43, 'ThanhPhan_lam_tron', 'Làm tròn điểm thành phần', '1'),
(43, 'Thi_lam_tron', 'Làm tròn điểm thi', '1'),
(43, 'TBCBP_lam_tron', 'Làm tròn TBCBP', '1'),
(43, 'TBCHP_lam_tron', 'Làm tròn TBCHP', '1'),
(43, 'TBCHT_lam_tron', 'Làm tròn TBCHT', '2'),
(43, 'TBCBP_he_so', 'Hệ số TBCBP', '0.3'),
(43, 'Thi_he_so', 'Hệ số điểm thi', '0.7'),
(43, 'Diem_hp_tot_nghiep_dat', 'Điểm học phần tốt nghiệp đạt', '5'),
(43, 'TBCHT_xet_tot_nghiep', 'TBCHT xét tốt nghiệp', '2'),
(25, 'Diem_hoc_phan_dat', 'Điểm học phần đạt', '5'),
(25, 'Diem_hoc_phan_dat_chung_chi', 'Điểm học phần đạt (môn chứng chỉ)', '5'),
(25, 'Diem_hoc_phan_dat_chuyen_nganh', 'Điểm học phần đạt (môn chuyên ngành)', '5'),
(25, 'Diem_thi_dat', 'Điểm thi đạt', '0'),
(25, 'So_lan_thi_lai', 'Số lần thi lại', '1'),
(25, 'Phan_tram_so_tiet_nghi', 'Phần trăm số tiết nghỉ tối đa', '20'),
(25, 'Thieu_bai_thuc_hanh', 'Thiếu bài thực hành không được thi', '1'),
(25, 'Diem_kiem_tra_dat', 'Điểm kiểm tra đạt', '5'),
(25, 'Tinh_theo_ty_le_thanh_phan', 'Tính theo tỷ lệ thành phần', '1'),
(25, 'Tinh_diem_chuyen_can', 'Tính điểm chuyên cần', '1'),
(25, 'ThanhPhan_lam_tron', 'Làm tròn điểm thành phần', '0'),
(25, 'Thi_lam_tron', 'Làm tròn điểm thi', '0'),
(25, 'TBCBP_lam_tron', 'Làm tròn TBCBP', '1'),
(25, 'TBCHP_lam_tron', 'Làm tròn TBCHP', '0'),
(25, 'TBCHT_lam_tron', 'Làm tròn TBCHT', '2'),
(25, 'TBCBP_he_so', 'Hệ số TBCBP', '0.3'),
(25, 'Thi_he_so', 'Hệ số điểm thi', '0.7'),
(25, 'Diem_hp_tot_nghiep_dat', 'Điểm học phần tốt nghiệp đạt', '5'),
(25, 'TBCHT_xet_tot_nghiep', 'TBCHT xét tốt nghiệp', '5');

-- Academic ranking on the 4-point and 10-point scales, graduation ranking, year of study by credits
DELETE FROM svXepLoaiHocTap WHERE ID_he IS NULL;
INSERT INTO svXepLoaiHocTap (ID_he, Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem) VALUES
(NULL, 'XS', 'Xuất sắc', 'Excellent', 3.6, 4), (NULL, 'G', 'Giỏi', 'Very good', 3.2, 3.59),
(NULL, 'K', 'Khá', 'Good', 2.5, 3.19), (NULL, 'TB', 'Trung bình', 'Average', 2, 2.49),
(NULL, 'Y', 'Yếu', 'Weak', 1, 1.99), (NULL, 'KE', 'Kém', 'Poor', 0, 0.99);
DELETE FROM svXepLoaiHocTapThangdiem10 WHERE ID_he IS NULL;
INSERT INTO svXepLoaiHocTapThangdiem10 (ID_he, Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem) VALUES
(NULL, 'XS', 'Xuất sắc', 'Excellent', 9, 10), (NULL, 'G', 'Giỏi', 'Very good', 8, 8.99),
(NULL, 'K', 'Khá', 'Good', 7, 7.99), (NULL, 'TBK', 'Trung bình khá', 'Fairly good', 6, 6.99),
(NULL, 'TB', 'Trung bình', 'Average', 5, 5.99), (NULL, 'Y', 'Yếu', 'Weak', 4, 4.99), (NULL, 'KE', 'Kém', 'Poor', 0, 3.99);
DELETE FROM svXepHangTotNghiep WHERE ID_he IS NULL;
INSERT INTO svXepHangTotNghiep (ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10) VALUES
(NULL, 'XS', 'Xuất sắc', 'Excellent', 3.6, 4, 9, 10), (NULL, 'G', 'Giỏi', 'Very good', 3.2, 3.59, 8, 8.99),
(NULL, 'K', 'Khá', 'Good', 2.5, 3.19, 7, 7.99), (NULL, 'TB', 'Trung bình', 'Average', 2, 2.49, 5, 6.99);
DELETE FROM svXepHangTotNghiepThangDiem10 WHERE ID_he IS NULL;
INSERT INTO svXepHangTotNghiepThangDiem10 (ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem) VALUES
(NULL, 'XS', 'Xuất sắc', 'Excellent', 9, 10), (NULL, 'G', 'Giỏi', 'Very good', 8, 8.99),
(NULL, 'K', 'Khá', 'Good', 7, 7.99), (NULL, 'TBK', 'Trung bình khá', 'Fairly good', 6, 6.99),
(NULL, 'TB', 'Trung bình', 'Average', 5, 5.99);
DELETE FROM svXepHangHocLuc;
INSERT INTO svXepHangHocLuc (Xep_hang, Xep_hang_en, Tu_diem, Den_diem) VALUES
('Xuất sắc', 'Excellent', 3.6, 4), ('Giỏi', 'Very good', 3.2, 3.59), ('Khá', 'Good', 2.5, 3.19),
('Trung bình', 'Average', 2, 2.49), ('Yếu', 'Weak', 1, 1.99), ('Kém', 'Poor', 0, 0.99);
DELETE FROM svXepHangNamDaoTao;
INSERT INTO svXepHangNamDaoTao (Nam_thu, Tu_tin_chi, Den_tin_chi) VALUES
(1, 0, 29), (2, 30, 59), (3, 60, 89), (4, 90, 119), (5, 120, 999);
DELETE FROM svXepLoaiChungChi;
INSERT INTO svXepLoaiChungChi (Xep_hang, Xep_hang_en, Tu_diem, Den_diem) VALUES
('Giỏi', 'Very good', 8, 10), ('Khá', 'Good', 6.5, 7.99), ('Trung bình', 'Average', 5, 6.49);

-- Symbols a mark sheet may hold instead of a mark
DELETE FROM svDiemKyHieu WHERE Ky_hieu IN ('K', 'V', 'P', 'NC', 'R');
INSERT INTO svDiemKyHieu (Ky_hieu, Ten_ky_hieu) VALUES
('K', 'Không đủ điều kiện dự thi'), ('V', 'Vắng thi'), ('P', 'Hoãn thi có phép'), ('NC', 'Thi nâng cao'), ('R', 'Điểm thi làm điểm học phần');

-- The conduct bands (the whole-score scale of 100), added once when none exist
INSERT INTO svXepLoaiRenLuyen (Xep_loai, Xep_loai_en, Tu_diem, Den_diem)
SELECT b.* FROM (SELECT 'Xuất sắc' AS Xep_loai, 'Excellent' AS Xep_loai_en, 90 AS Tu_diem, 100 AS Den_diem
                 UNION ALL SELECT 'Tốt', 'Very good', 80, 89.99 UNION ALL SELECT 'Khá', 'Good', 65, 79.99
                 UNION ALL SELECT 'Trung bình', 'Average', 50, 64.99 UNION ALL SELECT 'Yếu', 'Weak', 35, 49.99
                 UNION ALL SELECT 'Kém', 'Poor', 0, 34.99) b
WHERE NOT EXISTS (SELECT 1 FROM svXepLoaiRenLuyen);
