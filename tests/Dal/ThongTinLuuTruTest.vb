Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThongTinLuuTruTest
    ''' <summary>Where the paper records are kept: add for two staff, check, list by department, edit, remove.</summary>
    <Fact>
    Public Sub ThongTinLuuTru_ManagesTheArchive()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim dal As New ThongTinLuuTru_DAL()
        ' The check returns a Boolean and is False before any archive row exists.
        Assert.False(dal.CheckExist_ThongTinLuuTru(cb))
        Assert.Equal(1, dal.Insert_ThongTinLuuTru(New ThongTinLuuTru With {.ID_can_bo = cb, .Ten_kho = "Kho A", .Thong_tin_luu_tru = "Ngan 1"}))
        Assert.Equal(1, dal.Insert_ThongTinLuuTru(New ThongTinLuuTru With {.ID_can_bo = cb2, .Ten_kho = "Kho B"}))
        Assert.True(dal.CheckExist_ThongTinLuuTru(cb))
        Assert.Equal(2, dal.Load_ThongTinLuuTru_List(pb.ToString()).Rows.Count)
        Assert.Equal(2, dal.Load_ThongTinLuuTru_List("").Select("ID_phong_ban = " & pb).Length)
        ' The row ID is read back for the edit, though delete later takes the staff ID.
        Dim id As Integer = CInt(dal.Load_ThongTinLuuTru(cb).Rows(0)("ID_thong_tin_luu_tru"))
        Assert.Equal(1, dal.Update_ThongTinLuuTru(New ThongTinLuuTru With {.ID_thong_tin_luu_tru = id, .ID_can_bo = cb, .Ten_kho = "Kho C"}))
        Assert.Equal("Kho C", CStr(dal.Load_ThongTinLuuTru(cb).Rows(0)("Ten_kho")))
        ' Both rows are removed by staff ID, after which the check is False again.
        Assert.Equal(1, dal.Delete_ThongTinLuuTru(cb))
        Assert.Equal(1, dal.Delete_ThongTinLuuTru(cb2))
        Assert.False(dal.CheckExist_ThongTinLuuTru(cb))
        DropPhongBan(pb)
    End Sub
End Class
