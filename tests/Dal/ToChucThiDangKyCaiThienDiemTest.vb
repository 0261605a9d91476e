Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ToChucThiDangKyCaiThienDiemTest
    <Fact>
    Public Sub ImprovementRequests_AreRegisteredApprovedAndWithdrawn_InsideARegistrationWindow()
        TestDatabase.Connect()
        Dim lop As Integer = NewLop()
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        Dim mon As Integer = NewMon()
        ' Builds a random year label, for example 345 gives "2345-X". This makes it unlikely that
        ' rows share a year with data from earlier runs.
        Dim nh As String = "2" & New Random().Next(100, 999) & "-X"
        Dim dal As New ToChucThiDangKyCaiThienDiem_DAL()
        ' Both registration windows open today, last seven days and are created open. The last
        ' argument is True for both.
        Assert.Equal(1, dal.Insert_ToChucThiQuyDinhDangKy(1, nh, Date.Today, Date.Today.AddDays(7), True))
        Assert.Equal(1, dal.Insert_ToChucThiQuyDinhDangKy(2, nh, Date.Today, Date.Today.AddDays(7), True))
        ' Opening term 1 shuts term 2 of the same year.
        Assert.True(dal.Update_ToChucThiQuyDinhDangKy_TrangThai(1, nh) >= 0)
        ' The switch call only has to return a non-negative count. The list then checks the
        ' result: one open window for term 1 and none for term 2.
        Assert.Equal(1, dal.Load_ToChucThiQuyDinhDangKy_List().Select("Nam_hoc = '" & nh & "' AND Hoc_ky = 1 AND Cho_dang_ky = 1").Length)
        Assert.Equal(0, dal.Load_ToChucThiQuyDinhDangKy_List().Select("Nam_hoc = '" & nh & "' AND Hoc_ky = 2 AND Cho_dang_ky = 1").Length)
        For Each s As Integer In sv
            Dim obj As New ToChucThiDangKyCaiThienDiem()
            ' Each request retakes a term 1 mark in term 2 of the same year.
            obj.ID_sv = s : obj.Hoc_ky = 1 : obj.Nam_hoc = nh : obj.ID_mon = mon : obj.Hoc_ky_thi = 2 : obj.Nam_hoc_thi = nh
            ' The existence check is keyed by student, term, year and course, and is False before
            ' each insert.
            Assert.False(dal.CheckExist_ToChucThiDangKyCaiThienDiem(s, 1, nh, mon))
            Assert.Equal(1, dal.Insert_ToChucThiDangKyCaiThienDiem(obj))
        Next
        Assert.True(dal.CheckExist_ToChucThiDangKyCaiThienDiem(sv(0), 1, nh, mon))
        Assert.Equal(1, dal.Duyet_ToChucThiDangKyCaiThienDiem(sv(0), 1, nh, mon, "admin", True))
        Dim upd As New ToChucThiDangKyCaiThienDiem()
        upd.ID_sv = sv(1) : upd.Hoc_ky = 1 : upd.Nam_hoc = nh : upd.ID_mon = mon : upd.Ghi_chu = "Trùng lịch thi"
        ' The update finds the request by the same four keys and here changes only the note.
        Assert.Equal(1, dal.Update_ToChucThiDangKyCaiThienDiem(upd))
        Dim dt As DataTable = dal.Load_DanhsachDangKyCaiThienDiem(1, nh, lop.ToString(), mon)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(1, dt.Select("Duyet = 1 AND UserName = 'admin'").Length)
        Assert.Equal(1, dal.Delete_ToChucThiDangKyCaiThienDiem(sv(1), 1, nh, mon))
        ' Course 0 still returns the one remaining request, so 0 does not filter by course.
        Assert.Equal(1, dal.Load_DanhsachDangKyCaiThienDiem(1, nh, lop.ToString(), 0).Rows.Count)
        ' The windows are removed last, after the requests made inside them.
        Assert.Equal(1, dal.Delete_ToChucThiQuyDinhDangKy(1, nh))
        Assert.Equal(1, dal.Delete_ToChucThiQuyDinhDangKy(2, nh))
    End Sub
End Class
