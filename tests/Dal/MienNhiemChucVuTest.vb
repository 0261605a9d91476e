Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class MienNhiemChucVuTest
    ''' <summary>Dismissals from a post: add for two appointments, load with the post, check, list, edit, remove.</summary>
    <Fact>
    Public Sub MienNhiemChucVu_ManagesTheDismissals()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        ' The post and the appointments have no DAL here, so they are inserted with raw SQL.
        ' LAST_INSERT_ID() in the same batch returns each new key.
        Dim cv As Integer = CInt(UDB.SelectTable("INSERT INTO hrChucVu (Ma_chuc_vu, Ten_chuc_vu) VALUES ('" & FreshCode("V") & "', 'Truong khoa'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        ' There are two appointments to the same post for the same staff member, so each dismissal
        ' can point at its own appointment.
        Dim bn1 As Integer = CInt(UDB.SelectTable("INSERT INTO hrBoNhiemChucVu (ID_can_bo, ID_chuc_vu, Tu_ngay_bo_nhiem) VALUES (" & cb & ", " & cv & ", '2015-01-01'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim bn2 As Integer = CInt(UDB.SelectTable("INSERT INTO hrBoNhiemChucVu (ID_can_bo, ID_chuc_vu, Tu_ngay_bo_nhiem) VALUES (" & cb & ", " & cv & ", '2018-01-01'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dal As New MienNhiemChucVu_DAL()
        ' The existence check is keyed by the appointment ID, not by the staff member.
        Assert.False(dal.CheckExist_MienNhiemChucVu(bn1))
        Assert.Equal(1, dal.Insert_MienNhiemChucVu(New MienNhiemChucVu With {.ID_can_bo = cb, .ID_bo_nhiem_chuc_vu = bn1, .So_quyet_dinh_mien_nhiem = "12/QD", .Ngay_quyet_dinh_mien_nhiem = #1/1/2017#}))
        Assert.Equal(1, dal.Insert_MienNhiemChucVu(New MienNhiemChucVu With {.ID_can_bo = cb, .ID_bo_nhiem_chuc_vu = bn2, .So_quyet_dinh_mien_nhiem = "30/QD", .Ngay_quyet_dinh_mien_nhiem = #1/1/2020#}))
        Assert.True(dal.CheckExist_MienNhiemChucVu(bn1))
        ' The loaded rows carry the post name joined in. The test treats row 0 as the record to
        ' edit and expects it first again on the reload after the edit.
        Dim dt As DataTable = dal.Load_MienNhiemChucVu(cb)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Truong khoa", CStr(dt.Rows(0)("Ten_chuc_vu")))
        ' The full list covers all staff, so it is narrowed to cb before counting.
        Assert.Equal(2, dal.Load_MienNhiemChucVu_List().Select("ID_can_bo = " & cb).Length)
        Dim id As Integer = CInt(dt.Rows(0)("ID_mien_nhiem_chuc_vu"))
        ' The object carries every field again, and only the decision number changes, from 12/QD
        ' to 13/QD.
        Assert.Equal(1, dal.Update_MienNhiemChucVu(New MienNhiemChucVu With {.ID_mien_nhiem_chuc_vu = id, .ID_can_bo = cb, .ID_bo_nhiem_chuc_vu = bn1, .So_quyet_dinh_mien_nhiem = "13/QD", .Ngay_quyet_dinh_mien_nhiem = #1/1/2017#}))
        Assert.Equal("13/QD", CStr(dal.Load_MienNhiemChucVu(cb).Rows(0)("So_quyet_dinh_mien_nhiem")))
        Assert.Equal(1, dal.Delete_MienNhiemChucVu(id))
        ' dt was loaded before the edit and still holds both rows, so the second ID is taken from
        ' it.
        Assert.Equal(1, dal.Delete_MienNhiemChucVu(CInt(dt.Rows(1)("ID_mien_nhiem_chuc_vu"))))
        Assert.False(dal.CheckExist_MienNhiemChucVu(bn1))
        ' Cleanup goes from dependents upward: the dismissals are already gone, then the
        ' appointments, then the post, then the department.
        UDB.Execute("DELETE FROM hrBoNhiemChucVu WHERE ID_can_bo = " & cb)
        UDB.Execute("DELETE FROM hrChucVu WHERE ID_chuc_vu = " & cv)
        DropPhongBan(pb)
    End Sub
End Class
