Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class LuongQuaTrinhTest
    ''' <summary>Salary history: add two periods, a step that exists, the current period from the current salary, another step, edit, list, remove.</summary>
    <Fact>
    Public Sub LuongQuaTrinh_ManagesTheHistory()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New LuongQuaTrinh_DAL()
        ' A closed period from 2017 to 2019 at step 2 with coefficient 2.67. The next insert is an
        ' open-ended period from 2020 at step 3.
        Assert.Equal(1, dal.Insert_LuongQuaTrinh(New LuongQuaTrinh With {.ID_can_bo = cb, .Tu_ngay_luong_qua_trinh = #1/1/2017#, .Den_ngay_luong_qua_trinh = #12/31/2019#, .ID_ngach_luong_qua_trinh = 7, .Bac_luong_qua_trinh = 2, .He_so_luong_qua_trinh = 2.67, .Phan_tram_huong_luong_qua_trinh = 100}))
        Assert.Equal(1, dal.Insert_LuongQuaTrinh(New LuongQuaTrinh With {.ID_can_bo = cb, .Tu_ngay_luong_qua_trinh = #1/1/2020#, .ID_ngach_luong_qua_trinh = 7, .Bac_luong_qua_trinh = 3, .He_so_luong_qua_trinh = 3.0, .Phan_tram_huong_luong_qua_trinh = 100}))
        ' The check takes scale, step, staff member, percentage paid, coefficient and the
        ' over-the-frame percentage. Step 4 at 3.33 has no row.
        Assert.True(dal.CheckExist_LuongQuaTrinh(7, 2, cb, 100, 2.67, 0))
        Assert.False(dal.CheckExist_LuongQuaTrinh(7, 4, cb, 100, 3.33, 0))
        ' Only the 2020 period receives the 7 020 000 amount and the 2017 row keeps 0, as the two
        ' asserts show with the 2017 row listed first.
        Assert.Equal(1, dal.Update_LuongQuaTrinh_HienTai(New LuongQuaTrinh With {.ID_can_bo = cb, .Tu_ngay_luong_qua_trinh = #1/1/2020#, .ID_ngach_luong_qua_trinh = 7, .Bac_luong_qua_trinh = 3, .He_so_luong_qua_trinh = 3.0, .Phan_tram_huong_luong_qua_trinh = 100, .So_tien_luong_qua_trinh = 7020000}))
        Dim dt As DataTable = dal.Load_LuongQuaTrinh(cb)
        Assert.Equal(0, CDbl(dt.Rows(0)("So_tien_luong_qua_trinh")))
        Assert.Equal(7020000, CDbl(dt.Rows(1)("So_tien_luong_qua_trinh")))
        Dim id As Integer = CInt(dt.Rows(1)("ID_luong_qua_trinh"))
        ' The 2020 period moves to scale 8, step 1 by its ID. The next update, also by ID, adds a
        ' 5 percent over-the-frame share, which the check then finds.
        Assert.Equal(1, dal.Update_LuongQuaTrinh_TheoNgachBac(New LuongQuaTrinh With {.ID_luong_qua_trinh = id, .ID_can_bo = cb, .Tu_ngay_luong_qua_trinh = #1/1/2020#, .ID_ngach_luong_qua_trinh = 8, .Bac_luong_qua_trinh = 1, .He_so_luong_qua_trinh = 3.0, .Phan_tram_huong_luong_qua_trinh = 100}))
        Assert.Equal(1, dal.Update_LuongQuaTrinh(New LuongQuaTrinh With {.ID_can_bo = cb, .Tu_ngay_luong_qua_trinh = #1/1/2020#, .ID_ngach_luong_qua_trinh = 8, .Bac_luong_qua_trinh = 1, .He_so_luong_qua_trinh = 3.0, .Phan_tram_huong_luong_qua_trinh = 100, .Phan_tram_vuot_khung_qua_trinh = 5}, id))
        Assert.True(dal.CheckExist_LuongQuaTrinh(8, 1, cb, 100, 3.0, 5))
        ' Both periods stay listed for this staff member.
        Assert.Equal(2, dal.Load_LuongQuaTrinh_List().Select("ID_can_bo = " & cb).Length)
        Assert.Equal(1, dal.Delete_LuongQuaTrinh(id))
        ' dt was loaded before the edits, so its first row still gives the 2017 period's ID.
        Assert.Equal(1, dal.Delete_LuongQuaTrinh(CInt(dt.Rows(0)("ID_luong_qua_trinh"))))
        Assert.Equal(0, dal.Load_LuongQuaTrinh(cb).Rows.Count)
        ' Dropping the department also removes the staff record.
        DropPhongBan(pb)
    End Sub
End Class
