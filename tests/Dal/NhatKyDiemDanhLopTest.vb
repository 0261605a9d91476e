Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class NhatKyDiemDanhLopTest
    <Fact>
    Public Sub SessionLog_IsWrittenCheckedChangedSummedPerLecturerAndRemoved()
        TestDatabase.Connect()
        ' NewProgramme returns an array. Element 0 is later used as ID_he, and element 1 is passed
        ' to NewGiaoVien.
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim gv As Integer = NewGiaoVien(prog(1))
        Dim mon As Integer = NewMon()
        Dim dal As New NhatKyDiemDanhLop_DAL()
        Dim obj As New NhatKyDiemDanhLop()
        obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.ID_lop = lop : obj.ID_mon = mon : obj.ID_cb = gv : obj.Ca_hoc = 1
        obj.Si_so_lop = 40 : obj.Si_so_di_hoc = 38 : obj.Tong_so_tiet = 3 : obj.So_tiet_day = 3 : obj.CreateDate = Date.Now
        ' The same object is saved for 1 and 2 October with only the date changed. CheckExist
        ' returns 0 before each insert, so the date is part of what it matches.
        For d As Integer = 1 To 2
            obj.Ngay_diem_danh = New Date(2030, 10, d)
            Assert.Equal(0, dal.CheckExist_NhatKyDiemDanhLop(obj))
            Assert.Equal(1, dal.Insert_NhatKyDiemDanhLop(obj))
        Next
        ' After the loop obj still holds 2 October, so id belongs to that session.
        Dim id As Integer = dal.CheckExist_NhatKyDiemDanhLop(obj)
        Assert.True(id > 0)
        ' That session's taught periods drop from 3 to 2, and it is marked Nghi_hoc.
        obj.So_tiet_day = 2 : obj.Nghi_hoc = True : obj.ModifyDate = Date.Now
        Assert.Equal(1, dal.Update_NhatKyDiemDanhLop(obj, id))
        Assert.Equal(2, dal.NhatKyDiemDanhLop_Load(lop.ToString(), 1, "2030-2031").Rows.Count)
        ' The October summary adds 3 + 2 = 5 periods taught and counts the one session with
        ' Nghi_hoc set.
        Dim tong As DataRow = dal.TongHop_DiemDanhCongGiangVien_Load_List(New Date(2030, 10, 1), New Date(2030, 10, 31), 0, lop.ToString()).Rows(0)
        Assert.Equal(5, CInt(tong("So_tiet_day")))
        Assert.Equal(1, CInt(tong("So_buoi_nghi")))
        ' Passing 2 instead of 0 as the third argument is expected to return no rows for this
        ' class.
        Assert.Equal(0, dal.TongHop_DiemDanhCongGiangVien_Load_List(New Date(2030, 10, 1), New Date(2030, 10, 31), 2, lop.ToString()).Rows.Count)
        Assert.Equal(2, dal.NhatKyDiemDanhLop_Load_List().Select("ID_lop = " & lop).Length)
        ' A programme named "NK" & lop is created with raw SQL so it can be found by name. The
        ' class is linked to it and the course is added at Ky_thu 1, which the per-class query
        ' then returns.
        UDB.Execute("INSERT INTO svChuongTrinhDaoTao (ID_he, Ten_chuong_trinh) VALUES (" & prog(0) & ", 'NK" & lop & "')")
        Dim dt As Integer = IdOf("SELECT ID_dt FROM svChuongTrinhDaoTao WHERE Ten_chuong_trinh = 'NK" & lop & "'")
        UDB.Execute("UPDATE svLop SET ID_dt = " & dt & " WHERE ID_lop = " & lop)
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu) VALUES (" & dt & ", " & mon & ", 1)")
        Assert.Equal(mon, CInt(dal.ChuongTrinhDaoTaoChiTietTheoLop_Load_List(lop).Rows(0)("ID_mon")))
        ' Deleting the 2 October session leaves only the 1 October one.
        Assert.Equal(1, dal.Delete_NhatKyDiemDanhLop(id))
        Assert.Equal(1, dal.NhatKyDiemDanhLop_Load(lop.ToString(), 1, "2030-2031").Rows.Count)
    End Sub
End Class
