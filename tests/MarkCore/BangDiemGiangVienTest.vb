Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>
''' Tests the teacher's mark sheet for a credit class, going through DiemMonHoc. The first test
''' builds a credit course and class, enrols three fixture students, and loads the sheet. It then
''' saves component marks and absences, saves exam marks, and checks the stored grades, the exam
''' bar, the resit sheet and the class marks grid. The other tests cover attendance approval and an
''' unknown class type. Each test builds its own MarkCoreData fixture and removes it in Finally.
''' </summary>
Public Class BangDiemGiangVienTest
    <Fact>
    Public Sub Teacher_LoadsACreditClassSheet_SavesComponentsThenExams()
        Dim data As New MarkCoreData()
        Try
            ' The credit course is created for term 1 of the fixture year, and the credit class
            ' under it. The class id is what the sheet loads and the save request carries.
            Dim monTc As Integer = MarkCoreData.NewId("INSERT INTO tkbMonTinChi (ID_mon, ID_he, Hoc_ky, Nam_hoc) VALUES (" & data.ID_mon & ", " & data.ID_he & ", 1, '" & MarkCoreData.Nam_hoc & "')")
            Dim ltc As Integer = MarkCoreData.NewId("INSERT INTO tkbLopTinChi (ID_mon_tc, Ten_lop_tc) VALUES (" & monTc & ", '" & data.Code & "')")
            For i As Integer = 0 To 2
                GarviLin.Machine.UDB.Execute("INSERT INTO svDanhSachLopTinChi (ID_lop_tc, ID_sv) VALUES (" & ltc & ", " & data.ID_sv(i) & ")")
            Next
            ' The sixth argument is 1 here and 2 at the resit load below, where only failed
            ' students come back.
            Dim sheet As ResponseStudentsCreditList = New DiemMonHoc().Load_DanhSachBangDiem_GiangVien(data.ID_mon, ltc, 1, MarkCoreData.Nam_hoc, 1, 1, 1, 0)
            Assert.Equal(ResponseBase.StatusID.Success, sheet.Status)
            Assert.Equal(3, sheet.Data.Count)
            ' Each student carries two component entries. The marks loop tells them apart by
            ' whether ID_Diem equals data.CC.
            Assert.Equal(2, sheet.Data(0).Diems.Count)
            ' Read as pairs per student: 2*i is the CC mark and 2*i+1 the other component. Student
            ' 0 gets 9/8, student 1 gets 6/3 and student 2 gets 5/6.
            Dim marks() As Double = {9, 8, 6, 3, 5, 6}
            For i As Integer = 0 To 2
                Dim student As StudentCredit = sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(i))
                For Each c As DiemThanhPhanGiaoVien In student.Diems
                    c.Diem = If(c.ID_Diem = data.CC, marks(2 * i), marks(2 * i + 1))
                Next
            Next
            ' Student 2's 10 missed periods are what turn into the 'K' bar once the sheet is
            ' saved.
            sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(2)).SoTietNghi = 10
            Dim request As New RequestMarkCreditSave()
            request.RequestID = ltc : request.ID_mon = data.ID_mon : request.Data = sheet.Data
            ' The first save passes False and the exam saves pass True, following the sheet from
            ' component entry to exam entry.
            Assert.Equal("Lưu điểm thành công !", New DiemMonHoc().LuuBangDiem_GiangVien(request, 1, 1, "gv", False, 1))
            Assert.Equal("K", MarkCoreData.Value("SELECT Ky_hieu_khong_thi FROM svDiemKhongThi kt JOIN svDiem d ON d.ID_diem = kt.ID_diem WHERE d.ID_sv = " & data.ID_sv(2)))

            ' The sheet again: it now carries the saved marks; the teacher adds the exam marks.
            sheet = New DiemMonHoc().Load_DanhSachBangDiem_GiangVien(data.ID_mon, ltc, 1, MarkCoreData.Nam_hoc, 1, 1, 1, 0)
            Dim first As StudentCredit = sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(0))
            ' With component weights 10 and 30, (9*10 + 8*30) / 40 = 8.25, which is shown as 8.3
            ' at one decimal.
            Assert.Equal(8.3, first.TBCBP)
            ' The barred student still shows his absences and the bar, and keeps the bar on the next save.
            Dim barred As StudentCredit = sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(2))
            Assert.Equal(New Integer?(10), barred.SoTietNghi)
            Assert.NotEqual("", barred.Khong_du_dieu_kien_thi)
            first.Diem_thi = 7
            sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(1)).Diem_thi = 2
            request.Data = sheet.Data
            Assert.Equal("Lưu điểm thành công !", New DiemMonHoc().LuuBangDiem_GiangVien(request, 1, 1, "gv", True, 1))
            ' (9*10 + 8*30 + 7*60) / 100 = 7.5, a B. Student 1 gets (6*10 + 3*30 + 2*60) / 100 =
            ' 2.7 and fails.
            Assert.Equal(7.5, CDbl(data.CourseGrade(0, "TBCHP")))
            Assert.Equal("B", data.CourseGrade(0, "Diem_chu"))
            Assert.Equal("K", MarkCoreData.Value("SELECT Ky_hieu_khong_thi FROM svDiemKhongThi kt JOIN svDiem d ON d.ID_diem = kt.ID_diem WHERE d.ID_sv = " & data.ID_sv(2)))
            ' The resit sheet of this first-time class lists the failed student only.
            Dim resit As ResponseStudentsCreditList = New DiemMonHoc().Load_DanhSachBangDiem_GiangVien(data.ID_mon, ltc, 1, MarkCoreData.Nam_hoc, 1, 2, 1, 0)
            ' Student 0 passed and student 2 is barred, so only student 1, at 2.7, is on the resit
            ' sheet.
            Assert.Equal(New Integer() {data.ID_sv(1)}, resit.Data.Select(Function(s) s.ID_sv).ToArray())
            ' The credit class's marks object sees the same grades.
            Dim students As DataTable = New DiemMonHoc().Load_DanhSachSinhVienLopTinChi_List(monTc, ltc)
            ' The list of enrolled students feeds the class marks object, and its first-sitting
            ' grid must show the same letter the teacher's save stored.
            Dim grid As DataView = New DiemMonHoc(data.ID_he, 1, 1, MarkCoreData.Nam_hoc, data.ID_mon, monTc, ltc, students).Load_DanhSachDiemThi(1)
            grid.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal("B", grid(0)("Diem_chu").ToString())
            ' A blank exam score with a note (absent) is saved as 0 with the note, not deleted.
            Dim absent As StudentCredit = sheet.Data.First(Function(s) s.ID_sv = data.ID_sv(1))
            absent.Diem_thi = Nothing : absent.Ghi_chu = "V"
            Assert.Equal("Lưu điểm thành công !", New DiemMonHoc().LuuBangDiem_GiangVien(request, 1, 1, "gv", True, 1))
            ' A blank score that carries a note is stored as 0 with the note, so the row survives
            ' rather than being removed.
            Assert.Equal("0:V", MarkCoreData.Value("SELECT CONCAT(th.Diem_thi, ':', th.Ghi_chu) FROM svDiemThi th JOIN svDiem d ON d.ID_diem = th.ID_diem WHERE d.ID_sv = " & data.ID_sv(1)))
        Finally
            ' The fixture is removed even when an assertion fails, so later tests start from the
            ' same data.
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub ApprovingNoAbsence_RemovesThatStudentsAttendanceRowOnly()
        Dim data As New MarkCoreData()
        Try
            Dim dm As New DiemMonHoc()
            Dim rows As String = "SELECT COUNT(*) FROM svDiemDanh dd JOIN svDiem d ON d.ID_diem = dd.ID_diem WHERE d.ID_sv = "
            For i As Integer = 0 To 1
                ' The seventh value, 12, is the periods missed, as the query below reads back from
                ' svDiemDanh.
                Assert.True(dm.DuyetDiemDanh_GiangVien(1, MarkCoreData.Nam_hoc, 1, data.ID_sv(i), data.ID_mon, data.ID_dt, 12, 0, 0, "gv"))
            Next
            Assert.Equal(12, CInt(MarkCoreData.Value("SELECT dd.So_tiet_nghi FROM svDiemDanh dd JOIN svDiem d ON d.ID_diem = dd.ID_diem WHERE d.ID_sv = " & data.ID_sv(0))))
            ' Approving zero missed periods for student 0 must delete only that student's
            ' attendance row, leaving student 1's row untouched.
            Assert.True(dm.DuyetDiemDanh_GiangVien(1, MarkCoreData.Nam_hoc, 1, data.ID_sv(0), data.ID_mon, data.ID_dt, 0, 0, 0, "gv"))
            Assert.Equal(0, CInt(MarkCoreData.Value(rows & data.ID_sv(0))))
            Assert.Equal(1, CInt(MarkCoreData.Value(rows & data.ID_sv(1))))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub AnUnknownClassType_IsReportedAsAnError()
        Dim data As New MarkCoreData()
        Try
            ' Class type 9 is not one the sheet knows, so the call reports a non-success status
            ' and returns no rows instead of throwing.
            Dim sheet As ResponseStudentsCreditList = New DiemMonHoc().Load_DanhSachBangDiem_GiangVien(data.ID_mon, data.ID_lop, 1, MarkCoreData.Nam_hoc, 1, 1, 9, 0)
            Assert.NotEqual(ResponseBase.StatusID.Success, sheet.Status)
            Assert.Empty(sheet.Data)
        Finally
            data.Remove()
        End Try
    End Sub
End Class
