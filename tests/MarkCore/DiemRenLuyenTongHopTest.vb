Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>Conduct-score summaries (DiemRenLuyenTongHop) over conduct marks per criterion.</summary>
Public Class DiemRenLuyenTongHopTest
    ''' <summary>Two criteria and each student's marks in term 1 (the pairs given, one pair per student).</summary>
    Friend Shared Sub ConductMarks(ByVal data As MarkCoreData, ByVal ParamArray marks() As Double)
        ' The criterion names start with data.Code, so RemoveConduct can delete exactly these rows
        ' with a LIKE on that prefix. The two Diem_toi_da values, 30 and 70, total 100.
        Dim t1 As Integer = MarkCoreData.NewId("INSERT INTO svLoaiRenLuyen (STT, Ten_loai, Diem_toi_da) VALUES (1, '" & data.Code & " ý thức học tập', 30)")
        Dim t2 As Integer = MarkCoreData.NewId("INSERT INTO svLoaiRenLuyen (STT, Ten_loai, Diem_toi_da) VALUES (2, '" & data.Code & " chấp hành nội quy', 70)")
        ' Marks are read in pairs: pair i belongs to data.ID_sv(i), with the first mark for t1 and
        ' the second for t2. The bound uses integer division, so a trailing odd mark is dropped.
        ' For example, 5 marks give 5 \ 2 - 1 = 1, so only i = 0 and 1 are used.
        For i As Integer = 0 To marks.Length \ 2 - 1
            ' A single multi-row INSERT adds both criterion rows for the student, always for term
            ' 1 of MarkCoreData.Nam_hoc.
            UDB.Execute("INSERT INTO svDiemRenLuyen (ID_sv, Hoc_ky, Nam_hoc, ID_loai_rl, Diem) VALUES (" & data.ID_sv(i) & ", 1, '" & MarkCoreData.Nam_hoc & "', " & t1 & ", " & marks(2 * i) & "), (" &
                        data.ID_sv(i) & ", 1, '" & MarkCoreData.Nam_hoc & "', " & t2 & ", " & marks(2 * i + 1) & ")")
        Next
    End Sub

    ''' <summary>
    ''' Conduct rows of the fixture's students are removed from the detail, term, year and
    ''' whole-course tables and from svKyLuat. The criteria go last, so no svDiemRenLuyen row is
    ''' left pointing at a deleted ID_loai_rl.
    ''' </summary>
    Friend Shared Sub RemoveConduct(ByVal data As MarkCoreData)
        Dim sv As String = String.Join(",", data.ID_sv)
        For Each t As String In {"svDiemRenLuyen", "svDiemRenLuyenHocKy", "svDiemRenLuyenNamHoc", "svDiemRenLuyenToanKhoa", "svKyLuat"}
            UDB.Execute("DELETE FROM " & t & " WHERE ID_sv IN (" & sv & ")")
        Next
        ' The LIKE prefix matches only the criterion names that ConductMarks built from data.Code.
        UDB.Execute("DELETE FROM svLoaiRenLuyen WHERE Ten_loai LIKE '" & data.Code & "%'")
    End Sub

    <Fact>
    Public Sub TermConduct_SumsTheCriteria_AndDisciplineCapsTheScore()
        Dim data As New MarkCoreData()
        Try
            ' A discipline of the rule set's level caps the term score at 65 (rule sets other than 34/91/92).
            DiemHocVuTest.RuleSet(data, "Muc_xu_ly_ky_luat", "1")
            ' Student 0 gets 25 + 60 = 85. Student 1 also totals 20 + 65 = 85, but the discipline
            ' below applies to this student. Student 2 gets no marks.
            ConductMarks(data, 25, 60, 20, 65)
            ' The discipline level 1 equals the Muc_xu_ly_ky_luat value set in the rule set above,
            ' and it is recorded for the same term and year as the marks.
            UDB.Execute("INSERT INTO svKyLuat (ID_sv, Hoc_ky, Nam_hoc, Muc_xu_ly, Xu_ly) VALUES (" & data.ID_sv(1) & ", 1, '" & MarkCoreData.Nam_hoc & "', 1, 'Khiển trách')")
            Dim students As DataTable = New DiemMonHoc().DanhSachSinhVienLopNienChe_Load_List(data.ID_lop)
            Dim rl As New DiemRenLuyenTongHop(data.ID_he, "test")
            ' The method fills Tong_diem_RL and Xep_loai into the students table passed in, and
            ' also stores the scores in svDiemRenLuyenHocKy. The test reads both.
            Assert.True(rl.TongHopDiemRenLuyenHocKy(students, DiemTongHopTest.ClassOf(data), 1, MarkCoreData.Nam_hoc))
            ' A DefaultView filter picks out student 0's row from the filled table.
            students.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal(85.0, CDbl(students.DefaultView(0)("Tong_diem_RL")))
            Assert.Equal("Tốt", students.DefaultView(0)("Xep_loai"))
            ' Student 1's sum of 85 is stored as 65, the cap for a disciplined student.
            Assert.Equal(65.0, CDbl(MarkCoreData.Value("SELECT Tong_diem_RL FROM svDiemRenLuyenHocKy WHERE ID_sv = " & data.ID_sv(1))))
            ' The stored flag is set for the student whose score was capped.
            Assert.True(CBool(MarkCoreData.Value("SELECT Ha_diem_rl_ky FROM svDiemRenLuyenHocKy WHERE ID_sv = " & data.ID_sv(1))))
            ' The third student has no conduct marks and gets no saved score.
            Assert.Null(MarkCoreData.Value("SELECT Tong_diem_RL FROM svDiemRenLuyenHocKy WHERE ID_sv = " & data.ID_sv(2)))
        Finally
            RemoveConduct(data)
            DiemHocVuTest.Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub YearConduct_WeighsTheTermsByTheRuleSetsWeights()
        Dim data As New MarkCoreData()
        Try
            ' Term 1 is weighed 1 and term 2 is weighed 2 in the year score.
            DiemHocVuTest.RuleSet(data, "He_so_ky1", "1", "He_so_ky2", "2")
            ConductMarks(data, 25, 60)
            ' Student 0's term-1 rows are copied into term 2 with 5 less per criterion: 20 + 55 =
            ' 75, against 85 in term 1.
            UDB.Execute("INSERT INTO svDiemRenLuyen (ID_sv, Hoc_ky, Nam_hoc, ID_loai_rl, Diem) SELECT ID_sv, 2, Nam_hoc, ID_loai_rl, Diem - 5 FROM svDiemRenLuyen WHERE ID_sv = " & data.ID_sv(0))
            Dim students As DataTable = New DiemMonHoc().DanhSachSinhVienLopNienChe_Load_List(data.ID_lop)
            Assert.True(New DiemRenLuyenTongHop(data.ID_he, "test").TongHopDiemRenLuyenNam(students, DiemTongHopTest.ClassOf(data), MarkCoreData.Nam_hoc))
            ' Terms of 85 and 75 weighed 1 and 2: 235 / 3 = 78.3, kept to whole points.
            Assert.Equal("78/85/75", MarkCoreData.Value("SELECT CONCAT(Tong_diem_RL, '/', Tong_diem_rl_ky1, '/', Tong_diem_rl_ky2) FROM svDiemRenLuyenNamHoc WHERE ID_sv = " & data.ID_sv(0)))
        Finally
            RemoveConduct(data)
            DiemHocVuTest.Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub CourseConduct_AYearWithOneTerm_KeepsThatTermsScore_UnderAFractionalYearWeight()
        Dim data As New MarkCoreData()
        Try
            ' Only a year-1 weight is set, and it is fractional, to show that the weighting does
            ' not change a single year's score.
            DiemHocVuTest.RuleSet(data, "He_so_nam_1", "1.5")
            ConductMarks(data, 25, 60)
            Dim students As DataTable = New DiemMonHoc().DanhSachSinhVienLopNienChe_Load_List(data.ID_lop)
            ' Both variables are passed only to satisfy the method's signature; the test reads
            ' neither afterwards.
            Dim tinhTheoKy As Boolean
            Dim dtNam As DataTable = Nothing
            Assert.True(New DiemRenLuyenTongHop(data.ID_he, "test").TongHopDiemRenLuyenToanKhoa(students, DiemTongHopTest.ClassOf(data), tinhTheoKy, dtNam))
            ' One term of 85 is the year's score (not halved); 85 * 1.5 / 1.5 = 85.
            Assert.Equal(85.0, CDbl(MarkCoreData.Value("SELECT Tong_diem_RL FROM svDiemRenLuyenToanKhoa WHERE ID_sv = " & data.ID_sv(0))))
        Finally
            RemoveConduct(data)
            DiemHocVuTest.Cleanup(data)
        End Try
    End Sub
End Class
