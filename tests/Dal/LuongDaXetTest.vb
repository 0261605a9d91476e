Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LuongDaXetTest
    ''' <summary>Raises granted: add two steps, a step that exists, load, list by department, edit, remove the staff member's raises on the scale.</summary>
    <Fact>
    Public Sub LuongDaXet_ManagesTheRaises()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New LuongDaXet_DAL()
        ' buoc2 records a raise on scale 7 from step 2 to 3, and the existence check takes the
        ' whole object.
        Dim buoc2 As New LuongDaXet With {.ID_can_bo = cb, .ID_ngach_luong = 7, .Bac_luong_cu = 2, .Bac_luong_moi = 3, .He_so_luong_moi = 3.0, .Ngay_huong_luong_moi = #1/1/2023#, .Nam_xet = 2023, .Thang_xet = 1, .Dot_xet = 1}
        Assert.False(dal.CheckExist_LuongDaXet(buoc2))
        Assert.Equal(1, dal.Insert_LuongDaXet(buoc2))
        ' The Oracle branch adds the next step to the same table.
        GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.Oracle9i
        ' gDBType is shared by every DAL call, so Finally puts SQLServer back even when the
        ' assertion fails, keeping later calls on the default branch.
        Try
            ' The second raise, from step 3 to 4, has no new coefficient set.
            Assert.Equal(1, dal.Insert_LuongDaXet(New LuongDaXet With {.ID_can_bo = cb, .ID_ngach_luong = 7, .Bac_luong_cu = 3, .Bac_luong_moi = 4, .Ngay_huong_luong_moi = #1/1/2026#, .Nam_xet = 2026, .Thang_xet = 1, .Dot_xet = 1}))
        Finally
            GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.SQLServer
        End Try
        Assert.True(dal.CheckExist_LuongDaXet(buoc2))
        ' Both raises belong to this staff member and to department pb, so both lists give 2.
        Assert.Equal(2, dal.Load_LuongDaXet(cb).Rows.Count)
        Assert.Equal(2, dal.Load_LuongDaXet_List(pb.ToString()).Rows.Count)
        buoc2.Ly_do_len_luong = "Du thoi gian"
        Assert.Equal(1, dal.Update_LuongDaXet(buoc2))
        ' The reread expects buoc2's raise as the first row.
        Assert.Equal("Du thoi gian", CStr(dal.Load_LuongDaXet(cb).Rows(0)("Ly_do_len_luong")))
        buoc2.Ly_do_len_luong = "Du nien han"
        ' The Oracle update branch also has to reach the same row, as the next reread shows.
        GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.Oracle9i
        Try
            Assert.Equal(1, dal.Update_LuongDaXet(buoc2))
        Finally
            GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.SQLServer
        End Try
        Assert.Equal("Du nien han", CStr(dal.Load_LuongDaXet(cb).Rows(0)("Ly_do_len_luong")))
        ' Deleting by staff member and scale 7 removes both raises at once.
        Assert.Equal(2, dal.Delete_LuongDaXet(cb, 7))
        Assert.False(dal.CheckExist_LuongDaXet(buoc2))
        DropPhongBan(pb)
    End Sub
End Class
