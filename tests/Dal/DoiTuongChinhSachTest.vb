Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DoiTuongChinhSachTest
    <Fact>
    Public Sub PolicyStatus_PerTerm_IsSetThenOnlyItsDecisionChanged()
        TestDatabase.Connect()
        Dim dal As New DoiTuongChinhSach_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Đinh Văn Minh")
        StudentOfficeTestData.NewStudent(lop, "Cao Thị Ngọc")
        Dim obj As New DoiTuongChinhSach()
        obj.ID_sv = sv1 : obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.ID_doi_tuong_ts = 2 : obj.So_QD = "12/QĐ"
        ' The check is false before the insert and true after, keyed by student, term and year.
        Assert.False(dal.CheckExist_DoiTuongChinhSach(sv1, 1, "2030-2031"))
        Assert.Equal(1, dal.Insert_DoiTuongChinhSach(obj))
        Assert.True(dal.CheckExist_DoiTuongChinhSach(sv1, 1, "2030-2031"))
        ' The decision-number update leaves the policy group as it was.
        obj.ID_doi_tuong_ts = 4 : obj.So_QD = "15/QĐ"
        Assert.Equal(1, dal.Update_DoiTuongChinhSach_So_QD(obj))
        ' Both students of the class are listed, including the one with no record.
        Dim dt As DataTable = dal.Load_DoiTuongChinhSach_HocKy_NamHoc(lop.ToString(), 1, "2030-2031")
        Assert.Equal(2, dt.Rows.Count)
        Dim row As DataRow = dt.Select("ID_sv = " & sv1)(0)
        ' After Update_DoiTuongChinhSach_So_QD, ID_doi_tuong still reads 2 while So_QD shows the
        ' new value.
        Assert.Equal(2, CInt(row("ID_doi_tuong")))
        Assert.Equal("15/QĐ", row("So_QD").ToString())
        ' The full update writes ID_doi_tuong 4 as well.
        Assert.Equal(1, dal.Update_DoiTuongChinhSach(obj))
        Assert.Equal(4, CInt(dal.Load_DoiTuongChinhSach_HocKy_NamHoc(lop.ToString(), 1, "2030-2031").Select("ID_sv = " & sv1)(0)("ID_doi_tuong")))
        ' Delete_DoiTuongChinhSach takes the term as a string.
        Assert.Equal(1, dal.Delete_DoiTuongChinhSach(sv1, "1", "2030-2031"))
        Assert.False(dal.CheckExist_DoiTuongChinhSach(sv1, 1, "2030-2031"))
    End Sub
End Class
