Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class XetDoAnKhoaLuanVaThiTotNghiepTest
    <Fact>
    Public Sub ThesisExamAndNotAdmittedLists_FollowTheClassChoice_AndAreLocked()
        Dim d As New SvTestData()
        Try
            ' Student 0 goes on the thesis list, and student 1 goes on the graduation exam list
            ' for the same year.
            UDB.Execute("INSERT INTO svDanhSachLuanVan (ID_sv, Lan_xet, Nam_hoc, TBCHT4) VALUES (" & d.ID_sv(0) & ", 1, '2023-2024', 3.4)")
            UDB.Execute("INSERT INTO svDanhSachThiTotNghiep (ID_sv, Lan_xet, Nam_hoc, TBCHT4) VALUES (" & d.ID_sv(1) & ", 1, '2023-2024', 2.6)")
            ' Student 1 is also listed as not admitted for the year before, with two outstanding
            ' courses.
            UDB.Execute("INSERT INTO svDanhSachNoTotNghiep (ID_sv, Lan_xet, Nam_hoc, Ly_do, So_mon_no) VALUES (" & d.ID_sv(1) & ", 1, '2022-2023', 'Nợ môn', 2)")
            Dim dal As New XetDoAnKhoaLuanVaThiTotNghiep_DAL()
            Dim lop As New GarviLin.MarkCore.Entity.Lop()
            ' Only system and faculty are set. With no cohort or class list, the thesis list
            ' returns exactly student 0.
            lop.ID_he = d.ID_he : lop.ID_khoa = d.ID_khoa
            Dim thesis As DataTable = dal.Load_DanhSachSinhVien_DoAnKhoaLuan("2023-2024", lop)
            Assert.Equal(d.ID_sv(0), CInt(thesis.Rows.Cast(Of DataRow)().Single()("ID_sv")))
            ' A fresh row comes back unlocked.
            Assert.False(CBool(thesis.Rows(0)("Locked")))
            ' Cohort 2021 drops student 0 from the thesis list and keeps student 1 on the exam
            ' list.
            lop.Khoa_hoc = 2021
            Assert.Equal(0, dal.Load_DanhSachSinhVien_DoAnKhoaLuan("2023-2024", lop).Rows.Count)
            Assert.Equal(1, dal.Load_DanhSachSinhVien_ThiTotNghiep("2023-2024", lop).Rows.Count)
            ' Cohort 0 with a list of only class 1 filters by class instead.
            lop.Khoa_hoc = 0 : lop.dsID_lop = CStr(d.ID_lop(1))
            Assert.Equal(0, dal.Load_DanhSachSinhVien_KhongThiTotNghiep("2023-2024", lop).Rows.Count)
            ' The not-admitted list is filtered by year: none for 2023-2024, and the reason comes
            ' back for 2022-2023.
            Assert.Equal("Nợ môn", dal.Load_DanhSachSinhVien_KhongThiTotNghiep("2022-2023", lop).Rows(0)("Ly_do"))
            Assert.Equal(1, dal.Update_DanhSachLuanVan_Locked(d.ID_sv(0), True))
            Assert.Equal(1, dal.Update_DanhSachThiTotNghiep_Locked(d.ID_sv(1), True))
            ' The full class list is restored so that both locked rows are visible again.
            lop.dsID_lop = d.dsID_lop
            Assert.True(CBool(dal.Load_DanhSachSinhVien_DoAnKhoaLuan("2023-2024", lop).Rows(0)("Locked")))
            Assert.True(CBool(dal.Load_DanhSachSinhVien_ThiTotNghiep("2023-2024", lop).Rows(0)("Locked")))
        Finally
            ' The three lists are cleared of both students before the fixture is removed.
            For Each t As String In {"svDanhSachLuanVan", "svDanhSachThiTotNghiep", "svDanhSachNoTotNghiep"}
                UDB.Execute("DELETE FROM " & t & " WHERE ID_sv IN (" & d.ID_sv(0) & "," & d.ID_sv(1) & ")")
            Next
            d.Remove()
        End Try
    End Sub
End Class
