-- MariaDB stand-in for the product's SQL Server database (not part of the product): seed rows.
-- Reference rows the teacher screens need to open (002 UniCore): genders, ranks, degrees, titles,
-- positions, two faculties with a department each, a few subjects and the user admin (no faculty or
-- department, so every faculty and department is open to it).
INSERT INTO svGioiTinh (ID_gioi_tinh, Gioi_tinh) VALUES (0, 'Nam'), (1, 'Nữ');
INSERT INTO tkbHocHam (Hoc_ham) VALUES ('Giáo sư'), ('Phó giáo sư');
INSERT INTO tkbHocVi (Hoc_vi) VALUES ('Tiến sĩ'), ('Thạc sĩ'), ('Cử nhân');
INSERT INTO tkbChucDanh (Chuc_danh) VALUES ('Giảng viên'), ('Giảng viên chính'), ('Trợ giảng');
INSERT INTO tkbChucVu (Chuc_vu) VALUES ('Trưởng khoa'), ('Trưởng bộ môn'), ('Giáo vụ');
INSERT INTO svKhoa (Ma_khoa, Ten_khoa) VALUES ('CNTT', 'Công nghệ thông tin'), ('KT', 'Kinh tế');
INSERT INTO tkbBoMon (Ma_bo_mon, Bo_mon, ID_khoa)
    SELECT 'KHMT', 'Khoa học máy tính', ID_khoa FROM svKhoa WHERE Ma_khoa = 'CNTT'
    UNION ALL SELECT 'KTH', 'Kinh tế học', ID_khoa FROM svKhoa WHERE Ma_khoa = 'KT';
INSERT INTO svMonHoc (Ky_hieu, Ten_mon, ID_bm)
    SELECT 'IT101', 'Nhập môn lập trình', ID_bm FROM tkbBoMon WHERE Ma_bo_mon = 'KHMT'
    UNION ALL SELECT 'IT202', 'Cơ sở dữ liệu', ID_bm FROM tkbBoMon WHERE Ma_bo_mon = 'KHMT'
    UNION ALL SELECT 'EC101', 'Kinh tế vi mô', ID_bm FROM tkbBoMon WHERE Ma_bo_mon = 'KTH'
    UNION ALL SELECT 'EC102', 'Kinh tế vĩ mô', ID_bm FROM tkbBoMon WHERE Ma_bo_mon = 'KTH';
INSERT INTO htUsers (UserName, Full_name, ID_khoa, ID_Bomon) VALUES ('admin', 'Quản trị', 0, 0);
