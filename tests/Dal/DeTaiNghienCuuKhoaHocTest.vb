Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DeTaiNghienCuuKhoaHocTest
    <Fact>
    Public Sub ResearchProjects_AreAddedListedCheckedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DeTaiNghienCuuKhoaHoc_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New DeTaiNghienCuuKhoaHoc()
            ' Each project gets its own start year.
            obj.ID_can_bo = canBo : obj.Ten_de_tai = "Đề tài " & i : obj.Cap_thuc_hien_de_tai = "Cấp trường"
            ' The second project is still running: no end date.
            obj.Tu_ngay_thuc_hien = New Date(2020 + i, 1, 1) : If i = 1 Then obj.Den_ngay_thuc_hien = New Date(2022, 1, 1)
            Assert.Equal(1, dal.Insert_DeTaiNghienCuuKhoaHoc(obj))
        Next
        Dim list As DataTable = dal.Load_DeTaiNghienCuuKhoaHoc_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' Row 1 is the second project. It was saved with Den_ngay_thuc_hien never set, and it
        ' reads back as DBNull.
        Assert.True(IsDBNull(list.Rows(1)("Den_ngay_thuc_hien")))
        Dim id As Integer = CInt(list.Rows(1)("ID_de_tai"))
        Assert.True(dal.CheckExist_DeTaiNghienCuuKhoaHoc(id))
        ' The test pins both return values: -1 for an id that exists, and 0 for Integer.MaxValue,
        ' an id no row is expected to hold.
        Assert.Equal(-1, dal.GetMaxID_DeTaiNghienCuuKhoaHoc(id))
        Assert.Equal(0, dal.GetMaxID_DeTaiNghienCuuKhoaHoc(Integer.MaxValue))
        Dim upd As New DeTaiNghienCuuKhoaHoc()
        upd.ID_can_bo = canBo : upd.Ten_de_tai = "Đề tài 2" : upd.Cap_thuc_hien_de_tai = "Cấp bộ" : upd.Tu_ngay_thuc_hien = New Date(2022, 1, 1)
        ' upd leaves Den_ngay_thuc_hien unset. The check two lines down shows the stored end date
        ' stays DBNull after the update.
        Assert.Equal(1, dal.Update_DeTaiNghienCuuKhoaHoc(upd, id))
        Assert.Equal("Cấp bộ", dal.Load_DeTaiNghienCuuKhoaHoc(id).Rows(0)("Cap_thuc_hien_de_tai"))
        Assert.True(IsDBNull(dal.Load_DeTaiNghienCuuKhoaHoc(id).Rows(0)("Den_ngay_thuc_hien")))
        ' Both list loaders return rows for all staff, so each is filtered on ID_can_bo before the
        ' two rows are counted.
        Assert.Equal(2, dal.Load_DeTaiNghienCuuKhoaHoc_List().Select("ID_can_bo = " & canBo).Length)
        Assert.Equal(2, dal.Load_DeTaiNghienCuuKhoaHoc_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_DeTaiNghienCuuKhoaHoc(CInt(r("ID_de_tai"))))
        Next
        ' After the loop removes both rows, the by-id check on the second project turns false.
        Assert.False(dal.CheckExist_DeTaiNghienCuuKhoaHoc(id))
        ' The staff record is dropped last, after its projects.
        HrTestData.DropStaff(canBo)
    End Sub
End Class
