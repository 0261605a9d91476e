Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>J9: the statistics reports, each counting the three students of one class (MarkCoreData) by its own category.</summary>
Public Class ThongKeTest
    ''' <summary>
    ''' A class filter for one system and one class, whose id list is the single class id as text.
    ''' </summary>
    Private Shared Function ClassFilter(ByVal data As MarkCoreData) As Lop
        Dim lop As New Lop()
        lop.ID_he = data.ID_he : lop.dsID_lop = data.ID_lop.ToString()
        Return lop
    End Function

    ''' <summary>The position of the catalog row whose column key holds value (the report numbers its XL columns so).</summary>
    Private Shared Function Index(ByVal dt As DataTable, ByVal key As String, ByVal value As Object) As Integer
        ' Positions are 1-based, to match the report's XL1, XL2 column names.
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i)(key).ToString() = value.ToString() Then Return i + 1
        Next
        ' Returns 0 when no row matches, which names a column XL0.
        Return 0
    End Function

    <Fact>
    Public Sub DiemThongke_CountsTheTermRankingsOfTheClass()
        Dim data As New MarkCoreData()
        Try
            ' Two term bands for the system: Giỏi from 3.2 to 4 and Khá from 2.5 to 3.19.
            Dim gioi As Integer = MarkCoreData.NewId("INSERT INTO svXepLoaiHocTap (ID_he, Ma_xep_loai, Xep_loai, Tu_diem, Den_diem) VALUES (" & data.ID_he & ", 'G', 'Giỏi', 3.2, 4)")
            Dim kha As Integer = MarkCoreData.NewId("INSERT INTO svXepLoaiHocTap (ID_he, Ma_xep_loai, Xep_loai, Tu_diem, Den_diem) VALUES (" & data.ID_he & ", 'K', 'Khá', 2.5, 3.19)")
            For i As Integer = 0 To 2
                ' Every student has 3.0 on the 4-point scale, which lies in the Khá band, yet
                ' student 0 is stored as Giỏi. The expected 1 and 2 follow the stored band ids.
                UDB.Execute("INSERT INTO svDiemHocKy (ID_sv, ID_dt, Hoc_ky, Nam_hoc, TBCHT4, ID_xep_loai4) VALUES (" & data.ID_sv(i) & ", " & data.ID_dt & ", 1, '" &
                            MarkCoreData.Nam_hoc & "', 3, " & If(i = 0, gioi, kha) & ")")
            Next
            Dim tk As New DiemThongke(data.ID_he, DiemThongke.KyThongke.HocKy)
            Dim dv As DataView = tk.ThongKeXepLoaiHocTap(DiemThongke.KyThongke.HocKy, 1, MarkCoreData.Nam_hoc, ClassFilter(data), DiemThongke.NhomThongke.Lop, DiemThongke.ThangDiem.Thang4)
            Assert.Equal(1, dv.Count)
            Assert.Equal(3, CInt(dv(0)("Tong_so_sv")))
            Assert.Equal(1, CInt(dv(0)("Tong_so_sv_XL1")))   ' Giỏi comes first (bands from the highest)
            Assert.Equal(2, CInt(dv(0)("Tong_so_sv_XL2")))
            ' 2 of 3 students is 66.666…, shown to two decimals.
            Assert.Equal(66.67, CDbl(dv(0)("Tong_pt_sv_XL2")))
            ' The first chart label is the class name, which is Code.
            Assert.Equal(data.Code, tk.xNameChart(0))
        Finally
            ' Term rows and bands point at the programme and system, so they go before Remove
            ' deletes those.
            UDB.Execute("DELETE FROM svDiemHocKy WHERE ID_dt = " & data.ID_dt)
            UDB.Execute("DELETE FROM svXepLoaiHocTap WHERE ID_he = " & data.ID_he)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub DiemHocPhanThongke_CountsTheBestCourseGradesByLetter()
        Dim data As New MarkCoreData()
        Try
            ' Student 0 sits twice, failing with 3 and then passing with 7.5; the others sit once.
            data.AddCourseGrades(0, data.ID_mon, 3, 7.5)
            data.AddCourseGrades(1, data.ID_mon, 8)
            data.AddCourseGrades(2, data.ID_mon, 9)
            ' Letters by the test's own cut: 8.5 or more is A, 7 or more is B, anything else is F.
            ' So 3→F, 7.5→B, 8→B and 9→A.
            UDB.Execute("UPDATE svDiemHocPhan hp JOIN svDiem d ON d.ID_diem = hp.ID_diem SET hp.Diem_chu = IF(hp.TBCHP >= 8.5, 'A', IF(hp.TBCHP >= 7, 'B', 'F')) WHERE d.ID_dt = " & data.ID_dt)
            Dim tk As New DiemHocPhanThongke(data.ID_he, DiemHocPhanThongke.ThangDiem.ThangChu)
            Dim dv As DataView = tk.ThongKeLoaiDiemTongKetHocPhan(1, MarkCoreData.Nam_hoc, ClassFilter(data), DiemHocPhanThongke.NhomThongke.Lop, DiemHocPhanThongke.ThangDiem.ThangChu)
            ' Distinct letters from every svdiemquydoi row, the catalog whose order Index turns
            ' into the XL column number.
            Dim letters As DataTable = UDB.SelectTable("SELECT DISTINCT Diem_chu ID_loai, Diem_chu Ten_loai FROM svdiemquydoi")
            Assert.Equal(3, CInt(dv(0)("Tong_so_sv")))
            ' The first student's retake (7.5) is the grade that counts, not the failed 3.
            Assert.Equal(2, CInt(dv(0)("Tong_so_sv_XL" & Index(letters, "ID_loai", "B"))))
            Assert.Equal(1, CInt(dv(0)("Tong_so_sv_XL" & Index(letters, "ID_loai", "A"))))
            ' The failed first sitting is not counted, so no student lands in F.
            Assert.Equal(0, CInt(dv(0)("Tong_so_sv_XL" & Index(letters, "ID_loai", "F"))))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub HoSoSinhVienThongke_CountsGenders_PerClassAndPerProvince()
        Dim data As New MarkCoreData()
        Try
            ' Student 0 gets gender 0 and the other two gender 1; all three get province 9901.
            UDB.Execute("UPDATE svHoSoSinhVien SET ID_gioi_tinh = IF(ID_sv = " & data.ID_sv(0) & ", 0, 1), ID_tinh_tt = 9901 WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
            Dim tk As New HoSoSinhVienThongke(data.ID_he, HoSoSinhVienThongke.LoaiThongke.GioiTinh)
            ' The count column for gender id 1, numbered by its place in the report's own catalog.
            Dim nu As String = "Tong_so_sv" & Index(tk.DMLoaiThongKe, "ID_loai", 1)
            Dim dv As DataView = tk.ThongKeHoSoSinhVien(HoSoSinhVienThongke.LoaiThongke.GioiTinh, 1, MarkCoreData.Nam_hoc, ClassFilter(data), HoSoSinhVienThongke.NhomThongke.Lop)
            Assert.Equal(3, CInt(dv(0)("Tong_so_sv")))
            Assert.Equal(2, CInt(dv(0)(nu)))
            ' Grouped by province the group carries its own total.
            dv = New HoSoSinhVienThongke(data.ID_he, HoSoSinhVienThongke.LoaiThongke.GioiTinh).ThongKeHoSoSinhVien(
                HoSoSinhVienThongke.LoaiThongke.GioiTinh, 1, MarkCoreData.Nam_hoc, ClassFilter(data), HoSoSinhVienThongke.NhomThongke.TinhTP)
            ' Keeps only the row of province 9901.
            dv.RowFilter = "ID='9901'"
            Assert.Equal(2, CInt(dv(0)(nu)))
            ' Swapping "so" for "pt" names the matching percentage column: 2 of 3 is 66.67.
            Assert.Equal(66.67, CDbl(dv(0)(nu.Replace("so", "pt"))))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub KhenThuongThongke_CountsTheTermAwardsByKind()
        Dim data As New MarkCoreData()
        ' Made before Try so Finally can always delete by this id.
        Dim loai As Integer = MarkCoreData.NewId("INSERT INTO svLoaiKhenThuong (Ma_loai_kt, Loai_khen_thuong) VALUES ('" & data.Code & "', 'Sinh viên giỏi')")
        Try
            ' Student 0 is awarded in term 1 and student 1 in term 2; the term-1 report must count
            ' only the first.
            UDB.Execute("INSERT INTO svKhenThuong (ID_sv, Hoc_ky, Nam_hoc, ID_loai_kt) VALUES (" & data.ID_sv(0) & ", 1, '" & MarkCoreData.Nam_hoc & "', " & loai & "), (" &
                        data.ID_sv(1) & ", 2, '" & MarkCoreData.Nam_hoc & "', " & loai & ")")
            Dim tk As New KhenThuongThongke(data.ID_he)
            ' A single class with a single award kind should give one row with a count of 1.
            Dim dv As DataView = tk.ThongKeXepLoaiHocTap(KhenThuongThongke.LoaiThongke.LoaiKhenThuong, 1, MarkCoreData.Nam_hoc, ClassFilter(data), KhenThuongThongke.NhomThongke.Lop)
            Assert.Equal(1, dv.Count)
            Assert.Equal(1, CInt(dv(0)("Tong_so_sv_XL" & Index(tk.DMLoaiKhenThuong, "ID_loai_kt", loai))))
        Finally
            UDB.Execute("DELETE FROM svKhenThuong WHERE ID_loai_kt = " & loai)
            UDB.Execute("DELETE FROM svLoaiKhenThuong WHERE ID_loai_kt = " & loai)
            data.Remove()
        End Try
    End Sub

    ''' <summary>TuyenSinhThongke is a copy of KyLuatThongke and reads the same discipline rows.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub KyLuatThongke_CountsTheTermDisciplineByAct(ByVal tuyenSinh As Boolean)
        Dim data As New MarkCoreData()
        Dim act As Integer = MarkCoreData.NewId("INSERT INTO svHanhVi (Ma_hanh_vi, Hanh_vi) VALUES ('" & data.Code & "', 'Vi phạm quy chế thi')")
        Try
            ' Two of the three students are disciplined for the same act in term 1.
            UDB.Execute("INSERT INTO svKyLuat (ID_sv, Hoc_ky, Nam_hoc, ID_hanh_vi) VALUES (" & data.ID_sv(0) & ", 1, '" & MarkCoreData.Nam_hoc & "', " & act & "), (" &
                        data.ID_sv(1) & ", 1, '" & MarkCoreData.Nam_hoc & "', " & act & ")")
            ' Typed Object so both classes run through the same late-bound calls. The kind and
            ' grouping arguments are both passed as 0.
            Dim tk As Object = If(tuyenSinh, CObj(New TuyenSinhThongke(data.ID_he)), New KyLuatThongke(data.ID_he))
            Dim dv As DataView = tk.ThongKeXepLoaiHocTap(0, 1, MarkCoreData.Nam_hoc, ClassFilter(data), 0)
            ' Counts only the two disciplined students, not the class of three, so each act's
            ' share is 2 of 2, which is 100.
            Assert.Equal(2, CInt(dv(0)("Tong_so_sv")))
            Assert.Equal(2, CInt(dv(0)("Tong_so_sv_XL" & Index(tk.DMHanhVi, "ID_hanh_vi", act))))
            Assert.Equal(100.0, CDbl(dv(0)("Tong_pt_sv_XL" & Index(tk.DMHanhVi, "ID_hanh_vi", act))))
            ' A second run on the same report leaves one chart label per row.
            dv = tk.ThongKeXepLoaiHocTap(0, 1, MarkCoreData.Nam_hoc, ClassFilter(data), 0)
            ' After a second run, the label list must match the row count.
            Assert.Equal(dv.Count, CInt(tk.xNameChart.Count))
        Finally
            UDB.Execute("DELETE FROM svKyLuat WHERE ID_hanh_vi = " & act)
            UDB.Execute("DELETE FROM svHanhVi WHERE ID_hanh_vi = " & act)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub DiemRenLuyenThongKe_CountsTheTermConductBands()
        Dim data As New MarkCoreData()
        Try
            Dim tk As New DiemRenLuyenThongKe(data.ID_he)
            ' Takes the id of the first band in the report's own conduct band list.
            Dim tot As Integer = tk.XepLoaiRenLuyen(0).ID_xep_loai
            For i As Integer = 0 To 1
                ' Only students 0 and 1 get a term conduct row, both scoring 92 in that band.
                UDB.Execute("INSERT INTO svDiemRenLuyenHocKy (ID_sv, Hoc_ky, Nam_hoc, Tong_diem_RL, ID_xep_loai, CreateDate) VALUES (" & data.ID_sv(i) & ", 1, '" &
                            MarkCoreData.Nam_hoc & "', 92, " & tot & ", NOW())")
            Next
            Dim dv As DataView = tk.ThongKeXepLoaiRenLuyen(DiemRenLuyenThongKe.KyThongke.HocKy, 1, MarkCoreData.Nam_hoc, ClassFilter(data), DiemRenLuyenThongKe.NhomThongke.Lop)
            ' The total still counts all three students in the class, so 2 of 3 gives 66.67.
            Assert.Equal(3, CInt(dv(0)("Tong_so")))
            Assert.Equal(2, CInt(dv(0)("Tong_so_sv_XL1")))
            Assert.Equal(66.67, CDbl(dv(0)("Tong_pt_sv_XL1")))
        Finally
            UDB.Execute("DELETE FROM svDiemRenLuyenHocKy WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub SinhVienThongKe_GroupsTheClassesByIntake()
        Dim data As New MarkCoreData()
        Try
            ' A shared call; it needs only the filter.
            Dim dt As DataTable = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoKhoaHoc(ClassFilter(data))
            Assert.Equal(1, dt.Rows.Count)
            ' The row is named for intake 2026, not by the class's own name, which is Code.
            Assert.Equal("K2026", dt.Rows(0)("Ten_lop"))
            Assert.Equal(3, CInt(dt.Rows(0)("Tong_so")))
        Finally
            data.Remove()
        End Try
    End Sub
End Class
