Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class PhuCapQuaTrinhTest
    ''' <summary>Allowance history: add two periods, a period that exists, the current period from the current allowance, edit, list, remove.</summary>
    <Fact>
    Public Sub PhuCapQuaTrinh_ManagesTheHistory()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        ' The allowance type has no DAL here, so it is inserted with raw SQL, and LAST_INSERT_ID()
        ' returns its key.
        Dim lpc As Integer = CInt(UDB.SelectTable("INSERT INTO hrLoaiPhuCap (Ma_phu_cap, Ten_phu_cap) VALUES ('" & FreshCode("A") & "', 'Khu vuc'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dal As New PhuCapQuaTrinh_DAL()
        ' The 2015–2019 period is closed with coefficient 0.2. The 2020 period that follows has no
        ' end date and coefficient 0.3.
        Assert.Equal(1, dal.Insert_PhuCapQuaTrinh(New PhuCapQuaTrinh With {.ID_can_bo = cb, .ID_loai_phu_cap = lpc, .Tu_ngay_phu_cap_qua_trinh = #1/1/2015#, .Den_ngay_phu_cap_qua_trinh = #12/31/2019#, .He_so_phu_cap_qua_trinh = 0.2, .Phan_tram_huong_phu_cap_qua_trinh = 100}))
        Assert.Equal(1, dal.Insert_PhuCapQuaTrinh(New PhuCapQuaTrinh With {.ID_can_bo = cb, .ID_loai_phu_cap = lpc, .Tu_ngay_phu_cap_qua_trinh = #1/1/2020#, .Den_ngay_phu_cap_qua_trinh = Nothing, .He_so_phu_cap_qua_trinh = 0.3, .Phan_tram_huong_phu_cap_qua_trinh = 100}))
        ' The check matches on staff, type, coefficient and percentage, with no dates.
        Assert.True(dal.CheckExist_hrPhuCapQuaTrinh(cb, lpc, 0.2, 100))
        Assert.False(dal.CheckExist_hrPhuCapQuaTrinh(cb, lpc, 0.5, 100))
        ' This update takes no record ID. Afterwards the open 2020 period holds 0.5 and the closed
        ' period still holds 0.2.
        Assert.Equal(1, dal.Update_PhuCapQuaTrinh_TuPhuCap(New PhuCapQuaTrinh With {.ID_can_bo = cb, .ID_loai_phu_cap = lpc, .Tu_ngay_phu_cap_qua_trinh = #1/1/2020#, .Den_ngay_phu_cap_qua_trinh = Nothing, .He_so_phu_cap_qua_trinh = 0.5, .Phan_tram_huong_phu_cap_qua_trinh = 100}))
        ' The test expects the 2015 period first and the 2020 period second.
        Dim dt As DataTable = dal.Load_PhuCapQuaTrinh(cb)
        Assert.Equal(0.2, CDbl(dt.Rows(0)("He_so_phu_cap_qua_trinh")))
        Assert.Equal(0.5, CDbl(dt.Rows(1)("He_so_phu_cap_qua_trinh")))
        Dim id As Integer = CInt(dt.Rows(0)("ID_phu_cap_qua_trinh"))
        ' Update is keyed by id, and the object leaves out ID_can_bo. The check with cb that
        ' follows still finds the new coefficient 0.25.
        Assert.Equal(1, dal.Update_PhuCapQuaTrinh(New PhuCapQuaTrinh With {.ID_loai_phu_cap = lpc, .Tu_ngay_phu_cap_qua_trinh = #1/1/2015#, .Den_ngay_phu_cap_qua_trinh = #12/31/2019#, .He_so_phu_cap_qua_trinh = 0.25, .Phan_tram_huong_phu_cap_qua_trinh = 100}, id))
        Assert.True(dal.CheckExist_hrPhuCapQuaTrinh(cb, lpc, 0.25, 100))
        Assert.Equal(2, dal.Load_PhuCapQuaTrinh_List().Select("ID_can_bo = " & cb).Length)
        Assert.Equal(1, dal.Delete_PhuCapQuaTrinh(id))
        ' The second ID comes from dt, loaded before the edit.
        Assert.Equal(1, dal.Delete_PhuCapQuaTrinh(CInt(dt.Rows(1)("ID_phu_cap_qua_trinh"))))
        UDB.Execute("DELETE FROM hrLoaiPhuCap WHERE ID_loai_phu_cap = " & lpc)
        DropPhongBan(pb)
    End Sub
End Class
