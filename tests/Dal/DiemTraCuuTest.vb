Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

' The look-ups Diem_DAL's mark import and graduation screens rest on.
Public Class DiemTraCuuTest
    <Fact>
    Public Sub ImportAndGraduationLookUps_FindTheStudentProgrammeDisciplineCertificateAndRanking()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim sv As Integer = NewStudent(lop, "An")
        ' Ma_sv is read back because the import look-ups take the student code, not ID_sv.
        Dim ma As String = UDB.SelectTable("SELECT Ma_sv FROM svHoSoSinhVien WHERE ID_sv = " & sv).Rows(0)(0).ToString()
        Dim mon As Integer = NewMon()
        ' dt2 is a random programme id with no header row. Only the detail row below ties mon to
        ' it.
        Dim dt2 As Integer = New Random().Next(1000000, 2000000000)
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu) VALUES (" & dt2 & ", " & mon & ", 1)")
        Dim dal As New Diem_DAL()
        ' getID_DT2_DiemExcel returns 0 until the student is listed under dt2 in svDanhSachNganh2.
        ' After that it returns dt2.
        Assert.Equal(0, dal.getID_DT2_DiemExcel(mon, ma))
        UDB.Execute("INSERT INTO svDanhSachNganh2 (ID_sv, ID_dt) VALUES (" & sv & ", " & dt2 & ")")
        Assert.Equal(dt2, dal.getID_DT2_DiemExcel(mon, ma))
        Assert.Equal(sv, CInt(dal.getSinhVienInfor_DiemExcel(mon, ma).Rows(0)("ID_sv")))
        ' A code no student has gives an empty table.
        Assert.Equal(0, dal.getSinhVienInfor_DiemExcel(mon, FreshCode("SV")).Rows.Count)
        UDB.Execute("INSERT INTO svKyLuat (ID_sv, Muc_xu_ly) VALUES (" & sv & ", 2)")
        ' With one discipline record at Muc_xu_ly 2, the check is true for 2 and false for 3.
        Assert.True(dal.CheckMucKyLuat_HaLoaiTotNghiep(sv, 2))
        Assert.False(dal.CheckMucKyLuat_HaLoaiTotNghiep(sv, 3))
        UDB.Execute("INSERT INTO svChungChi (Ten_chung_chi) VALUES ('CC" & sv & "')")
        Dim cc As Integer = IdOf("SELECT ID_chung_chi FROM svChungChi WHERE Ten_chung_chi = 'CC" & sv & "'")
        ' The certificate covers mon and a second freshly made subject.
        UDB.Execute("INSERT INTO svChungChiHocPhan (ID_chung_chi, ID_mon) VALUES (" & cc & ", " & mon & "), (" & cc & ", " & NewMon() & ")")
        ' An empty programme argument returns both subjects. Passing dt2 narrows the result to
        ' mon, the only one of the two in dt2's detail rows.
        Assert.Equal(2, dal.LoaLoaiChungChi_DSMon("", cc).Rows.Count)
        Assert.Equal(1, dal.LoaLoaiChungChi_DSMon(dt2.ToString(), cc).Rows.Count)
        ' The ranking bands are on the 4-point scale
        UDB.Execute("INSERT INTO svXepLoaiHocTap (ID_he, Xep_loai, Tu_diem, Den_diem) VALUES (" & prog(0) & ", N'Giỏi', 3.2, 3.59), (" & prog(0) & ", N'Khá', 2.5, 3.19)")
        Dim dtLop As Integer = IdOf("SELECT ID_dt FROM svLop WHERE ID_lop = " & lop)
        Dim sv2 As Integer = NewStudent(lop, "Bình")
        ' TBCHT4 3.4 falls in the Giỏi band 3.2–3.59, and 2.6 in the Khá band 2.5–3.19. That gives
        ' one student per band.
        UDB.Execute("INSERT INTO svDiemToanKhoa (ID_sv, ID_dt, TBCHT10, TBCHT4) VALUES (" & sv & ", " & dtLop & ", 8.5, 3.4), (" & sv2 & ", " & dtLop & ", 6.2, 2.6)")
        Dim pl As DataTable = dal.Load_PhanLoaiKetQuaHocTap(lop.ToString())
        Assert.Equal(1, CInt(pl.Select("Xep_loai = 'Giỏi'")(0)("So_sv")))
        Assert.Equal(1, CInt(pl.Select("Xep_loai = 'Khá'")(0)("So_sv")))
        ' The summary and band rows are removed, because the test inserted them directly.
        UDB.Execute("DELETE FROM svDiemToanKhoa WHERE ID_sv IN (" & sv & ", " & sv2 & ")")
        UDB.Execute("DELETE FROM svXepLoaiHocTap WHERE ID_he = " & prog(0))
    End Sub
End Class
