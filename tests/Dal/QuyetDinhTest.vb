Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuyetDinh_DAL with two decisions for one staff member: a transfer between two fresh
''' departments, and a retirement to a work status flagged Ve_huu. It covers both existence checks
''' and the loads by staff member, by number, by type and number, and for the retirement decision.
''' It also covers the department and overall lists, a plain update, a correction that records a
''' reason, and deletion.
''' </summary>
Public Class QuyetDinhTest
    ''' <summary>Staff decisions: add a transfer and a retirement, a number that exists, load by staff, number and type,
    ''' list by department, edit, correct, remove.</summary>
    <Fact>
    Public Sub QuyetDinh_ManagesTheDecisions()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim pb2 As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim tt As New TrangThaiLamViec_DAL()
        Dim k As String = FreshCode("Q")
        tt.Insert_TrangThaiLamViec(New TrangThaiLamViec With {.Trang_thai_lam_viec = k, .Ve_huu = True})
        ' The work status id is found by filtering the full list on the fresh code.
        Dim huu As Integer = CInt(tt.Load_TrangThaiLamViec_List().Select("Trang_thai_lam_viec = '" & k & "'")(0)("ID_trang_thai_lam_viec"))
        Dim dal As New QuyetDinh_DAL()
        Dim chuyen As New QuyetDinh With {.ID_can_bo = cb, .Loai_quyet_dinh = 1, .So_quyet_dinh = k & "/1", .Ngay_quyet_dinh = #3/1/2020#, .ID_phong_ban_cu = pb, .ID_phong_ban_moi = pb2}
        Assert.False(dal.CheckExist_QuyetDinh(chuyen))
        Assert.Equal(1, dal.Insert_QuyetDinh(chuyen))
        Assert.True(dal.CheckExist_QuyetDinh(chuyen))
        ' Type 2 carries the new work status instead of departments, and it has its own existence
        ' check.
        Dim nghi As New QuyetDinh With {.ID_can_bo = cb, .Loai_quyet_dinh = 2, .So_quyet_dinh = k & "/2", .Ngay_quyet_dinh = #5/1/2030#, .ID_trang_thai_lam_viec_moi = huu}
        Assert.False(dal.CheckExist_QuyetDinh_NghiHuu(nghi))
        Assert.Equal(1, dal.Insert_QuyetDinh(nghi))
        Assert.True(dal.CheckExist_QuyetDinh_NghiHuu(nghi))
        Dim dt As DataTable = dal.Load_QuyetDinh(cb)
        Assert.Equal(2, dt.Rows.Count)
        ' Row 0 is expected to be the transfer; it is read again after the correction.
        Dim id As Integer = CInt(dt.Rows(0)("ID_quyet_dinh"))
        Assert.Equal(1, dal.Load_QuyetDinh_SoQD(k & "/1").Rows.Count)
        Assert.Equal(1, dal.Load_QuyetDinh_LoaiQuyetDinh(cb, 1, k & "/1").Rows.Count)
        Assert.Equal(k & "/2", CStr(dal.Load_QuyetDinh_LoaiQuyetDinhNghiHuu(cb).Rows(0)("So_quyet_dinh")))
        Assert.Equal(2, dal.Load_QuyetDinh_List(pb.ToString()).Rows.Count)
        Assert.Equal(2, dal.Load_QuyetDinh_List().Select("ID_can_bo = " & cb).Length)
        chuyen.Noi_dung_quyet_dinh = "Chuyen khoa"
        Assert.Equal(1, dal.Update_QuyetDinh(chuyen, id))
        ' The correction changes the number to k/1b, moves the date one day later and stores Sai
        ' so as the reason in Ly_do.
        Assert.Equal(1, dal.Update_QuyetDinh_SuaThongTin(id, k & "/1b", #3/2/2020#, Nothing, Nothing, "Truong", "Hieu truong", "Chuyen khoa", "Sai so", "admin"))
        dt = dal.Load_QuyetDinh(cb)
        Assert.Equal(k & "/1b", CStr(dt.Rows(0)("So_quyet_dinh")))
        Assert.Equal("Sai so", CStr(dt.Rows(0)("Ly_do")))
        Assert.Equal(1, dal.Delete_QuyetDinh(id))
        ' The second id comes from the table reloaded after the correction.
        Assert.Equal(1, dal.Delete_QuyetDinh(CInt(dt.Rows(1)("ID_quyet_dinh"))))
        tt.Delete_TrangThaiLamViec(huu)
        DropPhongBan(pb)
        DropPhongBan(pb2)
    End Sub
End Class
