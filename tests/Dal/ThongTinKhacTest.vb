Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThongTinKhacTest
    ''' <summary>Other information, one row per staff member: add for two, load, list, edit, remove.</summary>
    <Fact>
    Public Sub ThongTinKhac_ManagesTheRow()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        ' Two staff members in one new department, removed at the end through DropPhongBan.
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim dal As New ThongTinKhac_DAL()
        Assert.Equal(1, dal.Insert_ThongTinKhac(New ThongTinKhac With {.ID_can_bo = cb, .Nha_duoc_cap = "Khong", .Luong_gia_dinh = "5 trieu"}))
        Assert.Equal(1, dal.Insert_ThongTinKhac(New ThongTinKhac With {.ID_can_bo = cb2, .Nha_mua = "Co"}))
        ' A second row for the same staff member is refused by the database with a MySqlException.
        ' That makes it one row per staff member.
        Assert.Throws(Of MySqlConnector.MySqlException)(Function() dal.Insert_ThongTinKhac(New ThongTinKhac With {.ID_can_bo = cb}))
        ' The full list is filtered locally to this department, where both rows appear.
        Assert.Equal(2, dal.Load_ThongTinKhac_List().Select("ID_phong_ban = " & pb).Length)
        Assert.Equal(1, dal.Update_ThongTinKhac(New ThongTinKhac With {.ID_can_bo = cb, .Nha_duoc_cap = "Co", .Luong_gia_dinh = "6 trieu"}))
        Assert.Equal("6 trieu", CStr(dal.Load_ThongTinKhac(cb).Rows(0)("Luong_gia_dinh")))
        ' Deletes are also keyed by staff ID.
        Assert.Equal(1, dal.Delete_ThongTinKhac(cb))
        Assert.Equal(1, dal.Delete_ThongTinKhac(cb2))
        Assert.Equal(0, dal.Load_ThongTinKhac(cb).Rows.Count)
        DropPhongBan(pb)
    End Sub
End Class
