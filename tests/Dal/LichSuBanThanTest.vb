Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LichSuBanThanTest
    ''' <summary>A staff member's biography paragraphs: add two, list, edit, remove.</summary>
    <Fact>
    Public Sub LichSuBanThan_ManagesTheParagraphs()
        ' The connection result is not checked here.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        ' The staff record sits in a new department so that DropPhongBan at the end removes both
        ' together.
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New LichSuBanThan_DAL()
        Assert.Equal(1, dal.Insert_LichSuBanThan(New LichSuBanThan_New With {.ID_can_bo = cb, .Thoi_gian1 = "1988-1992", .Lich_su_ban_than1 = "Sinh vien"}))
        Assert.Equal(1, dal.Insert_LichSuBanThan(New LichSuBanThan_New With {.ID_can_bo = cb, .Thoi_gian1 = "1992-2000", .Lich_su_ban_than1 = "Giang vien"}))
        Dim dt As DataTable = dal.Load_LichSuBanThan_List(cb)
        ' Two paragraphs for one staff member give two rows.
        Assert.Equal(2, dt.Rows.Count)
        ' The reread after the edit expects this first-listed paragraph to stay first.
        Dim id As Integer = CInt(dt.Rows(0)("ID_lich_su_ban_than"))
        Assert.Equal(1, dal.Update_LichSuBanThan(New LichSuBanThan_New With {.ID_lich_su_ban_than = id, .ID_can_bo = cb, .Thoi_gian1 = "1988-1993", .Lich_su_ban_than1 = "Sinh vien"}))
        Assert.Equal("1988-1993", CStr(dal.Load_LichSuBanThan_List(cb).Rows(0)("Thoi_gian1")))
        Assert.Equal(1, dal.Delete_LichSuBanThan(id))
        ' dt was loaded before the edit, so its second row still gives the other paragraph's ID.
        Assert.Equal(1, dal.Delete_LichSuBanThan(CInt(dt.Rows(1)("ID_lich_su_ban_than"))))
        Assert.Equal(0, dal.Load_LichSuBanThan_List(cb).Rows.Count)
        DropPhongBan(pb)
    End Sub
End Class
