Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class NghiHuuTest
    ''' <summary>Retirements: add two, one already retired, list by department, edit, the record takes the retired status, remove.</summary>
    <Fact>
    Public Sub NghiHuu_ManagesTheRetirements()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb, "Nguyen Van A", "1960-01-01")
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B", "1965-01-01")
        Dim tt As New TrangThaiLamViec_DAL()
        Dim k As String = FreshCode("H")
        ' This working status is flagged Ve_huu = True. Later, the status on cb's main record is
        ' expected to carry that flag.
        tt.Insert_TrangThaiLamViec(New TrangThaiLamViec With {.Trang_thai_lam_viec = k, .Ve_huu = True})
        Dim dal As New NghiHuu_DAL()
        Assert.False(dal.CheckExist_NghiHuu(cb))
        ' The two retirements fall in months 1 and 6 of 2020, in the same round and department.
        Assert.Equal(1, dal.Insert_NghiHuu(New NghiHuu With {.ID_can_bo = cb, .Nam_nghi_huu = "2020", .Thang_nghi_huu = 1, .Dot_nghi_huu = 1, .Ngay_nghi_huu = #1/1/2020#, .ID_phong_ban_nghi_huu = pb}))
        Assert.Equal(1, dal.Insert_NghiHuu(New NghiHuu With {.ID_can_bo = cb2, .Nam_nghi_huu = "2020", .Thang_nghi_huu = 6, .Dot_nghi_huu = 1, .Ngay_nghi_huu = #6/1/2020#, .ID_phong_ban_nghi_huu = pb}))
        Assert.True(dal.CheckExist_NghiHuu(cb))
        ' A second insert for cb is expected to throw MySqlException from the database. A staff
        ' member can therefore hold only one retirement record.
        Assert.Throws(Of MySqlConnector.MySqlException)(Function() dal.Insert_NghiHuu(New NghiHuu With {.ID_can_bo = cb, .Ngay_nghi_huu = #1/1/2020#}))
        ' The department is passed as a string, and both staff members are listed.
        Assert.Equal(2, dal.Load_NghiHuu_List(pb.ToString()).Rows.Count)
        ' The object has no record ID, so the update is keyed by ID_can_bo. It adds
        ' Ly_do_nghi_huu.
        Assert.Equal(1, dal.Update_NghiHuu(New NghiHuu With {.ID_can_bo = cb, .Nam_nghi_huu = "2020", .Thang_nghi_huu = 1, .Dot_nghi_huu = 1, .Ngay_nghi_huu = #1/1/2020#, .Ly_do_nghi_huu = "Du tuoi"}))
        Assert.Equal("Du tuoi", CStr(dal.Load_NghiHuu_List(pb.ToString()).Select("ID_can_bo = " & cb)(0)("Ly_do_nghi_huu")))
        Assert.Equal(1, dal.Update_TrangThai_NghiHuu(cb))
        ' The status ID now stored on cb's hrHoSoChinh row is looked up, and its Ve_huu flag is
        ' checked.
        Assert.True(CBool(tt.Load_TrangThaiLamViec(CInt(UDB.SelectTable("SELECT ID_trang_thai_lam_viec FROM hrHoSoChinh WHERE ID_can_bo = " & cb).Rows(0)(0))).Rows(0)("Ve_huu")))
        ' Delete is keyed by the staff ID as well.
        Assert.Equal(1, dal.Delete_NghiHuu(cb))
        Assert.Equal(1, dal.Delete_NghiHuu(cb2))
        Assert.False(dal.CheckExist_NghiHuu(cb))
        DropPhongBan(pb)
        ' The status is found by its name k and removed after the department.
        tt.Delete_TrangThaiLamViec(CInt(tt.Load_TrangThaiLamViec_List().Select("Trang_thai_lam_viec = '" & k & "'")(0)("ID_trang_thai_lam_viec")))
    End Sub
End Class
