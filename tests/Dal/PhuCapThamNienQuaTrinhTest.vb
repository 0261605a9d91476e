Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class PhuCapThamNienQuaTrinhTest
    ''' <summary>Seniority allowance history: add two periods, a period that exists, load, list, edit, remove.</summary>
    <Fact>
    Public Sub PhuCapThamNienQuaTrinh_ManagesTheHistory()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New PhuCapThamNienQuaTrinh_DAL()
        ' The insert takes a PhuCapThamNienHienTai object, with ID_chuc_danh 3 used as a raw
        ' value.
        Assert.Equal(1, dal.Insert_PhuCapThamNienQuaTrinh(New PhuCapThamNienHienTai With {.ID_can_bo = cb, .ID_chuc_danh = 3, .Tu_ngay_phu_cap_tham_nien_qua_trinh = #2/1/2019#, .Den_ngay_phu_cap_tham_nien_qua_trinh = #1/31/2020#, .He_so_phu_cap_tham_nien_qua_trinh = 11}))
        ' The current period has no end date set.
        Assert.Equal(1, dal.Insert_PhuCapThamNienQuaTrinh(New PhuCapThamNienHienTai With {.ID_can_bo = cb, .ID_chuc_danh = 3, .Tu_ngay_phu_cap_tham_nien_qua_trinh = #2/1/2020#, .He_so_phu_cap_tham_nien_qua_trinh = 12}))
        ' The check matches on staff, ID_chuc_danh and coefficient, so 11 is found and 13 is not
        ' yet.
        Assert.True(dal.CheckExist_PhuCapThamNienQuaTrinh(cb, 3, 11))
        Assert.False(dal.CheckExist_PhuCapThamNienQuaTrinh(cb, 3, 13))
        Dim dt As DataTable = dal.Load_PhuCapThamNienQuaTrinh(cb)
        Assert.Equal(2, dt.Rows.Count)
        ' Row 1 is expected to be the 2020 period, with a null end date.
        Assert.True(IsDBNull(dt.Rows(1)("Den_ngay_phu_cap_tham_nien_qua_trinh")))
        Assert.Equal(2, dal.Load_PhuCapThamNienQuaTrinh_List().Select("ID_can_bo = " & cb).Length)
        Dim id As Integer = CInt(dt.Rows(1)("ID_phu_cap_tham_nien_qua_trinh"))
        ' The open period is rewritten with its end date still Nothing, and the coefficient
        ' changes from 12 to 13.
        Assert.Equal(1, dal.Update_PhuCapThamNienQuaTrinh(New PhuCapThamNienHienTai With {.ID_phu_cap_tham_nien_qua_trinh = id, .ID_can_bo = cb, .ID_chuc_danh = 3, .Tu_ngay_phu_cap_tham_nien_qua_trinh = #2/1/2020#, .Den_ngay_phu_cap_tham_nien_qua_trinh = Nothing, .He_so_phu_cap_tham_nien_qua_trinh = 13}))
        Assert.True(dal.CheckExist_PhuCapThamNienQuaTrinh(cb, 3, 13))
        Assert.Equal(1, dal.Delete_PhuCapThamNienQuaTrinh(id))
        ' The first period's ID comes from dt row 0, loaded before the edit.
        Assert.Equal(1, dal.Delete_PhuCapThamNienQuaTrinh(CInt(dt.Rows(0)("ID_phu_cap_tham_nien_qua_trinh"))))
        Assert.False(dal.CheckExist_PhuCapThamNienQuaTrinh(cb, 3, 11))
        DropPhongBan(pb)
    End Sub
End Class
