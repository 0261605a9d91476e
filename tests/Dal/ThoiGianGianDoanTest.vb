Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThoiGianGianDoanTest
    ''' <summary>Interruptions of service: add two, load, list by department, edit, remove.</summary>
    <Fact>
    Public Sub ThoiGianGianDoan_ManagesTheInterruptions()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        ' A new department and one staff member in it hold this test's rows. DropPhongBan at the
        ' end removes the department.
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New ThoiGianGianDoan_DAL()
        ' The first interruption has both dates and Khong_xet_len_luong True. The second has no
        ' end date.
        Assert.Equal(1, dal.Insert_ThoiGianGianDoan(New ThoiGianGianDoan With {.ID_can_bo = cb, .Tu_ngay = #1/1/2015#, .Den_ngay = #6/30/2015#, .Noi_dung_gian_doan = "Nghi khong luong", .Khong_xet_len_luong = True}))
        Assert.Equal(1, dal.Insert_ThoiGianGianDoan(New ThoiGianGianDoan With {.ID_can_bo = cb, .Tu_ngay = #1/1/2018#, .Noi_dung_gian_doan = "Di hoc"}))
        Dim dt As DataTable = dal.Load_ThoiGianGianDoan(cb)
        ' Loading by staff returns both rows. The next lines rely on the 2015 entry coming back as
        ' row 0 and the 2018 entry as row 1.
        Assert.Equal(2, dt.Rows.Count)
        Assert.True(CBool(dt.Rows(0)("Khong_xet_len_luong")))
        ' The department list takes the department ID as a string.
        Assert.Equal(2, dal.Load_ThoiGianGianDoan_List(pb.ToString()).Rows.Count)
        Dim id As Integer = CInt(dt.Rows(1)("ID_thoi_gian"))
        Assert.Equal(1, dal.Update_ThoiGianGianDoan(New ThoiGianGianDoan With {.ID_thoi_gian = id, .ID_can_bo = cb, .Tu_ngay = #1/1/2018#, .Den_ngay = #12/31/2018#, .Noi_dung_gian_doan = "Di hoc"}))
        Assert.Equal(#12/31/2018#, CDate(dal.Load_ThoiGianGianDoan(cb).Rows(1)("Den_ngay")))
        Assert.Equal(1, dal.Delete_ThoiGianGianDoan(id))
        Assert.Equal(1, dal.Delete_ThoiGianGianDoan(CInt(dt.Rows(0)("ID_thoi_gian"))))
        ' Both rows are deleted by their ID_thoi_gian, so the staff member has none left.
        Assert.Equal(0, dal.Load_ThoiGianGianDoan(cb).Rows.Count)
        DropPhongBan(pb)
    End Sub
End Class
