Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Records party membership for two students in one fresh class, keyed by student ID: one with an
''' admission date and one without. The second student's entry is updated, the class list is read,
''' and the first student's entry is deleted.
''' </summary>
Public Class DangVienSinhVienTest
    <Fact>
    Public Sub PartyMembers_AreListedPerClass_OneEntryPerStudent()
        TestDatabase.Connect()
        Dim dal As New DangVienSinhVien_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Lê Văn Cường")
        Dim sv2 As Integer = StudentOfficeTestData.NewStudent(lop, "Phạm Thị Dung")
        ' Before any insert, the first student is not a member.
        Assert.False(dal.CheckExit_DangVienSinhVien(sv1))
        Dim obj As New DangVienSinhVien()
        obj.ID_sv = sv1 : obj.Doi_tuong_dang = "Dự bị" : obj.Ngay_ket_nap_dang = New Date(2031, 5, 19)
        Assert.Equal(1, dal.Insert_DangVienSinhVien(obj))
        ' Clearing the date with Nothing must leave the column null, as checked below.
        obj.ID_sv = sv2 : obj.Ngay_ket_nap_dang = Nothing
        Assert.Equal(1, dal.Insert_DangVienSinhVien(obj))
        Assert.True(dal.CheckExit_DangVienSinhVien(sv1))
        obj.Doi_tuong_dang = "Chính thức"
        ' The update is addressed by student ID, not by a row ID.
        Assert.Equal(1, dal.Update_DangVienSinhVien(obj, sv2))
        ' The list takes the class ID as a string and must hold one row for each of the two
        ' students.
        Dim dt As DataTable = dal.Load_DangVienSinhVien_List(lop.ToString())
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Chính thức", dt.Select("ID_sv = " & sv2)(0)("Doi_tuong_dang").ToString())
        Assert.True(IsDBNull(dt.Select("ID_sv = " & sv2)(0)("Ngay_ket_nap_dang")))
        Assert.Equal(1, dal.Delete_DangVienSinhVien(sv1))
        Assert.False(dal.CheckExit_DangVienSinhVien(sv1))
    End Sub
End Class
