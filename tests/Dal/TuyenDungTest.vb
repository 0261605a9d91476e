Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Imports GarviLin.Machine

Public Class TuyenDungTest
    ''' <summary>Hiring records: add for two staff, load with the hiring form, check, edit, import over the stored row, remove.</summary>
    <Fact>
    Public Sub TuyenDung_ManagesTheHiring()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        ' Runs the insert and LAST_INSERT_ID in one batch, so the returned table holds the new
        ' form's ID. The next line does the same for the staff type.
        Dim ht As Integer = CInt(UDB.SelectTable("INSERT INTO hrHinhThucTuyenDung (Hinh_thuc_tuyen_dung) VALUES ('Thi tuyen'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dtc As Integer = CInt(UDB.SelectTable("INSERT INTO hrDoiTuongCanBo (Doi_tuong_can_bo) VALUES ('Vien chuc'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dal As New TuyenDung_DAL()
        Assert.False(dal.CheckExist_TuyenDung(cb))
        Assert.Equal(1, dal.Insert_TuyenDung(New TuyenDung With {.ID_can_bo = cb, .ID_hinh_thuc_tuyen_dung = ht, .Ngay_tuyen_dung = #9/1/2010#, .Don_vi_tuyen_dung = "Truong", .Cong_viec_duoc_giao = "Giang day"}))
        Assert.Equal(1, dal.Insert_TuyenDung(New TuyenDung With {.ID_can_bo = cb2, .Ngay_tuyen_dung = #9/1/2012#, .ID_doi_tuong_can_bo = dtc}))
        Assert.True(dal.CheckExist_TuyenDung(cb))
        Dim dt As DataTable = dal.Load_TuyenDung(cb)
        ' Loading by staff ID returns the form's name next to the record.
        Assert.Equal("Thi tuyen", CStr(dt.Rows(0)("Hinh_thuc_tuyen_dung")))
        ' Filtering the full list by department finds both staff members' records.
        Assert.Equal(2, dal.Load_TuyenDung_List().Select("ID_phong_ban = " & pb).Length)
        Dim id As Integer = CInt(dt.Rows(0)("ID_tuyen_dung"))
        ' The update is keyed by the record ID and changes the hiring unit.
        Assert.Equal(1, dal.Update_TuyenDung(New TuyenDung With {.ID_can_bo = cb, .ID_hinh_thuc_tuyen_dung = ht, .Ngay_tuyen_dung = #9/1/2010#, .Don_vi_tuyen_dung = "Khoa Toan"}, id))
        ' The import update takes no record ID and locates the row through ID_can_bo. It sets only
        ' the field of work.
        Assert.Equal(1, dal.Update_TuyenDung_Import_Data(New TuyenDung With {.ID_can_bo = cb, .Linh_vuc_theo_doi = "Dao tao"}))
        dt = dal.Load_TuyenDung(cb)
        Assert.Equal("Khoa Toan", CStr(dt.Rows(0)("Don_vi_tuyen_dung")))
        Assert.Equal("Dao tao", CStr(dt.Rows(0)("Linh_vuc_theo_doi")))
        ' The unit and date set earlier survive the import, so it does not clear fields left unset
        ' on its object.
        Assert.Equal(#9/1/2010#, CDate(dt.Rows(0)("Ngay_tuyen_dung")))
        Assert.Equal("Vien chuc", CStr(dal.Load_TuyenDung(cb2).Rows(0)("Doi_tuong_can_bo")))
        Assert.Equal(1, dal.Load_DoiTuongCanBo_List().Select("ID_doi_tuong_can_bo = " & dtc).Length)
        ' Hiring rows go first, then the form and staff type lookup rows, then the department.
        Assert.Equal(1, dal.Delete_TuyenDung(id))
        Assert.Equal(1, dal.Delete_TuyenDung(CInt(dal.Load_TuyenDung(cb2).Rows(0)("ID_tuyen_dung"))))
        UDB.Execute("DELETE FROM hrHinhThucTuyenDung WHERE ID_hinh_thuc_tuyen_dung = " & ht)
        UDB.Execute("DELETE FROM hrDoiTuongCanBo WHERE ID_doi_tuong_can_bo = " & dtc)
        DropPhongBan(pb)
    End Sub
End Class
