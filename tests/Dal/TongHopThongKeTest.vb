Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class TongHopThongKeTest
    <Fact>
    Public Sub ClassSize_PerClassAndPerSystem_CountsStudentsGraduatesWithinTheCohorts()
        ' The fixture builds the classes and students. The Finally block removes them even when an
        ' assert fails.
        Dim d As New SvTestData()
        Try
            ' The second student becomes inactive and graduated, so they move from the studying
            ' count to the graduate count.
            UDB.Execute("UPDATE svDanhSach SET Active = 0, Da_tot_nghiep = 1 WHERE ID_sv = " & d.ID_sv(1))
            Dim dal As New TongHopThongKe_DAL()
            Dim dt As DataTable = dal.ThongKe_Siso(d.dsID_lop, "2021-2022", 2020, 2021)
            Assert.Equal(2, dt.Rows.Count)
            ' The counts come back as Long. Class 0 still has one student studying, and class 1
            ' has one graduate.
            Assert.Equal(1L, CLng(dt.Select("ID_lop = " & d.ID_lop(0))(0)("Dang_hoc")))
            Assert.Equal(1L, CLng(dt.Select("ID_lop = " & d.ID_lop(1))(0)("Da_tot_nghiep")))
            ' Narrowing the cohort range to 2021 alone leaves one class, so the two classes belong
            ' to different cohorts.
            Assert.Equal(1, dal.ThongKe_Siso(d.dsID_lop, "2021-2022", 2021, 2021).Rows.Count)
            Dim he As DataTable = dal.ThongKe_Siso_TheoHe(d.dsID_lop, "2021-2022", 2020, 2021)
            ' The per-system result has one row per cohort, two for this system. Cohort 2020
            ' totals one student.
            Assert.Equal(2, he.Select("ID_he = " & d.ID_he).Length)
            Assert.Equal(1L, CLng(he.Select("Khoa_hoc = 2020")(0)("Tong_so")))
        Finally
            d.Remove()
        End Try
    End Sub
End Class
