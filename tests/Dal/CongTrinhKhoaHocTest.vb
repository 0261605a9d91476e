Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Exercises published works, whose check, load, update and delete calls take both the staff ID and
''' the work ID. Two works are added for a temporary staff member and listed. One is checked and
''' renamed, and both are deleted before the staff record is dropped.
''' </summary>
Public Class CongTrinhKhoaHocTest
    <Fact>
    Public Sub PublishedWorks_AreAddedListedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New CongTrinhKhoaHoc_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New CongTrinhKhoaHoc()
            obj.ID_can_bo = canBo : obj.Ten_cong_trinh_khoa_hoc = "Bài báo " & i : obj.Noi_cong_bo = "Tạp chí KH"
            obj.Ngay_cong_bo = New Date(2020 + i, 3, 1) : obj.Nam_thuc_hien = (2020 + i).ToString() : obj.Ghi_chu_ct_khoa_hoc = "ISSN"
            Assert.Equal(1, dal.Insert_CongTrinhKhoaHoc(obj))
        Next
        Dim list As DataTable = dal.Load_CongTrinhKhoaHoc_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' The note written at insert reads back on the first listed row.
        Assert.Equal("ISSN", list.Rows(0)("Ghi_chu_ct_khoa_hoc"))
        Dim id As Integer = CInt(list.Rows(1)("ID_cong_trinh_khoa_hoc"))
        Assert.True(dal.CheckExist_CongTrinhKhoaHoc(canBo, id))
        ' The same work ID paired with the next staff ID is not found, so the check keys on the
        ' pair, not on the work ID alone.
        Assert.False(dal.CheckExist_CongTrinhKhoaHoc(canBo + 1, id))
        Dim upd As New CongTrinhKhoaHoc()
        ' The update object carries the work ID as well as the two key arguments.
        upd.ID_cong_trinh_khoa_hoc = id : upd.Ten_cong_trinh_khoa_hoc = "Bài báo 2 (sửa)" : upd.Ngay_cong_bo = New Date(2022, 4, 1)
        Assert.Equal(1, dal.Update_CongTrinhKhoaHoc(upd, canBo, id))
        Assert.Equal("Bài báo 2 (sửa)", dal.Load_CongTrinhKhoaHoc(canBo, id).Rows(0)("Ten_cong_trinh_khoa_hoc"))
        ' Filtering the all-staff list by this staff ID must give both works.
        Assert.Equal(2, dal.Load_CongTrinhKhoaHoc_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_CongTrinhKhoaHoc(canBo, CInt(r("ID_cong_trinh_khoa_hoc"))))
        Next
        HrTestData.DropStaff(canBo)
    End Sub
End Class
