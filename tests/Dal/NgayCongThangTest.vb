Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class NgayCongThangTest
    ''' <summary>Working days: the department's staff for a month, add for one, find it, edit, list all, remove.</summary>
    <Fact>
    Public Sub NgayCongThang_ManagesTheDays()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim dal As New NgayCongThang_DAL()
        ' CheckExist returns the record's ID, or 0 when there is none, rather than a Boolean. That
        ' is why its result is used as the key further down.
        Assert.Equal(0, dal.CheckExist_NgayCongThang(cb, 5, 2026))
        Assert.Equal(1, dal.Insert_NgayCongThang(New NgayCongThang With {.ID_can_bo = cb, .Thang = 5, .Nam = 2026, .So_ngay_cong_thang = 22, .So_ngay_cong_thuc_te = 20}))
        ' cb2's record is for June. In the May list below cb2 still appears, but with a null
        ' ID_ngay_cong_thang.
        Assert.Equal(1, dal.Insert_NgayCongThang(New NgayCongThang With {.ID_can_bo = cb2, .Thang = 6, .Nam = 2026, .So_ngay_cong_thang = 22, .So_ngay_cong_thuc_te = 22}))
        Dim id As Integer = dal.CheckExist_NgayCongThang(cb, 5, 2026)
        Assert.NotEqual(0, id)
        ' The department is passed as a string.
        Dim dt As DataTable = dal.Load_NgayCongThang_Load_List(pb.ToString(), 5, 2026)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(20, CDbl(dt.Select("ID_can_bo = " & cb)(0)("So_ngay_cong_thuc_te")))
        Assert.True(IsDBNull(dt.Select("ID_can_bo = " & cb2)(0)("ID_ngay_cong_thang")))
        ' An empty department string lists May for every department, and narrowing to pb gives
        ' both staff.
        Assert.Equal(2, dal.Load_NgayCongThang_Load_List("", 5, 2026).Select("ID_phong_ban = " & pb).Length)
        ' Update is keyed by ID_ngay_cong_thang, and the actual days change from 20 to 21.
        Assert.Equal(1, dal.Update_NgayCongThang(New NgayCongThang With {.ID_ngay_cong_thang = id, .ID_can_bo = cb, .Thang = 5, .Nam = 2026, .So_ngay_cong_thang = 22, .So_ngay_cong_thuc_te = 21, .CreateUserName = "admin"}))
        Assert.Equal(21, CDbl(dal.Load_NgayCongThang_Load_List(pb.ToString(), 5, 2026).Select("ID_can_bo = " & cb)(0)("So_ngay_cong_thuc_te")))
        ' The _All list takes no month, and it holds both the May and the June record.
        Assert.Equal(2, dal.Load_NgayCongThang_Load_List_All().Select("ID_phong_ban = " & pb).Length)
        Assert.Equal(1, dal.Delete_NgayCongThang(id))
        ' cb2's ID comes from CheckExist with month 6 and goes straight to Delete.
        Assert.Equal(1, dal.Delete_NgayCongThang(dal.CheckExist_NgayCongThang(cb2, 6, 2026)))
        DropPhongBan(pb)
    End Sub
End Class
