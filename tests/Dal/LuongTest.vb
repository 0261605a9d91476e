Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class LuongTest
    ''' <summary>Current salaries: add for two staff, check, load with the scale, list by department, edit, remove.</summary>
    <Fact>
    Public Sub Luong_ManagesTheSalary()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        ' A second staff member in the same department lets the department list return two
        ' salaries.
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        ' The scale row is added with raw SQL, and LAST_INSERT_ID() in the same batch returns its
        ' new key.
        Dim ng As Integer = CInt(UDB.SelectTable("INSERT INTO hrNgachLuong (Ma_ngach_luong, Ten_ngach_luong) VALUES ('" & FreshCode("L") & "', 'Giang vien'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dal As New Luong_DAL()
        Assert.False(dal.CheckExist_Luong(cb))
        Assert.Equal(1, dal.Insert_Luong(New Luong With {.ID_can_bo = cb, .ID_ngach_luong = ng, .Bac_luong = 3, .He_so_luong = 3.0, .Phan_tram_huong_luong = 100, .Ngay_huong_luong = #1/1/2020#}))
        ' The second salary has no start date and is paid at 85 percent.
        Assert.Equal(1, dal.Insert_Luong(New Luong With {.ID_can_bo = cb2, .ID_ngach_luong = ng, .Bac_luong = 1, .He_so_luong = 2.34, .Phan_tram_huong_luong = 85}))
        Assert.True(dal.CheckExist_Luong(cb))
        ' The load joins in the scale's name.
        Assert.Equal("Giang vien", CStr(dal.Load_Luong(cb).Rows(0)("Ten_ngach_luong")))
        Assert.Equal(2, dal.Load_Luong_List(pb.ToString()).Rows.Count)
        ' The update targets the staff member given as its last argument, and the object's
        ' ID_can_bo is left unset.
        Assert.Equal(1, dal.Update_Luong(New Luong With {.ID_ngach_luong = ng, .Bac_luong = 4, .He_so_luong = 3.33, .Phan_tram_huong_luong = 100}, cb))
        Assert.Equal(4, CInt(dal.Load_Luong(cb).Rows(0)("Bac_luong")))
        Assert.Equal(1, dal.Delete_Luong(cb))
        Assert.Equal(1, dal.Delete_Luong(cb2))
        Assert.False(dal.CheckExist_Luong(cb))
        ' The scale row goes after both salaries that use it, then the department goes with its
        ' staff.
        UDB.Execute("DELETE FROM hrNgachLuong WHERE ID_ngach_luong = " & ng)
        DropPhongBan(pb)
    End Sub
End Class
