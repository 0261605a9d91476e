Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class DuBaoLopTinChiTest
    <Fact>
    Public Sub Forecast_CountsFirstTimeRetakeAndLateStudents_AndIsStoredPerClass()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        ' If the new class has no programme (IdOf gives 0), one is made and named after lop.
        Dim dt As Integer = IdOf("SELECT ID_dt FROM svLop WHERE ID_lop = " & lop)
        If dt = 0 Then
            UDB.Execute("INSERT INTO svChuongTrinhDaoTao (ID_he, Ten_chuong_trinh) VALUES (" & prog(0) & ", 'CT" & lop & "')")
            dt = IdOf("SELECT ID_dt FROM svChuongTrinhDaoTao WHERE Ten_chuong_trinh = 'CT" & lop & "'")
        End If
        Dim m1 As Integer = NewMon(), m2 As Integer = NewMon()
        ' m1 sits in term 1 with 2 credits, m2 in term 2 with 3.
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu, So_hoc_trinh) VALUES (" & dt & ", " & m1 & ", 1, 2), (" & dt & ", " & m2 & ", 2, 3)")
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình"), NewStudent(lop, "Chi")}
        ' Only sv(0) has a mark on m2, with TBCHP 3.
        UDB.Execute("INSERT INTO svDiem (ID_sv, ID_mon, ID_dt) VALUES (" & sv(0) & ", " & m2 & ", " & dt & ")")
        UDB.Execute("INSERT INTO svDiemHocPhan (ID_diem, TBCHP) SELECT ID_diem, 3 FROM svDiem WHERE ID_sv = " & sv(0))
        Dim dal As New DuBaoLopTinChi_DAL()
        ' For term 2, the two students with no m2 mark count as first-time and sv(0) as a retake.
        Assert.Equal(2, CInt(dal.TongHop_DuBaoLopTinChi_HocLan1(lop, dt, 2).Rows(0)("So_sv")))
        Assert.Equal(1, CInt(dal.TongHop_DuBaoLopTinChi_HocLai(lop, dt, 2).Rows(0)("So_sv")))
        ' Asked about term 2, the not-yet-studied list gives m1 from term 1 with all 3 students,
        ' since none has a mark on it.
        Dim chuaHoc As DataTable = dal.TongHop_DuBaoLopTinChi_ChuaHoc(lop, dt, 2)
        Assert.Equal(m1, CInt(chuaHoc.Rows(0)("ID_mon")))
        Assert.Equal(3, CInt(chuaHoc.Rows(0)("So_sv")))
        Assert.Equal(0, dal.TongHop_DuBaoLopTinChi_HocNganh2(lop, dt, 2).Rows.Count)

        Dim lop2 As Integer = NewLop(prog)
        ' The same forecast row is stored for lop and a second class, each with 2 first-time
        ' students, 1 retake and 30 theory periods.
        For Each l As Integer In {lop, lop2}
            Dim obj As New DuBaoLopTinChi()
            obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.ID_mon = m2 : obj.So_tin_chi = 3 : obj.ID_lop = l
            obj.So_sv_hoc_lan1 = 2 : obj.So_sv_hoc_lai = 1 : obj.Ly_thuyet = 30
            Assert.Equal(1, dal.Insert_DuBaoLopTinChi(obj))
        Next
        ' The check is keyed by term, year, subject, credits and class; term 2 finds nothing.
        Assert.True(dal.CheckExist_DuBaoLopTinChi(1, "2030-2031", m2, 3, lop2))
        Assert.False(dal.CheckExist_DuBaoLopTinChi(2, "2030-2031", m2, 3, lop2))
        Dim upd As New DuBaoLopTinChi()
        ' Three partial updates on the lop2 row write first-time 5, not-yet-studied 4 and
        ' second-major 1.
        upd.So_sv_hoc_lan1 = 5 : upd.So_sv_chua_hoc = 4 : upd.So_sv_hoc_nganh2 = 1 : upd.Ly_thuyet = 30
        Assert.Equal(1, dal.Update_DuBaoLopTinChi_HocLan1(upd, 1, "2030-2031", m2, 3, lop2))
        Assert.Equal(1, dal.Update_DuBaoLopTinChi_ChuaHoc(upd, 1, "2030-2031", m2, 3, lop2))
        Assert.Equal(1, dal.Update_DuBaoLopTinChi_HocNganh2(upd, 1, "2030-2031", m2, 3, lop2))
        Dim ds As String = lop & "," & lop2
        ' Over both classes, So_sv_hoc_lan1 is 2 + 5 = 7. Tong_so_sv is 14: lop's 2 + 1 plus
        ' lop2's 5 + 1 + 4 + 1.
        Dim tong As DataRow = dal.Load_DuBaoLopTinChi(1, "2030-2031", ds).Rows(0)
        Assert.Equal(7, CInt(tong("So_sv_hoc_lan1")))
        Assert.Equal(14, CInt(tong("Tong_so_sv")))
        Assert.Equal(2, dal.Load_DuBaoLopTinChi_Lop(1, "2030-2031", ds).Rows.Count)
        ' Deleting by term, year, subject and credits removes the rows of both classes.
        Assert.Equal(2, dal.Delete_DuBaoLopTinChi(1, "2030-2031", m2, 3))
        Assert.Equal(0, dal.Load_DuBaoLopTinChi_Lop(1, "2030-2031", ds).Rows.Count)
    End Sub
End Class
