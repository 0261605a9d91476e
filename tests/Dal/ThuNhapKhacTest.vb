Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThuNhapKhacTest
    ''' <summary>Other income: add for two staff, load, list, edit, remove.</summary>
    <Fact>
    Public Sub ThuNhapKhac_ManagesTheIncome()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim dal As New ThuNhapKhac_DAL()
        ' One income row for each of two staff members in a new department.
        Assert.Equal(1, dal.Insert_ThuNhapKhac(New ThuNhapKhac With {.ID_can_bo = cb, .cac_nguon_khac = "Day them", .nha_mua = "Co"}))
        Assert.Equal(1, dal.Insert_ThuNhapKhac(New ThuNhapKhac With {.ID_can_bo = cb2, .luong_gia_dinh = "4 trieu"}))
        ' The full list is filtered locally to this department.
        Assert.Equal(2, dal.Load_ThuNhapKhac_List().Select("ID_phong_ban = " & pb).Length)
        ' This table's ID column is spelled in lower case, id_thu_nhap_khac.
        Dim id As Integer = CInt(dal.Load_ThuNhapKhac(cb).Rows(0)("id_thu_nhap_khac"))
        ' The edit is keyed by the row ID, and only cac_nguon_khac is checked afterwards.
        Assert.Equal(1, dal.Update_ThuNhapKhac(New ThuNhapKhac With {.id_thu_nhap_khac = id, .ID_can_bo = cb, .cac_nguon_khac = "Nghien cuu"}))
        Assert.Equal("Nghien cuu", CStr(dal.Load_ThuNhapKhac(cb).Rows(0)("cac_nguon_khac")))
        ' Deletes are keyed by staff ID, not row ID.
        Assert.Equal(1, dal.Delete_ThuNhapKhac(cb))
        Assert.Equal(1, dal.Delete_ThuNhapKhac(cb2))
        Assert.Equal(0, dal.Load_ThuNhapKhac(cb).Rows.Count)
        DropPhongBan(pb)
    End Sub
End Class
