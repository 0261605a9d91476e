Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Walks QuanLyDeTaiTotNghiepCaoHoc_DAL through thesis topics and defence committees for two
''' students from SvTestData. It sets a topic, creates a committee, assigns one thesis to it, lists
''' the assigned and unassigned theses, edits members, then unassigns the thesis. The Finally block
''' deletes the committee, the thesis rows and the test data even when an assertion fails, and the
''' last assertion checks that the committee is gone.
''' </summary>
Public Class QuanLyDeTaiTotNghiepCaoHocTest
    <Fact>
    Public Sub ThesisTopics_GetACommittee_WhoseMembersChange_AndWhichIsRemovedWhenUnused()
        Dim d As New SvTestData()
        Dim dal As New QuanLyDeTaiTotNghiepCaoHoc_DAL()
        ' Declared outside the Try so the Finally block can delete the committee; it stays 0 if
        ' the test fails before the committee is created.
        Dim idHoiDong As Integer
        Try
            For i As Integer = 0 To 1
                ' Each student gets a review-1 thesis row for 2023-2024, which the topic and
                ' committee updates then target by student, review and year.
                UDB.Execute("INSERT INTO svDanhSachLuanVan (ID_sv, Lan_xet, Nam_hoc) VALUES (" & d.ID_sv(i) & ", 1, '2023-2024')")
            Next
            ' The topic load and the unassigned-thesis load both take this class filter, which
            ' holds the test students' class ids.
            Dim lop As New GarviLin.MarkCore.Entity.Lop()
            lop.dsID_lop = d.dsID_lop
            Assert.Equal(1, dal.DanhSachLuanVan_CapNhatDeTai(d.ID_sv(0), 1, "2023-2024", "Quản lý đào tạo", "Khoa thử", "TS. Nguyễn A",
                True, False, "", 0, Nothing, New Date(2023, 9, 1), "PGS"))
            Assert.Equal("Quản lý đào tạo", dal.DanhSachLuanVan_DeTai_Load_List("2023-2024", lop).Select("ID_sv = " & d.ID_sv(0))(0)("Ten_de_tai"))
            Dim hd As New HoiDongBaoVeLuanVanTotNghiep()
            hd.Nam_hoc = "2023-2024" : hd.Ten_hoi_dong = d.Code : hd.Ngay_bao_ve = New Date(2024, 5, 20) : hd.Ho_ten_thanh_vien1 = "GS. B"
            ' The existence check returns 0 while no committee has this name in the year, and the
            ' committee's id once one does.
            Assert.Equal(0, dal.CheckExist_svHoiDongBaoVeLuanVanTotNghiep("2023-2024", d.Code))
            Assert.Equal(1, dal.Insert_HoiDongBaoVeLuanVanTotNghiep(hd))
            idHoiDong = dal.CheckExist_svHoiDongBaoVeLuanVanTotNghiep("2023-2024", d.Code)
            Assert.True(idHoiDong > 0)
            Assert.False(dal.CheckUsed_svHoiDongBaoVeLuanVanTotNghiep(idHoiDong))
            Assert.Equal(1, dal.DanhSachLuanVan_CapNhatHoiDong(d.ID_sv(0), 1, "2023-2024", idHoiDong))
            Assert.True(dal.CheckUsed_svHoiDongBaoVeLuanVanTotNghiep(idHoiDong))
            ' Only the first student was assigned, so the second one is expected at the head of
            ' the unassigned list.
            Assert.Equal(d.ID_sv(1), CInt(dal.DanhSachLuanVan_ChuaPhanHoiDong_Load_List("2023-2024", lop).Rows(0)("ID_sv")))
            Dim da As DataTable = dal.DanhSachLuanVan_DaPhanHoiDong_Load_List(idHoiDong)
            Assert.Equal(New Date(2024, 5, 20), CDate(da.Rows(0)("Ngay_bao_ve")))
            Assert.Equal(1L, CLng(dal.DanhSachLuanVan_HoiDong_Load_List("2023-2024").Select("ID_hoi_dong = " & idHoiDong)(0)("So_luan_van")))
            Assert.Equal(1, dal.Update_HoiDongBaoVeLuanVanTotNghiep_ThanhVien(idHoiDong, 3, "TS. C", "Thư ký", "Viện thử"))
            hd.Dia_diem_bao_ve = "Phòng 101" : hd.Ho_ten_thanh_vien3 = "TS. C"
            ' hd still carries member 1 from creation, so the full update keeps GS. B while it
            ' sets the place and member 3.
            Assert.Equal(1, dal.Update_HoiDongBaoVeLuanVanTotNghiep(hd, idHoiDong))
            Dim row As DataRow = dal.Load_HoiDongBaoVeLuanVanTotNghiep(idHoiDong).Rows(0)
            Assert.Equal("Phòng 101", row("Dia_diem_bao_ve"))
            Assert.Equal("GS. B", row("Ho_ten_thanh_vien1"))
            ' The student's second review, a year later, keeps its own flag.
            UDB.Execute("INSERT INTO svDanhSachLuanVan (ID_sv, Lan_xet, Nam_hoc) VALUES (" & d.ID_sv(0) & ", 2, '2024-2025')")
            ' This targets review 1 of 2023-2024 only; GROUP_CONCAT ordered by Lan_xet must read
            ' 1,0, leaving review 2 unchanged.
            Assert.Equal(1, dal.DanhSachLuanVan_CapNhatSuaChuaLuanVan(d.ID_sv(0), 1, "2023-2024", 1))
            Assert.Equal("1,0", UDB.SelectTable("SELECT GROUP_CONCAT(Hoan_thanh_sua_chua ORDER BY Lan_xet) FROM svDanhSachLuanVan WHERE ID_sv = " & d.ID_sv(0)).Rows(0)(0))
            ' Passing 0 as the committee id unassigns the thesis, after which the committee counts
            ' as unused again.
            Assert.Equal(1, dal.DanhSachLuanVan_CapNhatHoiDong(d.ID_sv(0), 1, "2023-2024", 0))
            Assert.False(dal.CheckUsed_svHoiDongBaoVeLuanVanTotNghiep(idHoiDong))
        Finally
            dal.Delete_HoiDongBaoVeLuanVanTotNghiep(idHoiDong)
            UDB.Execute("DELETE FROM svDanhSachLuanVan WHERE ID_sv IN (" & d.ID_sv(0) & "," & d.ID_sv(1) & ")")
            d.Remove()
        End Try
        Assert.Equal(0, dal.CheckExist_svHoiDongBaoVeLuanVanTotNghiep("2023-2024", d.Code))
    End Sub
End Class
