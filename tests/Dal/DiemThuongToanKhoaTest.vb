Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DiemThuongToanKhoaTest
    <Fact>
    Public Sub CourseBonuses_OnePerStudent_AreListedPerClass()
        TestDatabase.Connect()
        Dim dal As New DiemThuongToanKhoa_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Bùi Văn Khánh")
        Dim sv2 As Integer = StudentOfficeTestData.NewStudent(lop, "Lý Thị Lan")
        Dim obj As New DiemThuongToanKhoa()
        ' The bonus has no term or year. The check and delete below take only the student id.
        obj.ID_sv = sv1 : obj.Diem = 0.2 : obj.Ly_do = "Nghiên cứu khoa học"
        Assert.Equal(0, dal.CheckExits_DiemThuongToanKhoa(sv1))
        Assert.Equal(1, dal.Insert_DiemThuongToanKhoa(obj))
        Assert.Equal(1, dal.CheckExits_DiemThuongToanKhoa(sv1))
        obj.Diem = 0.3
        Assert.Equal(1, dal.Update_DiemThuongToanKhoa(obj))
        ' 0.3 is compared to six decimal places, since a Double may not hold it exactly.
        Assert.Equal(0.3, CDbl(dal.Load_DiemThuongToanKhoa(lop.ToString()).Rows(0)("Diem")), 6)
        ' The class list shows both students, the one without a bonus with none.
        Dim dt As DataTable = dal.Load_SVDiemThuongToanKhoaLop(lop.ToString())
        Assert.Equal(2, dt.Rows.Count)
        Assert.True(IsDBNull(dt.Select("ID_sv = " & sv2)(0)("Diem")))
        ' The delete affects one row, after which the check reports 0 again.
        Assert.Equal(1, dal.Delete_DiemThuongToanKhoa(sv1))
        Assert.Equal(0, dal.CheckExits_DiemThuongToanKhoa(sv1))
    End Sub
End Class
