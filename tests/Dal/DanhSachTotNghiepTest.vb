Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class DanhSachTotNghiepTest
    <Fact>
    Public Sub GraduationResults_AreListedRankedNumberedSignedUpForAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachTotNghiep_DAL()
        ' sv holds both student IDs joined by a comma, for the cleanup IN lists. ID_dt is the
        ' second class ID plus 900000000, used as the second-major programme ID.
        Dim sv As String = d.ID_sv(0) & "," & d.ID_sv(1), ID_dt As Integer = d.ID_lop(1) + 900000000
        Try
            ' The classification ID is copied from the svXepHangTotNghiep row with no ID_he and
            ' code XS. If that row is missing, nothing is inserted and the assertions fail.
            UDB.Execute("INSERT INTO svDanhSachTotNghiep (ID_sv, Nganh, Lan_thu, Nam_hoc, Trang_thai, TBCHT_Tot_nghiep, TBCHT_Tot_nghiep10, TBCHT_Mon_TN, ID_xep_loai) " &
                "SELECT " & d.ID_sv(0) & ", 1, 1, '2023-2024', 1, 3.7, 9.2, 8, ID_xep_hang FROM svXepHangTotNghiep WHERE ID_he IS NULL AND Ma_xep_hang = 'XS'")
            ' The second student gets a Nganh 1 row with Trang_thai 0 and a reason, and a Nganh 2
            ' row with Trang_thai 1.
            UDB.Execute("INSERT INTO svDanhSachTotNghiep (ID_sv, Nganh, Lan_thu, Nam_hoc, Trang_thai, Ly_do) VALUES (" & d.ID_sv(1) & ", 1, 1, '2023-2024', 0, 'Nợ học phần'), (" & d.ID_sv(1) & ", 2, 1, '2023-2024', 1, NULL)")
            ' This link to ID_dt lets the second-major queries reach the second student through
            ' lop.dsID_dt.
            UDB.Execute("INSERT INTO svDanhSachNganh2 (ID_sv, ID_dt) VALUES (" & d.ID_sv(1) & ", " & ID_dt & ")")
            Dim lop As New GarviLin.MarkCore.Entity.Lop()
            lop.dsID_lop = d.dsID_lop : lop.dsID_dt = CStr(ID_dt)
            ' With Trang_thai 1 in Nganh 1 only the first student qualifies, which Single
            ' enforces.
            Assert.Equal(d.ID_sv(0), CInt(dal.DanhSachTotNghiep(1, "2023-2024", lop, 1).Rows.Cast(Of DataRow)().Single()("ID_sv")))
            ' The second student's Nganh 1 row has Trang_thai 0, so it shows up as not graduated,
            ' with its reason.
            Assert.Equal("Nợ học phần", dal.DanhSachSinhVienChuaTotNghiep("2023-2024", lop, 1).Rows(0)("Ly_do"))
            Assert.Equal(1, dal.DanhSachTotNghiepNganh2(1, "2023-2024", lop, 2).Rows.Count)
            Assert.Equal(0, dal.DanhSachSinhVienChuaTotNghiepNganh2("2023-2024", lop, 2).Rows.Count)
            Assert.Equal("Xuất sắc", dal.Load_DanhSachTotNghiep_KhenThuong(d.ID_he, d.ID_khoa, 2020).Rows(0)("Xep_hang"))
            ' The count comes back as a Long and is read from the first class's row.
            Assert.Equal(1L, CLng(dal.Load_DanhSachTotNghiep_TongHop("2023-2024", 5).Select("ID_lop = " & d.ID_lop(0))(0)("So_xuat_sac")))
            Assert.Equal(1, dal.Update_ThongTin_CapPhatVanBang_SoHieuBang(d.ID_sv(0), "B-" & d.Code, "QĐ 12", "30/06/2024", 1, "VS 1"))
            Assert.Equal(1, dal.Update_ThongTin_CapPhatVanBang_SoVaoSo(d.ID_sv(0), "VS 2", "15/07/2024", 1))
            Assert.Equal(1, dal.Update_ThongTin_CapPhatVanBang_SoVaoSo_BanSao(d.ID_sv(0), "BS-1", "VSBS-1", 1))
            ' The flags and dates passed here leave Bang_diem_TN set and Bang_TN_ngay_tra null, as
            ' checked below.
            Assert.Equal(1, dal.UpdateTraGiayTo_DanhSachTotNghiep(d.ID_sv(0), True, False, False, New Date(2024, 7, 20), Date.Today, Date.Today))
            Dim tn As DataRow = dal.Load_ThongTin_TotNghiep(d.ID_sv(0)).Rows(0)
            ' All three numbers written above are read back in one row.
            Assert.Equal("B-" & d.Code, tn("So_hieu_bang")) : Assert.Equal("VS 2", tn("So_vao_so")) : Assert.Equal("BS-1", tn("So_hieu_bang_ban_sao"))
            Assert.True(CBool(tn("Bang_diem_TN"))) : Assert.True(IsDBNull(tn("Bang_TN_ngay_tra")))
            Assert.Equal("Xuất sắc", dal.Load_ThongTin_TotNghiep_ThangDiem10(d.ID_sv(0)).Rows(0)("Xep_hang"))
            Dim locked As New GarviLin.MarkCore.Entity.DanhSachTotNghiep()
            locked.Locked = True
            Assert.Equal(1, dal.Update_DanhSachTotNghiep_Locked(locked, d.ID_sv(0), 1))
            Assert.Equal(1, dal.Update_DanhSachTotNghiepRaTruong(d.ID_sv(0)))
            Assert.Equal(1, dal.Update_ThongTin_CapPhatVanBang_Quoc_tich(d.ID_sv(0), 1))
            ' An enrolment day above 12 is stored as that day.
            Assert.Equal(1, dal.Update_ThongTin_CapPhatVanBang_Ngay_nhap_hoc(d.ID_sv(0), New Date(2021, 3, 25)))
            ' The stored enrolment date reads back as the same day and month.
            Assert.Equal(New Date(2021, 3, 25), CDate(dal.Load_ThongTin_TotNghiep(d.ID_sv(0)).Rows(0)("Ngay_nhap_hoc")))
            ' Both of the second student's rows for the year are updated, so two rows are
            ' affected. After this both students are in the Nganh 1 list.
            Assert.Equal(2, dal.Update_DanhSachTotNghiep_TrangThai(d.ID_sv(1), 1, "", "2023-2024", 1))
            Assert.Equal(2, dal.DanhSachTotNghiep(1, "2023-2024", lop, 1).Rows.Count)
            Assert.False(dal.CheckExist_DanhSachTotNghiepDangKy(d.ID_sv(0), 1, "2023-2024"))
            Assert.Equal(1, dal.Insert_DanhSachTotNghiepDangKy(d.ID_sv(0), 1, "2023-2024"))
            Assert.True(dal.CheckExist_DanhSachTotNghiepDangKy(d.ID_sv(0), 1, "2023-2024"))
            ' A second registration for the same student, Nganh and year is expected to throw.
            Assert.ThrowsAny(Of Exception)(Sub() dal.Insert_DanhSachTotNghiepDangKy(d.ID_sv(0), 1, "2023-2024"))
            Assert.Equal(1, dal.DanhSachSinhVienDangKyXetTotNghiep(lop, "2023-2024").Rows.Count)
            Assert.Equal(1, dal.Delete_DanhSachTotNghiepDangKy(d.ID_sv(0), 1, "2023-2024"))
            ' The first student is not on the not-graduated list, so nothing is deleted.
            Assert.Equal(0, dal.Delete_DanhSachChuaTotNghiep(d.ID_sv(0), 1))
            Assert.Equal(1, dal.Delete_DanhSachTotNghiep(d.ID_sv(0), 1))
        Finally
            ' The cleanup removes graduation, registration and second-major rows for both students
            ' before the shared data goes.
            UDB.Execute("DELETE FROM svDanhSachTotNghiep WHERE ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svDanhSachTotNghiepDangKy WHERE ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svDanhSachNganh2 WHERE ID_sv IN (" & sv & ")")
            d.Remove()
        End Try
    End Sub
End Class
