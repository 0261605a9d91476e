Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>J8: one student's transcript, and the transfer of his marks to another programme.</summary>
Public Class DiemSinhVienTest
    <Fact>
    Public Sub Load_BangDiemHocKy_GivesTheTermGrades_AndTheTermAverage()
        Dim data As New MarkCoreData()
        Try
            ' Judging by the assertions below, student 0 has two sittings of data.ID_mon, scoring
            ' 3 and then 7.5.
            data.AddCourseGrades(0, data.ID_mon, 3, 7.5)
            ' This is a second course for student 0 with one sitting of 9.
            data.AddCourseGrades(0, data.NewCourse("2"), 9)
            ' Student 1's grade must not show up in student 0's transcript.
            data.AddCourseGrades(1, data.ID_mon, 5)
            Dim sv As New DiemSinhVien(data.ID_he, data.ID_sv(0), data.ID_dt)
            Dim dv As DataView = sv.Load_BangDiemHocKy(1, MarkCoreData.Nam_hoc)
            ' There is one row per course, not per sitting, so two sittings of one course still
            ' give two rows in all.
            Assert.Equal(2, dv.Count)
            ' Sorting fixes the row order; the assertions expect data.ID_mon's course at index 0.
            dv.Sort = "Ky_hieu"
            Assert.Equal(7.5, CDbl(dv(0)("TBCHP")))      ' the better of the two sittings
            Assert.Equal(3.0, CDbl(dv(0)("TBCHP1")))
            Assert.Equal(2, CInt(dv(0)("So_lan_thi")))
            ' Two 3-credit courses: (22.5 + 27) / 6 = 49.5 / 6 = 8.25.
            Assert.Equal(8.25, sv.DiemTongKet.TBCHT10)   ' (7.5 * 3 + 9 * 3) / 6 credits
            ' Term 2 has no grades, while the whole-course transcript holds both term-1 courses.
            Assert.Equal(0, sv.Load_BangDiemHocKy(2, MarkCoreData.Nam_hoc).Count)
            Assert.Equal(2, sv.Load_BangDiemToanKhoa().Count)
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub Transfer_From_Training1_To_Training2_CopiesTheSharedCourses_AndMovesTheRest()
        Dim data As New MarkCoreData()
        ' The second programme belongs to the same system and is named from data.Code so it can be
        ' found and removed.
        Dim dt2 As Integer = MarkCoreData.NewId("INSERT INTO svChuongTrinhDaoTao (ID_he, Khoa_hoc, Ten_chuong_trinh) VALUES (" & data.ID_he & ", 2026, '" & data.Code & "-2')")
        Try
            Dim other As Integer = data.NewCourse("2")
            ' Only data.ID_mon is in programme 2, so the second course is not shared between the
            ' programmes.
            UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, So_hoc_trinh) VALUES (" & dt2 & ", " & data.ID_mon & ", 3)")
            data.AddCourseGrades(0, data.ID_mon, 3, 7.5)
            data.AddCourseGrades(0, other, 9)
            Assert.True(New DiemSinhVien().Transfer_From_Training1_To_Training2(data.ID_sv(0), data.ID_dt, dt2, "test"))
            ' This reads the copied course's sittings under dt2, ordered by sitting number so that
            ' Rows(0) is the first sitting.
            Dim copied As DataTable = UDB.SelectTable("SELECT hp.TBCHP, hp.Ghi_chu_hp FROM svDiemHocPhan hp JOIN svDiem d ON d.ID_diem = hp.ID_diem WHERE d.ID_sv = " &
                                                      data.ID_sv(0) & " AND d.ID_dt = " & dt2 & " AND d.ID_mon = " & data.ID_mon & " ORDER BY hp.Lan_thi_hp")
            ' Both sittings are copied. The failed first one carries the note "R" and the second
            ' keeps 7.5.
            Assert.Equal(2, copied.Rows.Count)
            Assert.Equal(7.5, CDbl(copied.Rows(1)("TBCHP")))
            Assert.Equal("R", copied.Rows(0)("Ghi_chu_hp"))
            ' The course programme 2 lacks moves with its mark; the shared course's original stays.
            Assert.Equal(dt2, CInt(MarkCoreData.Value("SELECT ID_dt FROM svDiem WHERE ID_sv = " & data.ID_sv(0) & " AND ID_mon = " & other)))
            ' The shared course's grade under the first programme is still there exactly once.
            Assert.Equal(1L, CLng(MarkCoreData.Value("SELECT COUNT(*) FROM svDiem WHERE ID_sv = " & data.ID_sv(0) & " AND ID_mon = " & data.ID_mon & " AND ID_dt = " & data.ID_dt)))
        Finally
            ' The programme's detail rows are deleted before the programme itself.
            UDB.Execute("DELETE FROM svChuongTrinhDaoTaoChiTiet WHERE ID_dt = " & dt2)
            UDB.Execute("DELETE FROM svChuongTrinhDaoTao WHERE ID_dt = " & dt2)
            data.Remove()
        End Try
    End Sub
End Class
