Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>
''' Academic status decisions (DiemHocVu) over course grades, under a rule set of the test's own: rule set 43's
''' parameters plus the warning and expulsion thresholds given.
''' </summary>
Public Class DiemHocVuTest
    ''' <summary>The test's copy of rule set 43 (credit system); 81 stands for another copy of 43, 82 for a copy of 25 (year system).</summary>
    Private Const Quy_che As Integer = 9043

    ''' <summary>
    ''' Tests DiemHocVu's academic status decisions: warnings, expulsion, year-end continuation,
    ''' graduation, thesis eligibility, second-major continuation and certificates. RuleSet and
    ''' YearRuleSet point the fixture's system at a private rule set, copied from a base set and
    ''' extended with key/value pairs. Tests then grade students through DiemTongHopTest.Grade, run
    ''' a decision, and read back the rows it writes or the lists it loads. Cleanup removes those
    ''' rows, rule sets 9043, 81 and 82, and the summaries before removing the fixture;
    ''' DiemMonHocTest uses it too.
    ''' </summary>
    Friend Shared Sub RuleSet(ByVal data As MarkCoreData, ByVal ParamArray keyValues() As String)
        YearRuleSet(data, Quy_che, 43, keyValues)
    End Sub

    ''' <summary>
    ''' The target set is deleted first so that a rerun does not copy onto old rows. Every parameter
    ''' of Goc is then copied, and the pairs are added as extra rows. keyValues alternates key and
    ''' value, and the key doubles as the parameter name. Last, svHe is pointed at the new set so
    ''' that DiemHocVu reads it for the fixture's system.
    ''' </summary>
    Friend Shared Sub YearRuleSet(ByVal data As MarkCoreData, ByVal Quy_che As Integer, ByVal Goc As Integer, ByVal ParamArray keyValues() As String)
        UDB.Execute("DELETE FROM svThamSoQuyChe WHERE Quy_che = " & Quy_che)
        UDB.Execute("INSERT INTO svThamSoQuyChe (Quy_che, Ma_tham_so, Ten_tham_so, Gia_tri) SELECT " & Quy_che & ", Ma_tham_so, Ten_tham_so, Gia_tri FROM svThamSoQuyChe WHERE Quy_che = " & Goc)
        For k As Integer = 0 To keyValues.Length - 1 Step 2
            UDB.Execute("INSERT INTO svThamSoQuyChe (Quy_che, Ma_tham_so, Ten_tham_so, Gia_tri) VALUES (" & Quy_che & ", '" & keyValues(k) & "', '" & keyValues(k) & "', '" & keyValues(k + 1) & "')")
        Next
        UDB.Execute("UPDATE svHe SET Quy_che = " & Quy_che & " WHERE ID_he = " & data.ID_he)
    End Sub

    Friend Shared Sub Cleanup(ByVal data As MarkCoreData)
        ' The student ids are joined into a comma list for the IN clauses.
        Dim sv As String = String.Join(",", data.ID_sv)
        For Each t As String In {"svTongHopXetThoiHocCanhBao", "svTongHopXetThoiHoc", "svXetLenLopDanhSach"}
            UDB.Execute("DELETE FROM " & t & " WHERE ID_sv IN (" & sv & ")")
        Next
        ' Rule set 22 is not removed here; the test that builds it removes it in its own Finally.
        UDB.Execute("DELETE FROM svThamSoQuyChe WHERE Quy_che IN (" & Quy_che & ", 81, 82)")
        DiemTongHopTest.RemoveSummaries(data)
        ' The decision and summary rows are removed before the fixture itself.
        data.Remove()
    End Sub

    <Fact>
    Public Sub TermWarning_FlagsTheStudentBelowTheFirstTermMinimum_AndItsSavedWarningCounts()
        Dim data As New MarkCoreData()
        Try
            ' The first-term minimum is 5, and two saved warnings lead to expulsion.
            RuleSet(data, "KyDau_TBCTL", "5", "So_lan_canh_bao", "2")
            DiemTongHopTest.Bands(data)
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 3.0, "F", 0)
            Dim hv As New DiemHocVu(data.ID_he, "test")
            Dim dv As DataView = hv.XetCanhBaoHocTapTinChi(1, MarkCoreData.Nam_hoc, DiemTongHopTest.ClassOf(data))
            ' Student 0 averages 8 and student 2 has no grade, so only student 1, at 3, is warned.
            Assert.Equal(1, dv.Count)
            Assert.Equal(data.ID_sv(1), CInt(dv(0)("ID_sv")))
            Assert.Equal("Điểm TBC là 3 đạt dưới 5 đối với học kỳ đầu của khóa học", dv(0)("Ly_do"))

            ' Saved as the warning screen saves it; one warning is below the two that expel.
            Dim w As New TongHopXetThoiHocCanhBao()
            w.ID_sv = data.ID_sv(1) : w.Hoc_ky = 1 : w.Nam_hoc = MarkCoreData.Nam_hoc : w.ID_lop = data.ID_lop : w.Ly_do = dv(0)("Ly_do").ToString()
            w.TBC_ky_xet = CDbl(dv(0)("TBC_ky_xet")) : w.CreateUserName = "test"
            Assert.Equal(1, hv.Insert_TongHopXetThoiHocCanhBao(w))
            ' One saved warning is below the 2 that expel, so nobody is expelled in term 1.
            Assert.Equal(0, hv.XetBuocThoiHocTinChi(1, MarkCoreData.Nam_hoc, DiemTongHopTest.ClassOf(data), True).Count)
            ' Saving the same warning again for term 2 brings the count to 2, which the term-2
            ' review expels.
            w.Hoc_ky = 2
            hv.Insert_TongHopXetThoiHocCanhBao(w)
            Dim expelled As DataView = hv.XetBuocThoiHocTinChi(2, MarkCoreData.Nam_hoc, DiemTongHopTest.ClassOf(data), True)
            Assert.Equal(1, expelled.Count)
            Assert.StartsWith("Có số lần cảnh báo kết quả học tập là 2", expelled(0)("Ly_do").ToString())
        Finally
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub Graduation_RanksTheStudentWhoPassedAll_AndListsTheOthersDebts()
        Dim data As New MarkCoreData()
        Try
            DiemTongHopTest.Bands(data)
            ' The graduation ranks with no system (ID_he IS NULL) are copied onto the fixture's
            ' system so that the ranking can find them.
            UDB.Execute("INSERT INTO svXepHangTotNghiep (ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10) SELECT " &
                        data.ID_he & ", Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10 FROM svXepHangTotNghiep WHERE ID_he IS NULL")
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 2, 3.0, "F", 0)
            Dim hv As New DiemHocVu(data.ID_he, "test")
            Assert.True(hv.XetTotNghiepRaTruong(DiemTongHopTest.ClassOf(data), New Lop(), 1, "test", 1, MarkCoreData.Nam_hoc, Date.Today))
            Dim q As String = "SELECT CONCAT(Trang_thai, ':', IFNULL(Xep_loai_tot_nghiep, ''), ':', IFNULL(Ly_do, '')) FROM svDanhSachTotNghiep WHERE ID_sv = "
            ' The result reads status:rank:reason. Student 0 graduates as Khá with no reason,
            ' student 1 owes the failed course, and student 2, who has no grade, gets status 0.
            Assert.Equal("1:Khá:", MarkCoreData.Value(q & data.ID_sv(0)))
            Assert.Contains("Nợ học phần", MarkCoreData.Value(q & data.ID_sv(1)).ToString())
            Assert.StartsWith("0:", MarkCoreData.Value(q & data.ID_sv(2)).ToString())
        Finally
            UDB.Execute("DELETE FROM svDanhSachTotNghiep WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
            UDB.Execute("DELETE FROM svXepHangTotNghiep WHERE ID_he = " & data.ID_he)
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub YearEnd_ContinuesSuspendsOrExpels_ByTheYearsAverage()
        Dim data As New MarkCoreData()
        Try
            ' Rule set 25 keeps course grades to whole numbers: 4.0 stays under the 5 a year must average to continue.
            YearRuleSet(data, 82, 25, "Hoc_tiep_TBCHT_nam", "5", "Hoc_tiep_so_hoc_trinh_no", "10", "Thoi_hoc_TBCHT", "3.5")
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 4.0, "D", 1)
            DiemTongHopTest.Grade(data, 2, data.ID_mon, 1, 3.0, "F", 0)
            Dim lop As Lop = DiemTongHopTest.ClassOf(data)
            Dim hv As New DiemHocVu(data.ID_he, "test")
            ' The decision writes its rows first; the loads below only read what it wrote.
            hv.XetNgungHocThoiHocNienChe(MarkCoreData.Nam_hoc, lop, "test")
            Dim all As DataView = hv.Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe(MarkCoreData.Nam_hoc, lop)
            Assert.Equal(3, all.Count)
            Assert.Equal(data.ID_sv(0), CInt(hv.Load_DanhSachSinhVien_HocTiep_NienChe(MarkCoreData.Nam_hoc, lop)(0)("ID_sv")))
            Assert.Equal("Không đủ điều kiện để học tiếp", hv.Load_DanhSachSinhVien_NgungHoc_NienChe(MarkCoreData.Nam_hoc, lop)(0)("Ly_do"))
            Dim expelled As DataView = hv.Load_DanhSachSinhVien_ThoiHoc_NienChe(MarkCoreData.Nam_hoc, lop)
            Assert.Equal(data.ID_sv(2), CInt(expelled(0)("ID_sv")))
            Assert.Equal("Có điểm trung bình chung học tập của năm học là 3 dưới 3.5", expelled(0)("Ly_do"))
        Finally
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub YearEnd_Rule22_SuspendsTheStudentWhoseAccumulatedAverageIsInTheSuspensionRange()
        Dim data As New MarkCoreData()
        Try
            ' The suspension range is 5.5 to below 6.5, so student 0 at 6 falls inside it and
            ' student 1 at 8 does not.
            YearRuleSet(data, 22, 25, "Ngung_hoc_TBCHT_Tich_luy_Tu", "5.5", "Ngung_hoc_TBCHT_Tich_luy_Den", "6.5")
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 6.0, "C", 2)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 8.0, "B", 3)
            Dim lop As Lop = DiemTongHopTest.ClassOf(data)
            Dim hv As New DiemHocVu(data.ID_he, "test")
            hv.XetNgungHocThoiHocNienChe(MarkCoreData.Nam_hoc, lop, "test")
            Dim suspended As DataView = hv.Load_DanhSachSinhVien_NgungHoc_NienChe(MarkCoreData.Nam_hoc, lop)
            Assert.Equal(1, suspended.Count)
            Assert.Equal(data.ID_sv(0), CInt(suspended(0)("ID_sv")))
            Assert.Equal("Có điểm trung bình chung tích lũy 6 trong quy chế ngừng học từ 5.5 đến dưới 6.5 điểm", suspended(0)("Ly_do"))
        Finally
            UDB.Execute("DELETE FROM svThamSoQuyChe WHERE Quy_che = 22")
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub ThesisReview_SendsTheStrongStudentToTheThesis_AndTheOthersToTheNotEligibleList()
        Dim data As New MarkCoreData()
        Dim sv As String = String.Join(",", data.ID_sv)
        Try
            DiemTongHopTest.Bands(data)
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 3.0, "F", 0)
            ' A thesis needs a 7 average; the graduation exam threshold is 5.
            Dim thesis As New DiemHocVu.DoAnKhoaLuan() : thesis.TBCHT10_do_an_khoa_luan = 7
            ' Up to 10 owed credits are allowed, and every course must reach 5.
            thesis.Tong_so_tin_chi_duoc_no_do_an_khoa_luan = 10 : thesis.TBCHP = 5
            Dim exam As New DiemHocVu.ThiTotNghiep() : exam.TBCHT10_thi_tot_nghiep = 5
            Assert.True(New DiemHocVu(data.ID_he, "test").XetDieuKienKhoaLuanThiTotNghiep(MarkCoreData.Nam_hoc, 1, 1, MarkCoreData.Nam_hoc, DiemTongHopTest.ClassOf(data), thesis, exam, "test"))
            ' Only student 0, at 8, reaches the thesis list, and no student lands on the exam
            ' list.
            Assert.Equal(data.ID_sv(0), CInt(MarkCoreData.Value("SELECT GROUP_CONCAT(ID_sv) FROM svDanhSachLuanVan WHERE ID_sv IN (" & sv & ")")))
            Assert.Null(MarkCoreData.Value("SELECT ID_sv FROM svDanhSachThiTotNghiep WHERE ID_sv IN (" & sv & ")"))
            ' The failed course is the debt of the second student, listed once, then the course minimum he misses;
            ' the third has no grade in the required course.
            Dim lyDo As String = MarkCoreData.Value("SELECT Ly_do FROM svDanhSachNoTotNghiep WHERE ID_sv = " & data.ID_sv(1)).ToString()
            Assert.StartsWith(data.Code & "=3", lyDo)
            ' Equal first and last positions of "=3" prove the failed course is listed once.
            Assert.Equal(lyDo.IndexOf("=3"), lyDo.LastIndexOf("=3"))
            Assert.EndsWith("; Không đạt điểm tất cả các học phần từ điểm 5", lyDo)
            Assert.Contains("Chưa có điểm học phần bắt buộc", MarkCoreData.Value("SELECT Ly_do FROM svDanhSachNoTotNghiep WHERE ID_sv = " & data.ID_sv(2)).ToString())
        Finally
            For Each t As String In {"svDanhSachLuanVan", "svDanhSachThiTotNghiep", "svDanhSachNoTotNghiep"}
                UDB.Execute("DELETE FROM " & t & " WHERE ID_sv IN (" & sv & ")")
            Next
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub SecondMajorContinuation_KeepsTheSuspendedStudentOfAnEarlierYear_NotOneOfAnEarlierTermOfTheYear()
        Dim data As New MarkCoreData()
        ' The second programme is created before Try so that the Finally can delete it by dt2.
        Dim dt2 As Integer = MarkCoreData.NewId("INSERT INTO svChuongTrinhDaoTao (ID_he, Khoa_hoc, Ten_chuong_trinh) VALUES (" & data.ID_he & ", 2026, '" & data.Code & "-2')")
        Try
            UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu, So_hoc_trinh) VALUES (" & dt2 & ", " & data.ID_mon & ", 1, 3)")
            ' Both suspended second-major students pass term 2 in both programmes; the first entered the second
            ' major in 2025-2026, the second in term 1 of the year reviewed.
            For i As Integer = 0 To 1
                DiemTongHopTest.Grade(data, i, data.ID_mon, 2, 8.0, "B", 3)
                Dim id As Integer = MarkCoreData.NewId("INSERT INTO svDiem (ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc) VALUES ('P1', " & data.ID_sv(i) & ", " & data.ID_mon & ", " & dt2 & ", 2, '" & MarkCoreData.Nam_hoc & "')")
                UDB.Execute("INSERT INTO svDiemHocPhan (ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so) VALUES (" & id & ", 1, 1, 2, '" & MarkCoreData.Nam_hoc & "', 8, 'B', 3)")
                ' Both students are marked suspended in the second major. Student 0 entered in the
                ' year 2025-2026 and student 1 in term 1 of the year reviewed.
                UDB.Execute("INSERT INTO svDanhSachNganh2 (ID_sv, ID_dt, Hoc_ky, Nam_hoc, Ngung_hoc) VALUES (" & data.ID_sv(i) & ", " & dt2 & ", 1, '" & If(i = 0, "2025-2026", MarkCoreData.Nam_hoc) & "', 1)")
            Next
            Dim nganh2 As New Lop()
            nganh2.ID_he = data.ID_he : nganh2.dsID_dt = dt2.ToString()
            ' Reviewing term 2 keeps only the student suspended in an earlier year.
            Dim dv As DataView = New DiemHocVu(data.ID_he, "test").XetHocTiepSinhVienNganh2(2, MarkCoreData.Nam_hoc, nganh2)
            Assert.Equal(New Integer() {data.ID_sv(0)}, dv.Cast(Of DataRowView)().Select(Function(r) CInt(r("ID_sv"))).ToArray())
        Finally
            UDB.Execute("DELETE FROM svDanhSachNganh2 WHERE ID_dt = " & dt2)
            UDB.Execute("DELETE FROM svChuongTrinhDaoTaoChiTiet WHERE ID_dt = " & dt2)
            UDB.Execute("DELETE FROM svChuongTrinhDaoTao WHERE ID_dt = " & dt2)
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub GraduationRank_DropsOneBand_WhenOverTheShareOfCreditsWereResat()
        Dim data As New MarkCoreData()
        Try
            ' Rule set 81 copies 43, sets the share of resat credits to 25% and rounds the
            ' graduation average to 2 decimals.
            YearRuleSet(data, 81, 43, "PtramHoctrinhThilai_Hatotnghiep", "25", "TBCHT_tot_nghiep_lam_tron", "2")
            DiemTongHopTest.Bands(data)
            UDB.Execute("INSERT INTO svXepHangTotNghiep (ID_he, Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10) SELECT " &
                        data.ID_he & ", Ma_xep_hang, Xep_hang, Xep_hang_en, Tu_diem, Den_diem, Tu_diem_thang10, Den_diem_thang10 FROM svXepHangTotNghiep WHERE ID_he IS NULL")
            Dim mon2 As Integer = data.NewCourse("2")
            ' Both students average 3.8, "Xuất sắc"; the first passed half its credits only at the resit (50% > 25%).
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 9.0, "A", 4)
            ' The last three values give student 0 a second sitting in the second course: 8.8, A,
            ' 3.6 after a first-sitting 3.
            DiemTongHopTest.Grade(data, 0, mon2, 1, 3.0, "F", 0, 8.8, "A", 3.6)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 9.0, "A", 4)
            DiemTongHopTest.Grade(data, 1, mon2, 1, 8.8, "A", 3.6)
            Assert.True(New DiemHocVu(data.ID_he, "test").XetTotNghiepRaTruong(DiemTongHopTest.ClassOf(data), New Lop(), 1, "test", 1, MarkCoreData.Nam_hoc, Date.Today))
            Dim q As String = "SELECT Xep_loai_tot_nghiep FROM svDanhSachTotNghiep WHERE ID_sv = "
            ' Student 0 resat one course of two, which is 50% of credits, over 25%, so the rank
            ' drops from Xuất sắc to Giỏi; student 1 keeps Xuất sắc.
            Assert.Equal("Giỏi/Xuất sắc", MarkCoreData.Value(q & data.ID_sv(0)).ToString() & "/" & MarkCoreData.Value(q & data.ID_sv(1)).ToString())
        Finally
            UDB.Execute("DELETE FROM svDanhSachTotNghiep WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
            UDB.Execute("DELETE FROM svXepHangTotNghiep WHERE ID_he = " & data.ID_he)
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub Certificate_IsGrantedWhenItsCoursesArePassed_AndRefusedWithTheDebt()
        Dim data As New MarkCoreData()
        ' The certificate is created before Try so that the Finally can remove it and its course
        ' link.
        Dim cc As Integer = MarkCoreData.NewId("INSERT INTO svChungChi (Ten_chung_chi, Loai_chung_chi) VALUES ('" & data.Code & "', 'Tin học')")
        Try
            UDB.Execute("INSERT INTO svChungChiHocPhan (ID_chung_chi, ID_mon) VALUES (" & cc & ", " & data.ID_mon & ")")
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 3.0, "F", 0)
            Dim dt As DataTable = New DiemHocVu(data.ID_he, "test").XetCapChungChi(DiemTongHopTest.ClassOf(data), New Lop(), 1, cc, True, 5, 5, True, True, 0)
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            ' Student 0 passed the certificate's one course at 8 and is ranked Giỏi; student 1 at
            ' 3 is refused, with the owed course as the reason.
            Assert.Equal("Giỏi", dt.DefaultView(0)("Xep_hang"))
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(1)
            Assert.StartsWith("Nợ HP", dt.DefaultView(0)("Ly_do").ToString())
        Finally
            UDB.Execute("DELETE FROM svChungChiHocPhan WHERE ID_chung_chi = " & cc)
            UDB.Execute("DELETE FROM svChungChi WHERE ID_chung_chi = " & cc)
            Cleanup(data)
        End Try
    End Sub
End Class
