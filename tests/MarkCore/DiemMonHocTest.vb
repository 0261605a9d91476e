Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>
''' Tests DiemMonHoc for a class. ClassMarks builds the marks object from the class's student list,
''' as the mark screens do. Marks are pushed into that object in memory and saved in two stages,
''' components with attendance and then exams; the stored course grades are then checked. The other
''' tests call the grade rules directly on a Diem built by Marks: the absence bar, rounding and
''' letter conversion, resits, rules for particular units, component weights, culture-safe updates
''' and parent courses.
''' </summary>
Public Class DiemMonHocTest
    ''' <summary>The class's marks object, built as the mark screens build it.</summary>
    Private Shared Function ClassMarks(ByVal data As MarkCoreData) As DiemMonHoc
        ' The student list is loaded first because the constructor takes it along with the system,
        ' term, year, course and class.
        Dim students As DataTable = New DiemMonHoc().DanhSachSinhVienLopNienChe_Load_List(data.ID_lop)
        Return New DiemMonHoc(data.ID_he, 1, 1, MarkCoreData.Nam_hoc, data.ID_mon, data.ID_lop.ToString(), students)
    End Function

    <Fact>
    Public Sub ClassMarks_AreSaved_TheAbsentStudentIsBarred_AndCourseGradesAreComputed()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            Assert.Equal(2, dm.ThanhPhanDiem.Count)
            Dim marks(,) As Double = {{9, 8}, {6, 3}, {5, 6}}
            For i As Integer = 0 To 2
                Dim d As Diem = data.NewDiem(i)
                ' -1 adds the student's Diem. The second push passes the index the default member
                ' finds for that ID_diem, so the KT mark joins the same entry.
                dm.Push_DiemThanhPhan(-1, d, data.Component(data.CC, marks(i, 0)))
                dm.Push_DiemThanhPhan(dm(d.ID_diem), d, data.Component(data.KT, marks(i, 1)))
            Next
            ' 10 of the course's 30 periods missed is over the 20% of rule set 43.
            Dim absence As New DiemDanh()
            absence.Edited = True : absence.Lan_hoc_dd = 1 : absence.Hoc_ky_dd = 1 : absence.Nam_hoc_dd = MarkCoreData.Nam_hoc : absence.So_tiet_nghi = 10
            ' 10 of 30 periods is about 33%, over the 20% limit, so the save writes a 'K' bar for
            ' student 2 only.
            dm.Push_DiemDanh(2, dm.getDiem(2), -1, absence)
            Assert.True(dm.Save_DiemThanhPhanVaDiemDanh(1))
            Assert.Equal("K", MarkCoreData.Value("SELECT Ky_hieu_khong_thi FROM svDiemKhongThi kt JOIN svDiem d ON d.ID_diem = kt.ID_diem WHERE d.ID_sv = " & data.ID_sv(2)))
            Assert.Null(MarkCoreData.Value("SELECT Ky_hieu_khong_thi FROM svDiemKhongThi kt JOIN svDiem d ON d.ID_diem = kt.ID_diem WHERE d.ID_sv = " & data.ID_sv(0)))

            ' The exam marks, entered on the class's marks as loaded again
            dm = ClassMarks(data)
            Assert.Equal(3, dm.Count)
            ' Exam(1, 7) is a first-sitting exam mark of 7.
            dm.Push_DiemThiLyThuyet(0, dm.getDiem(0), -1, data.Exam(1, 7))
            dm.Push_DiemThiLyThuyet(1, dm.getDiem(1), -1, data.Exam(1, 2))
            Assert.True(dm.Save_DiemThiLyThuyetVaThucHanh(1))
            ' (9*10 + 8*30 + 7*60) / 100 = 7.5, a B worth 3; (6*10 + 3*30 + 2*60) / 100 = 2.7, an F.
            Assert.Equal(7.5, CDbl(data.CourseGrade(0, "TBCHP")))
            Assert.Equal("B", data.CourseGrade(0, "Diem_chu"))
            Assert.Equal(3.0, CDbl(data.CourseGrade(0, "Diem_so")))
            Assert.Equal("F", data.CourseGrade(1, "Diem_chu"))
            Dim grid As DataView = ClassMarks(data).Load_DanhSachDiemThi(1)
            grid.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal(7.5, CDbl(grid(0)("TBCMH")))

            ' Lock and publish the exam mark; then a new scale gives new letters for the stored grades.
            Assert.Equal(1, dm.Locked_DiemThi(dm.getDiem(0).ID_diem, 1, 1, 1, MarkCoreData.Nam_hoc, True))
            Assert.Equal(1, dm.Published_DiemThi(dm.getDiem(0).ID_diem, 1, 1, 1, MarkCoreData.Nam_hoc, True))
            ' The B band now starts at 7.6 and the C band ends at 7.5, so the stored 7.5 must turn
            ' into a C when the letters are recomputed.
            GarviLin.Machine.UDB.Execute("UPDATE svDiemQuyDoi SET Tu_diem = 7.6 WHERE Diem_chu = 'B' AND ID_he = " & data.ID_he)
            GarviLin.Machine.UDB.Execute("UPDATE svDiemQuyDoi SET Den_diem = 7.5 WHERE Diem_chu = 'C' AND ID_he = " & data.ID_he)
            Dim lop As New Lop()
            lop.ID_he = data.ID_he : lop.dsID_lop = data.ID_lop.ToString()
            ' The letters of the stored grades are recomputed from the changed scale for term 1 of
            ' the year.
            dm.TinhLaiDiemQuyDoi(1, MarkCoreData.Nam_hoc, lop)
            Assert.Equal("C", data.CourseGrade(0, "Diem_chu"))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub ACourseGrade_IsRewrittenWithItsDecimals_UnderTheVietnameseCulture()
        Dim data As New MarkCoreData()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            data.AddCourseGrades(0, data.ID_mon, 4.2)
            Dim idHp As Integer = CInt(data.CourseGrade(0, "ID_diem_hp"))
            ' vi-VN writes 1.5 as "1,5". The stored Diem_so must still read back as 1.5, and the
            ' original culture is restored in Finally.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("vi-VN")
            Assert.Equal(1, New DiemMonHoc().Update_DiemHocPhan(idHp, "D", 1.5))
            Assert.Equal(1.5, CDbl(data.CourseGrade(0, "Diem_so")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            data.Remove()
        End Try
    End Sub

    ''' <summary>Student 1's marks held in memory: the two components and the exam sittings given.</summary>
    Private Shared Function Marks(ByVal data As MarkCoreData, ByVal cc As Double, ByVal kt As Double, ByVal ParamArray exams() As DiemThi) As Diem
        Dim d As Diem = data.NewDiem(0)
        ' The 30 theory periods are the base that the absence percentage is taken over.
        d.So_tiet_ly_thuyet = 30
        d.dsDiemThanhPhan.Add(data.Component(data.CC, cc))
        d.dsDiemThanhPhan.Add(data.Component(data.KT, kt))
        For Each e As DiemThi In exams
            d.dsDiemThi.Add(e)
        Next
        Return d
    End Function

    <Fact>
    Public Sub Absences_UpToTheLimitAreAllowed_OneMoreBarsFromTheExam()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            Dim barred As Boolean = False
            For Each missed As Integer In {6, 7}
                Dim d As Diem = Marks(data, 8, 8)
                Dim absence As New DiemDanh()
                absence.So_tiet_nghi = missed
                d.dsDiemDanh.Add(absence)
                Dim reason As String = dm.KhongDuDieuKienDuThi(dm.ThanhPhanDiem, d, "", False, False, barred)
                ' 6 of 30 periods is exactly 20%; 7 is over it.
                Assert.Equal(If(missed = 6, "", "Nghỉ quá 20% số tiết"), reason)
            Next
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub AttendanceSummary_BarsEachCourseByItsOwnLimit_TheoryAndPractice()
        Dim data As New MarkCoreData()
        Try
            ' Practice courses get a 50% absence limit; theory keeps the 20% of rule set 43.
            DiemHocVuTest.RuleSet(data, "Phan_tram_so_tiet_nghi_thuc_hanh", "50")
            Dim practice As Integer = data.NewCourse("TH")
            ' The new course becomes practice only, with 30 practice periods, so its limit is 50%.
            GarviLin.Machine.UDB.Execute("UPDATE svChuongTrinhDaoTaoChiTiet SET Mon_thuc_hanh = 1, Ly_thuyet = 0, Thuc_hanh = 30 WHERE ID_mon = " & practice)
            ' 9 of 30 periods missed in each course: over the theory limit of 20%, under the practice limit of 50%.
            For Each mon As Integer In {data.ID_mon, practice}
                GarviLin.Machine.UDB.Execute("INSERT INTO svDiemDanhChiTiet (ID_sv, ID_mon, Hoc_ky, Nam_hoc, So_tiet_nghi) VALUES (" & data.ID_sv(0) & ", " & mon & ", 1, '" & MarkCoreData.Nam_hoc & "', 9)")
            Next
            ' The summary turns the detailed absences into bars per course.
            ClassMarks(data).TongHop_DuLieu_DiemDanhChiTiet(1, MarkCoreData.Nam_hoc, data.ID_lop.ToString(), "test")
            Dim q As String = "SELECT Ly_do_kt FROM svDiemKhongThi kt JOIN svDiem d ON d.ID_diem = kt.ID_diem WHERE d.ID_sv = " & data.ID_sv(0) & " AND d.ID_mon = "
            Assert.Equal("Nghỉ quá 20% số tiết", MarkCoreData.Value(q & data.ID_mon))
            Assert.Null(MarkCoreData.Value(q & practice))
        Finally
            GarviLin.Machine.UDB.Execute("DELETE FROM svDiemDanhChiTiet WHERE ID_sv = " & data.ID_sv(0))
            DiemHocVuTest.Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub CourseGrades_AreRoundedHalfUp_AndConvertedByTheSystemsScale()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            ' (8*10 + 7*30 + 6.75*60) / 100 = 6.95, kept to one decimal by rule set 43.
            Assert.Equal(7.0, dm.DiemTBCHP(1, 1, 1, MarkCoreData.Nam_hoc, Marks(data, 8, 7, data.Exam(1, 6.75)), dm.ThanhPhanDiem, "", False, False).TBCHP)
            ' 8.5 is the lowest A on the scale and 8.4 falls to a B.
            Assert.Equal("A", dm.QuyDoiDiemChu(8.5))
            Assert.Equal("B", dm.QuyDoiDiemChu(8.4))
            Assert.Equal("F", dm.QuyDoiDiemChu(3.9))
            ' 5.4 converts to the numeric grade 1.0 on the system's scale.
            Assert.Equal(1.0, dm.QuyDoiDiemSo(5.4))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub Resits_AnNCResitIsAveragedWithTheFirst_AndRule81ResitsAreCappedAtSeven()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            ' An NC resit below the first sitting counts as their mean: (7 + 5) / 2 = 6, so (100 + 270 + 360) / 100.
            Dim nc As Diem = Marks(data, 10, 9, data.Exam(1, 7), data.Exam(2, 5, "NC"))
            Assert.Equal(7.3, dm.DiemTBCHP(2, 1, 1, MarkCoreData.Nam_hoc, nc, dm.ThanhPhanDiem, "", False, False).TBCHP)
            ' Under rule set 81 at DHLDXH a resit grade above 7 (here 9.1) becomes 7; the first sitting is not capped.
            dm.Don_vi_su_dung = "DHLDXH"
            dm.QuyChe.Quy_che = 81
            Dim resit As Diem = Marks(data, 10, 9, data.Exam(1, 3), data.Exam(2, 9))
            ' First sitting: (10*10 + 9*30 + 3*60) / 100 = 5.5, with no cap.
            Assert.Equal(5.5, dm.DiemTBCHP(1, 1, 1, MarkCoreData.Nam_hoc, resit, dm.ThanhPhanDiem, "", False, False).TBCHP)
            ' Resit: (100 + 270 + 9*60) / 100 = 9.1, which the cap holds at 7.
            Assert.Equal(7.0, dm.DiemTBCHP(2, 1, 1, MarkCoreData.Nam_hoc, resit, dm.ThanhPhanDiem, "", False, False).TBCHP)
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub ACombinedCourse_AtDHKTYTHD_HasNoGradeWhileItsPracticalExamIsUnmarked()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            dm.Don_vi_su_dung = "DHKTYTHD"
            Dim d As Diem = Marks(data, 8, 7, data.Exam(1, 6))
            d.Mon_ly_thuyet_thuc_hanh = True : d.So_hoc_trinh = 3 : d.So_hoc_trinh_thuc_hanh = 1
            ' -1.0 means no grade is given while the practical part has no mark.
            Assert.Equal(-1.0, dm.DiemTBCHP(1, 1, 1, MarkCoreData.Nam_hoc, d, dm.ThanhPhanDiem, "", False, False).TBCHP)
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub AFractionalComponentWeight_SavedWithTheMarks_IsTheWeightTheClassReloads()
        Dim data As New MarkCoreData()
        Try
            Dim dm As DiemMonHoc = ClassMarks(data)
            Dim d As Diem = data.NewDiem(0)
            Dim kt As DiemThanhPhan = data.Component(data.KT, 8)
            ' A fractional weight of 0.4 is saved with the mark, and the reloaded class components
            ' must carry it unchanged.
            kt.Ty_le = 0.4
            dm.Push_DiemThanhPhan(-1, d, kt)
            Assert.True(dm.Save_DiemThanhPhanVaDiemDanh(1))
            Dim components As ThanhPhanDiem = ClassMarks(data).ThanhPhanDiem
            ' Tim_idx finds the component's position by its id.
            Assert.Equal(0.4, components(components.Tim_idx(data.KT)).Ty_le)
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub AParentCourse_GetsTheAverageOfItsParts_AndIsLocked()
        Dim data As New MarkCoreData()
        Try
            Dim parent As Integer = data.NewCourse("P")
            Dim part2 As Integer = data.NewCourse("B", parent)
            ' The fixture course is made the second part of the parent, so the parent has two
            ' parts.
            GarviLin.Machine.UDB.Execute("UPDATE svChuongTrinhDaoTaoChiTiet SET ID_mon_cha = " & parent & " WHERE ID_mon = " & data.ID_mon)
            data.AddCourseGrades(2, data.ID_mon, 7.5)
            data.AddCourseGrades(2, part2, 8.5)
            ClassMarks(data).TinhLaiDiemMonHocCha(1, MarkCoreData.Nam_hoc)
            ' The parent gets the mean of its parts, (7.5 + 8.5) / 2 = 8.0, a B, and is locked.
            Assert.Equal(8.0, CDbl(data.CourseGrade(2, "TBCHP", parent)))
            Assert.Equal("B", data.CourseGrade(2, "Diem_chu", parent))
            Assert.Equal(1, CInt(MarkCoreData.Value("SELECT Locked FROM svDiem WHERE ID_mon = " & parent & " AND ID_sv = " & data.ID_sv(2))))
        Finally
            data.Remove()
        End Try
    End Sub
End Class
