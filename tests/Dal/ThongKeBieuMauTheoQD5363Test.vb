Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>ThongKeBieuMauTheoQDBGDDT_DAL calls the same five procedures, so this test covers both classes.</summary>
Public Class ThongKeBieuMauTheoQD5363Test
    <Fact>
    Public Sub UniversityForms_GroupStudentsAndGraduates_ByFacultyMajorAndSystem()
        ' A fresh data set with two cohorts. Finally removes it even when an assertion fails.
        Dim d As New SvTestData()
        Try
            ' Marks the 2020 student inactive and graduated, so the graduate forms have one
            ' graduate to count.
            UDB.Execute("UPDATE svDanhSach SET Active = 0, Da_tot_nghiep = 1 WHERE ID_sv = " & d.ID_sv(0))
            Dim qd As New ThongKeBieuMauTheoQD5363_DAL()
            Dim bgd As New ThongKeBieuMauTheoQDBGDDT_DAL()
            ' Every call passes school year "2021-2022" and a cohort range, here 2020 to 2021.
            Assert.Equal(1, qd.ThongKe_BieuMauSo02DH_Load_List("2021-2022", 2020, 2021).Select("ID_khoa = " & d.ID_khoa).Length)
            Assert.Equal(1L, CLng(bgd.ThongKe_BieuMauSo02ADH_Load_List("2021-2022", 2020, 2021).Select("ID_nganh = " & d.ID_nganh)(0)("So_sv")))
            Dim f021 As DataTable = qd.ThongKe_BieuMauSo02_1DH_Load_List("2021-2022", 2020, 2021)
            Assert.Equal(1L, CLng(f021.Select("ID_he = " & d.ID_he)(0)("So_tuyen_moi")))
            Assert.Equal(1L, CLng(bgd.ThongKe_BieuMauSo411TNDH_Load_List("2021-2022", 2020, 2021).Select("ID_he = " & d.ID_he)(0)("So_tot_nghiep")))
            ' The graduate belongs to the 2020 cohort, so a 2021-only range lists nothing for the
            ' major, while 2020-only lists one row.
            Assert.Equal(0, qd.ThongKe_BieuMauSo412TNDHNganh_Load_List("2021-2022", 2021, 2021).Select("ID_nganh = " & d.ID_nganh).Length)
            Assert.Equal(1, bgd.ThongKe_BieuMauSo412TNDHNganh_Load_List("2021-2022", 2020, 2020).Select("ID_nganh = " & d.ID_nganh).Length)
        Finally
            d.Remove()
        End Try
    End Sub
End Class
