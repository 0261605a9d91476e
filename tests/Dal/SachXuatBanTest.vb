Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Tests SachXuatBan_DAL for one staff member's books: two inserts, a per-staff list, the list of
''' all books filtered to that person, an existence check, an edit by id and deletion.
''' </summary>
Public Class SachXuatBanTest
    ''' <summary>Books a staff member published: add two, list his and all, edit, remove.</summary>
    <Fact>
    Public Sub SachXuatBan_ManagesTheBooks()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New SachXuatBan_DAL()
        Assert.Equal(1, dal.Insert_SachXuatBan(New SachXuatBan With {.ID_can_bo = cb, .Ten_sach = "Giai tich", .Nam_xuat_ban = "2010", .So_trang = 300}))
        Assert.Equal(1, dal.Insert_SachXuatBan(New SachXuatBan With {.ID_can_bo = cb, .Ten_sach = "Dai so", .Nam_xuat_ban = "2012", .So_trang = 250}))
        Dim dt As DataTable = dal.Load_SachXuatBan_List(cb)
        Assert.Equal(2, dt.Rows.Count)
        ' The all-books list covers every staff member, so it is filtered down to cb.
        Assert.Equal(2, dal.Load_SachXuatBan_List_All().Select("ID_can_bo = " & cb).Length)
        Dim id As Integer = CInt(dt.Rows(0)("ID_sach_xuat_ban"))
        Assert.True(dal.CheckExist_SachXuatBan(id))
        Assert.Equal(1, dal.Update_SachXuatBan(New SachXuatBan With {.ID_can_bo = cb, .Ten_sach = "Giai tich 1", .Nam_xuat_ban = "2010", .So_trang = 320}, id))
        Assert.Equal("Giai tich 1", CStr(dal.Load_SachXuatBan(id).Rows(0)("Ten_sach")))
        Assert.Equal(1, dal.Delete_SachXuatBan(id))
        ' The second id is read from the table loaded before the edit.
        Assert.Equal(1, dal.Delete_SachXuatBan(CInt(dt.Rows(1)("ID_sach_xuat_ban"))))
        Assert.False(dal.CheckExist_SachXuatBan(id))
        ' Both books are deleted before the department fixture is dropped.
        DropPhongBan(pb)
    End Sub
End Class
