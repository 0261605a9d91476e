Imports GarviLin.DAL.DBManager
Imports Xunit

Public Class ThongKeBieuMauTheoQDBLDTBXHTest
    <Fact>
    Public Sub Forms01And02_CountEnrolmentInTheDatesAndStudentsOnRoll_PerMajor()
        Dim d As New SvTestData()
        Try
            Dim dal As New ThongKeBieuMauTheoQDBLDTBXH_DAL()
            ' Year 2020 with that year's dates sees one new enrolment for the major: the student
            ' enrolled 2020-09-05. Year 2019 sees none.
            Dim f01 As DataTable = dal.ThongKe_BieuMauSo01_Load_List(2020, New Date(2020, 1, 1), New Date(2020, 12, 31))
            Assert.Equal(1L, CLng(f01.Select("ID_nganh = " & d.ID_nganh)(0)("So_tuyen_moi")))
            Assert.Equal(0, dal.ThongKe_BieuMauSo01_Load_List(2019, New Date(2019, 1, 1), New Date(2019, 12, 31)).Select("ID_nganh = " & d.ID_nganh).Length)
            Dim f02 As DataTable = dal.ThongKe_BieuMauSo02_Load_List(2021, New Date(2021, 1, 1), New Date(2021, 12, 31))
            ' In 2021 both students are on roll for the major. In 2020 only the one enrolled that
            ' year is.
            Assert.Equal(2L, CLng(f02.Select("ID_nganh = " & d.ID_nganh)(0)("So_dang_hoc")))
            Dim f02Truoc As DataTable = dal.ThongKe_BieuMauSo02_Load_List(2020, New Date(2020, 1, 1), New Date(2020, 12, 31))
            Assert.Equal(1L, CLng(f02Truoc.Select("ID_nganh = " & d.ID_nganh)(0)("So_dang_hoc")))
        Finally
            ' Removes the data set even if an assertion fails.
            d.Remove()
        End Try
    End Sub
End Class
