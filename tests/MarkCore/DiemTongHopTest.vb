Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>
''' Term and whole-course summaries (DiemTongHop) over course grades stored as the mark screens store them.
''' </summary>
Public Class DiemTongHopTest
    ''' <summary>A grade of student i in a course: one sitting per (TBCHP, letter, number) triple given.</summary>
    Friend Shared Sub Grade(ByVal data As MarkCoreData, ByVal i As Integer, ByVal mon As Integer, ByVal Hoc_ky As Integer, ByVal ParamArray sittings() As Object)
        ' A single svDiem row holds one student, course and term, and its new ID_diem links all
        ' the sittings inserted below.
        Dim id As Integer = MarkCoreData.NewId("INSERT INTO svDiem (ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc) VALUES ('P1', " & data.ID_sv(i) & ", " & mon & ", " & data.ID_dt & ", " & Hoc_ky & ", '" & MarkCoreData.Nam_hoc & "')")
        ' The loop steps by three, one triple per sitting, and k \ 3 + 1 numbers the sittings: k =
        ' 0 gives sitting 1 and k = 3 gives sitting 2. Lan_hoc_hp is always 1.
        For k As Integer = 0 To sittings.Length - 1 Step 3
            ' TBCHP is formatted with the invariant culture so the SQL always gets a point as the
            ' decimal separator. The letter grade is quoted and the number is inserted as given.
            UDB.Execute("INSERT INTO svDiemHocPhan (ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so) VALUES (" & id & ", " & (k \ 3 + 1) &
                        ", 1, " & Hoc_ky & ", '" & MarkCoreData.Nam_hoc & "', " & CDbl(sittings(k)).ToString(Globalization.CultureInfo.InvariantCulture) & ", '" & sittings(k + 1) & "', " & sittings(k + 2) & ")")
        Next
    End Sub

    ''' <summary>
    ''' The system's own 4-point ranking bands, copied from the shared ones; a band holds Tu_diem &lt;= x &lt; Den_diem,
    ''' so each upper bound is the next band's lower bound (4.01 for the top).
    ''' </summary>
    Friend Shared Sub Bands(ByVal data As MarkCoreData)
        ' The shared bands (ID_he IS NULL) are copied under this system with 0.01 added to each
        ' upper bound, so that a value equal to the next band's lower bound falls into that next
        ' band.
        UDB.Execute("INSERT INTO svXepLoaiHocTap (ID_he, Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem) SELECT " & data.ID_he &
                    ", Ma_xep_loai, Xep_loai, Xep_loai_en, Tu_diem, Den_diem + 0.01 FROM svXepLoaiHocTap WHERE ID_he IS NULL")
    End Sub

    ''' <summary>
    ''' The class object carries the fixture's system and class, with dsID_lop holding the single
    ''' class ID as text; Khoa_hoc and Nien_khoa are fixed values.
    ''' </summary>
    Friend Shared Function ClassOf(ByVal data As MarkCoreData) As Lop
        Dim lop As New Lop()
        lop.ID_he = data.ID_he : lop.ID_lop = data.ID_lop : lop.dsID_lop = data.ID_lop.ToString() : lop.Khoa_hoc = 2026 : lop.Nien_khoa = "2026-2030"
        Return lop
    End Function

    ''' <summary>
    ''' Summary rows of the fixture's students are deleted, along with the bands that Bands copied
    ''' for this system.
    ''' </summary>
    Friend Shared Sub RemoveSummaries(ByVal data As MarkCoreData)
        For Each t As String In {"svDiemHocKy", "svDiemHocKyLan1", "svDiemNamHoc", "svDiemNamHocLan1", "svDiemToanKhoa"}
            UDB.Execute("DELETE FROM " & t & " WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
        Next
        UDB.Execute("DELETE FROM svXepLoaiHocTap WHERE ID_he = " & data.ID_he)
    End Sub

    <Fact>
    Public Sub TermSummary_IsComputedStored_AndShownWithAColumnPerCourse()
        Dim data As New MarkCoreData()
        Try
            ' The bands have to exist before summarising, since the ranking joins ID_xep_loai4 to
            ' these rows.
            Bands(data)
            Dim mon2 As Integer = data.NewCourse("2")
            Grade(data, 0, data.ID_mon, 1, 7.5, "B", 3)
            Grade(data, 0, mon2, 1, 8.6, "A", 4)
            ' Student 1 fails the first sitting with 3.0 and passes the resit with 6.0; the
            ' resit's 6.0 is the score that counts.
            Grade(data, 1, data.ID_mon, 1, 3.0, "F", 0, 6.0, "C", 2)
            Grade(data, 1, mon2, 1, 5.0, "D", 1)
            Dim th As New DiemTongHop(data.ID_he, "test")
            ' This summarises term 1 of MarkCoreData.Nam_hoc for the class and stores the rows in
            ' svDiemHocKy.
            Assert.True(th.TongHopDiemHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), False))
            ' (7.5*3 + 8.6*3) / 6 = 8.05 and (3*3 + 4*3) / 6 = 3.5, a "Giỏi" on the 4-point scale
            Dim row As DataTable = UDB.SelectTable("SELECT h.TBCHT10, h.TBCHT4, h.Tong_so_hoc_trinh_tich_luy, x.Xep_loai FROM svDiemHocKy h JOIN svXepLoaiHocTap x ON x.ID_xep_loai = h.ID_xep_loai4 WHERE h.ID_sv = " & data.ID_sv(0))
            Assert.Equal(8.05, CDbl(row.Rows(0)("TBCHT10")))
            Assert.Equal(3.5, CDbl(row.Rows(0)("TBCHT4")))
            ' Two passed 3-credit courses give 6 accumulated credits.
            Assert.Equal(6.0, CDbl(row.Rows(0)("Tong_so_hoc_trinh_tich_luy")))
            Assert.Equal("Giỏi", row.Rows(0)("Xep_loai"))
            ' Student 1 passed the first course at the resit: (6*3 + 5*3) / 6 = 5.5, with one course resat
            Assert.Equal(5.5, CDbl(MarkCoreData.Value("SELECT TBCHT10 FROM svDiemHocKy WHERE ID_sv = " & data.ID_sv(1))))

            ' Pivot columns are named "M", then the course ID, then "_3"; judging by the
            ' assertion, the column for mon2 holds its TBCHP, 8.6.
            Dim pivot As DataTable = th.Load_DiemTongHopHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), 0, False)
            pivot.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal("8.6", pivot.DefaultView(0)("M" & mon2 & "_3").ToString())
            Assert.Equal(8.05, CDbl(pivot.DefaultView(0)("TBCHT10")))
            ' With component columns: the test score shows, the attendance score not yet entered stays blank.
            Dim idDiem As Object = MarkCoreData.Value("SELECT ID_diem FROM svDiem WHERE ID_sv = " & data.ID_sv(0) & " AND ID_mon = " & mon2)
            ' The component marks are one test score of 7 and one attendance score left NULL, both
            ' for mon2's grade.
            UDB.Execute("INSERT INTO svDiemThanhPhan (ID_diem, ID_thanh_phan, Hoc_ky_TP, Nam_hoc_TP, Diem) VALUES (" & idDiem & ", " & data.KT & ", 1, '" & MarkCoreData.Nam_hoc & "', 7), (" & idDiem & ", " & data.CC & ", 1, '" & MarkCoreData.Nam_hoc & "', NULL)")
            ' With Hien_thi_diem_TP each component gets its own column, named after the course
            ' column plus "_" and the component ID.
            pivot = th.Load_DiemTongHopHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), 0, False, Hien_thi_diem_TP:=True)
            pivot.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            ' The component mark shows as "7.0", and the NULL one shows as an empty string.
            Assert.Equal("7.0", pivot.DefaultView(0)("M" & mon2 & "_3_" & data.KT).ToString())
            Assert.Equal("", pivot.DefaultView(0)("M" & mon2 & "_3_" & data.CC).ToString())
        Finally
            RemoveSummaries(data)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub AFailedCourse_IsAResitAfterOneSitting_AndARetakeAfterTheSecond()
        Dim data As New MarkCoreData()
        Try
            Bands(data)
            ' Student 0 has failed one sitting, and student 1 has failed two.
            Grade(data, 0, data.ID_mon, 1, 3.0, "F", 0)
            Grade(data, 1, data.ID_mon, 1, 3.0, "F", 0, 3.5, "F", 0)
            Assert.True(New DiemTongHop(data.ID_he, "test").TongHopDiemHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), False))
            ' Rule set 43 allows one resit: a second failed sitting makes the course one to study again.
            Dim q As String = "SELECT CONCAT(Tong_so_mon_thi_lai, '/', Tong_so_mon_hoc_lai, '/', Tong_so_hoc_trinh_tich_luy) FROM svDiemHocKy WHERE ID_sv = "
            ' One failed sitting counts as a resit, and no credits are accumulated.
            Assert.Equal("1/0/0", MarkCoreData.Value(q & data.ID_sv(0)))
            Assert.Equal("0/1/0", MarkCoreData.Value(q & data.ID_sv(1)))
        Finally
            RemoveSummaries(data)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub WholeCourseRanking_StartsEachBandAtItsLowerBound()
        Dim data As New MarkCoreData()
        Try
            Bands(data)
            Dim mon2 As Integer = data.NewCourse("2")
            ' 4-point averages (4 + 2.4) / 2 = 3.2, the lower bound of "Giỏi", and (4 + 2.38) / 2 = 3.19, still "Khá"
            Grade(data, 0, data.ID_mon, 1, 9.0, "A", 4)
            Grade(data, 0, mon2, 2, 6.5, "C", 2.4)
            Grade(data, 1, data.ID_mon, 1, 9.0, "A", 4)
            Grade(data, 1, mon2, 2, 6.4, "C", 2.38)
            Dim th As New DiemTongHop(data.ID_he, "test")
            ' The whole-course summary covers every term, so the term-2 grades count too.
            Assert.True(th.TongHopDiemToanKhoa(ClassOf(data)))
            Dim q As String = "SELECT CONCAT(h.TBCHT4, ' ', x.Xep_loai) FROM svDiemToanKhoa h JOIN svXepLoaiHocTap x ON x.ID_xep_loai = h.ID_xep_loai4 WHERE h.ID_sv = "
            Assert.Equal("3.2 Giỏi", MarkCoreData.Value(q & data.ID_sv(0)))
            Assert.Equal("3.19 Khá", MarkCoreData.Value(q & data.ID_sv(1)))
            ' The whole-course pivot shows both terms' courses.
            Dim pivot As DataTable = th.Load_DiemTongHopToanKhoa(ClassOf(data), 0, False)
            pivot.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(1)
            ' mon2 was graded in term 2 and still has its column in the whole-course pivot.
            Assert.Equal("6.4", pivot.DefaultView(0)("M" & mon2 & "_3").ToString())
        Finally
            RemoveSummaries(data)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub ResultBands_CountEachStudentOfTheTermSummary_OverAllRows()
        Dim data As New MarkCoreData()
        Try
            Bands(data)
            ' Student 0 scores 3 on the 4-point scale and student 1 scores 1, while student 2 has
            ' no grade.
            Grade(data, 0, data.ID_mon, 1, 7.5, "B", 3)
            Grade(data, 1, data.ID_mon, 1, 5.0, "D", 1)
            Dim th As New DiemTongHop(data.ID_he, "test")
            Assert.True(th.TongHopDiemHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), False))
            ' Student 2 has no grade: a row of its own in no band, yet counted in each share.
            Dim dv As DataView = th.Load_DiemTongHopHocKy(1, MarkCoreData.Nam_hoc, ClassOf(data), 0, False).DefaultView
            ' The text gives a count and a share per band over every row of the view, so the
            ' single "Khá" student is 1 / 3 = 33.33 %.
            Dim thang4 As String = th.TongHopPhanLoaiKetQuaKiem_Thang4(dv)
            Assert.Contains("Khá: 1" & vbTab & vbTab & vbTab & "Tỷ lệ :33.33 %", thang4)
            Assert.Contains("Yếu: 1", thang4)
            Assert.Contains("Giỏi: 0" & vbTab & vbTab & vbTab & "Tỷ lệ :0 %", thang4)
            ' The 10-point ranking puts student 1's 5.0 in "Trung bình".
            Assert.Contains("Trung bình: 1", th.TongHopPhanLoaiKetQuaKiem_Thang10(dv))
        Finally
            RemoveSummaries(data)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub TrainingProgress_ComparesTheYearTheCreditsReach_AndTheTermsRegistration()
        Dim data As New MarkCoreData()
        Try
            Bands(data)
            ' 120 credits over 8 terms is 15 credits a term, and 2/3 of that is 10 credits.
            UDB.Execute("UPDATE svChuongTrinhDaoTao SET So_hoc_trinh = 120, So_ky_hoc = 8 WHERE ID_dt = " & data.ID_dt)
            ' The class period starts in the current year, so the test always runs in the class's
            ' first year.
            UDB.Execute("UPDATE svLop SET Nien_khoa = '" & Now.Year & "-" & (Now.Year + 4) & "' WHERE ID_lop = " & data.ID_lop)
            Grade(data, 0, data.ID_mon, 1, 7.5, "B", 3)
            ' Student 0 registered the 3-credit course in a credit class: under 2/3 of the 15 credits a term of the programme
            Dim mtc As Integer = MarkCoreData.NewId("INSERT INTO tkbMonTinChi (ID_mon, ID_he, Hoc_ky, Nam_hoc) VALUES (" & data.ID_mon & ", " & data.ID_he & ", 1, '" & MarkCoreData.Nam_hoc & "')")
            ' Student 0 is put in a credit class of the same course and term, giving a 3-credit
            ' registration, which is under 10.
            UDB.Execute("INSERT INTO svDanhSachLopTinChi (ID_lop_tc, ID_sv) VALUES (" & MarkCoreData.NewId("INSERT INTO tkbLopTinChi (ID_mon_tc, Ten_lop_tc) VALUES (" & mtc & ", 'TC')") & ", " & data.ID_sv(0) & ")")
            Dim th As New DiemTongHop(data.ID_he, "test")
            Assert.True(th.TongHopDiemToanKhoa(ClassOf(data)))
            Dim dv As DataView = th.Load_DiemTongHopToanKhoa(ClassOf(data), 0, False).DefaultView
            ' The report marks columns of dv's table with "x", and the test then reads them back.
            th.BaoCao_TienDo_DaoTao(dv)
            ' In the class's first year, 3 credits reach training year 1 (on track); no credits, year 0 (behind).
            Dim q As Func(Of Integer, String) = Function(i) String.Join(",", From c In {"Tien_do1", "Tien_do2", "Tien_do3", "Dang_ky_tc1", "Dang_ky_tc2", "Dang_ky_tc3"}
                                                                             Where dv.Table.Select("ID_sv = " & data.ID_sv(i))(0)(c).ToString() = "x" Select c)
            Assert.Equal("Tien_do1,Dang_ky_tc2", q(0))
            ' Student 2 has no grades and no registration, and gets the Tien_do2 and Dang_ky_tc1
            ' marks.
            Assert.Equal("Tien_do2,Dang_ky_tc1", q(2))
        Finally
            RemoveSummaries(data)
            data.Remove()
        End Try
    End Sub
End Class
