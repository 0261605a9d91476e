Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Exercises PhuCapThamNien_DAL end to end against the test database. It creates a department, a
''' staff member and a title, then adds, loads, checks, edits, lists and deletes seniority-allowance
''' rows, asserting the affected-row count each call returns. Later steps use the ids that earlier
''' steps read back, so the order is fixed. The title and department are removed at the end.
''' </summary>
Public Class PhuCapThamNienTest
    ''' <summary>Seniority allowance: add for two titles, load with the title, check, edit, list, remove one, then the staff member's rest.</summary>
    <Fact>
    Public Sub PhuCapThamNien_ManagesTheAllowance()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        ' The INSERT and SELECT LAST_INSERT_ID() run as one batch, so the first cell of the result
        ' is the new title's key.
        Dim cd As Integer = CInt(UDB.SelectTable("INSERT INTO hrChucDanh (Ma_chuc_danh, Ten_chuc_danh) VALUES ('" & FreshCode("D") & "', 'Giang vien'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dal As New PhuCapThamNien_DAL()
        Assert.Equal(1, dal.Insert_PhuCapThamNien(New PhuCapThamNien With {.ID_can_bo = cb, .ID_chuc_danh = cd, .He_so_phu_cap_tham_nien = 12, .Ngay_huong_phu_cap_tham_nien = #2/1/2020#}))
        Assert.Equal(1, dal.Insert_PhuCapThamNien(New PhuCapThamNien With {.ID_can_bo = cb, .He_so_phu_cap_tham_nien = 5, .Ngay_huong_phu_cap_tham_nien = #2/1/2010#}))
        Dim dt As DataTable = dal.Load_PhuCapThamNien(cb)
        Assert.Equal(2, dt.Rows.Count)
        ' The assertions expect the 2010 row without a title at index 0 and the titled 2020 row at
        ' index 1; the edit below targets index 1.
        Assert.Equal("Giang vien", CStr(dt.Rows(1)("Ten_chuc_danh")))
        Dim id As Integer = CInt(dt.Rows(1)("ID_phu_cap_tham_nien"))
        Assert.True(dal.CheckExist_PhuCapThamNien(id))
        Assert.Equal(1, dal.Update_PhuCapThamNien(New PhuCapThamNien With {.ID_phu_cap_tham_nien = id, .ID_can_bo = cb, .ID_chuc_danh = cd, .He_so_phu_cap_tham_nien = 13, .Ngay_huong_phu_cap_tham_nien = #2/1/2021#}))
        Assert.Equal(13, CDbl(dal.Load_PhuCapThamNien(cb).Rows(1)("He_so_phu_cap_tham_nien")))
        Assert.Equal(2, dal.Load_PhuCapThamNien_List().Select("ID_can_bo = " & cb).Length)
        Assert.Equal(1, dal.Delete_PhuCapThamNien(id))
        Assert.False(dal.CheckExist_PhuCapThamNien(id))
        ' Only the untitled row is left after the single delete, so removing everything for the
        ' staff member reports 1.
        Assert.Equal(1, dal.Delete_PhuCapThamNien_TheoCanBo(cb))
        Assert.Equal(0, dal.Load_PhuCapThamNien(cb).Rows.Count)
        UDB.Execute("DELETE FROM hrChucDanh WHERE ID_chuc_danh = " & cd)
        DropPhongBan(pb)
    End Sub
End Class
