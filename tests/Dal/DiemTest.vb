Imports GarviLin.DAL.DBManager
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
Imports Xunit

' Diem_DAL and ThongTinDiemSinhVien_DAL (which repeats eight of Diem_DAL's procedures) share this test.
Public Class DiemTest
    <Fact>
    Public Sub Marks_AreEnteredListedSummedLockedMovedAndCheckedForGraduation()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim sv As Integer = NewStudent(lop, "An")
        Dim mon As Integer = NewMon()
        ' A fresh Nam_hoc string is built each run; all mark rows below carry it.
        Dim nh As String = "2" & New Random().Next(100, 999) & "-D"
        UDB.Execute("INSERT INTO svChuongTrinhDaoTao (ID_he, Ten_chuong_trinh) VALUES (" & prog(0) & ", 'D" & lop & "')")
        ' The programme is named after lop, so its ID_dt can be found by that name.
        Dim dt As Integer = IdOf("SELECT ID_dt FROM svChuongTrinhDaoTao WHERE Ten_chuong_trinh = 'D" & lop & "'")
        ' mon sits in term 1 of programme dt with So_hoc_trinh 3. Check_MonBatBuoc_SV_List later
        ' returns this one subject.
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu, So_hoc_trinh) VALUES (" & dt & ", " & mon & ", 1, 3)")
        UDB.Execute("INSERT INTO svThanhPhanMon (Ky_hieu, Ten_thanh_phan, Ty_le, ID_he) VALUES ('" & FreshCode("TP") & "', N'Giữa kỳ', 30, " & prog(0) & ")")
        ' tp is taken as the highest ID_thanh_phan, which the test treats as the component just
        ' inserted at weight 30.
        Dim tp As Integer = IdOf("SELECT MAX(ID_thanh_phan) FROM svThanhPhanMon")
        Dim dal As New Diem_DAL()
        Dim d As New Diem()
        ' An empty ID_dv is used here and passed as the unit argument throughout.
        d.ID_dv = "" : d.ID_sv = sv : d.ID_mon = mon : d.ID_dt = dt : d.Hoc_ky = 1 : d.Nam_hoc = nh
        ' Insert_Diem returns the new mark id. CheckExist_svDiem returns that same id for the same
        ' unit, student, subject and programme.
        Dim id As Integer = dal.Insert_Diem(d)
        Assert.Equal(id, CInt(dal.CheckExist_svDiem("", sv, mon, dt)))
        Dim thi As New DiemThi()
        ' First sitting, exam mark 3, in term 1 of nh.
        thi.Lan_thi = 1 : thi.Diem_thi = 3 : thi.Hoc_ky_thi = 1 : thi.Nam_hoc_thi = nh : thi.UserName = "gv"
        Assert.Equal(1, dal.Insert_DiemThi(id, thi))
        Assert.Equal(1, dal.CheckExist_DiemThi(id, 1, 1, nh))
        Dim dtp As New DiemThanhPhan()
        ' Component mark 8 at weight 30, on the component tp made above.
        dtp.ID_thanh_phan = tp : dtp.Diem = 8 : dtp.Ty_le = 30 : dtp.Hoc_ky_TP = 1 : dtp.Nam_hoc_TP = nh
        Assert.Equal(1, dal.Insert_DiemThanhPhan(id, dtp))
        Assert.Equal(1, dal.CheckExist_DiemThanhPhanID_diem(id))
        Dim th As New DiemThucHanh()
        ' Practical mark 7. ThongTinDiemSinhVien_DAL reads it back further down.
        th.Lan_thi_thuc_hanh = 1 : th.Diem_thuc_hanh = 7 : th.Hoc_ky_thuc_hanh = 1 : th.Nam_hoc_thuc_hanh = nh
        Assert.Equal(1, dal.Insert_DiemThucHanh(id, th))
        Assert.Equal(1, dal.Load_DiemThi("", sv, mon).Rows.Count)
        Assert.Equal(1, dal.Load_DiemThi_List("", lop.ToString(), 1, nh).Rows.Count)
        Assert.Equal(1, dal.Load_DiemThanhPhan_List("", lop.ToString(), 1, nh).Rows.Count)
        Assert.Equal(1, dal.Load_Diem_List("", lop.ToString(), 1, nh).Rows.Count)
        ' The summary list has 3 rows for this one mark record, while the variant without
        ' components has 2.
        Assert.Equal(3, dal.Load_Diem_TongHop_List("", lop.ToString(), 1, nh).Rows.Count)
        Assert.Equal(2, dal.Load_Diem_TongHop_KhongThanhPhan_TheoKyGoc_List("", lop.ToString(), 1, nh).Rows.Count)
        Assert.Equal(tp, CInt(dal.Load_ThanhPhanMon_TheoLop(lop.ToString()).Rows(0)("ID_thanh_phan")))
        ' With exam mark 3 from the first sitting, the student shows once in the retake summary.
        Assert.Equal(1, dal.Load_TongHopThiLai_List("", lop.ToString(), 1, nh).Rows.Count)
        Assert.Equal(1, dal.Check_MonBatBuoc_SV_List(sv, dt).Rows.Count)
        ' After Update_DiemThiLock on sitting 1, the exam row's Locked column reads 1.
        Assert.Equal(1, dal.Update_DiemThiLock(id, 1, 1, 1, nh))
        Assert.Equal(1, CInt(dal.Load_DiemThi("", sv, mon).Rows(0)("Locked")))
        Assert.Equal(1, dal.Lock_UnLock_Diem(sv, mon, 0, 0))
        Dim info As New ThongTinDiemSinhVien_DAL()
        ' A separate DAL reads the practical mark 7 written through Diem_DAL, by the same mark id.
        Assert.Equal(7.0, CDbl(info.getThongTinDiemThucHanh(id).Rows(0)("Diem_thuc_hanh")))
        Assert.Equal(1, info.getDiemSinhVien_DiemThucHanhExcel(sv, mon, "").Rows.Count)
        ' d is reused with term 2. CheckExist_DiemChuyenKy finds the term 1 record, and
        ' Update_DiemChuyenKy returns that record's id.
        d.Hoc_ky = 2
        Assert.Equal(1, dal.CheckExist_DiemChuyenKy(d))
        Assert.Equal(id, CInt(dal.Update_DiemChuyenKy(d)))
        ' After the move, the term 1 mark list for nh is empty.
        Assert.Equal(0, dal.Load_Diem_List("", lop.ToString(), 1, nh).Rows.Count)
        ' Deleting component tp from the mark record leaves no component marks on id.
        Assert.Equal(1, dal.Delete_DiemThanhPhanBangDiem(id, tp, 1, nh, "gv"))
        Assert.Equal(0, dal.CheckExist_DiemThanhPhanID_diem(id))
        ' The component rows of prog(0) are removed, because the test created them directly.
        UDB.Execute("DELETE FROM svThanhPhanMon WHERE ID_he = " & prog(0))
    End Sub
End Class
