Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DiemThuongRenLuyenTest
    <Fact>
    Public Sub ConductBonuses_PerTerm_AreListedPerClass()
        TestDatabase.Connect()
        Dim dal As New DiemThuongRenLuyen_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Vũ Văn Hải")
        ' The second student gets no bonus. The class student list below still counts them.
        StudentOfficeTestData.NewStudent(lop, "Hoàng Thị Yến")
        Dim obj As New DiemThuongRenLuyen()
        obj.ID_sv = sv1 : obj.Hoc_ky = 2 : obj.Nam_hoc = "2030-2031" : obj.Diem = 5 : obj.Ly_do = "Tình nguyện"
        ' The check returns 0 before the insert and 1 after, keyed by student, term and year.
        Assert.Equal(0, dal.CheckExits_DiemThuongRenLuyen(sv1, 2, "2030-2031"))
        Assert.Equal(1, dal.Insert_DiemThuongRenLuyen(obj))
        Assert.Equal(1, dal.CheckExits_DiemThuongRenLuyen(sv1, 2, "2030-2031"))
        obj.Diem = 7
        Assert.Equal(1, dal.Update_DiemThuongRenLuyen(obj))
        ' The per-term list holds only students with a bonus in that term: one row, with the
        ' updated 7.
        Dim dt As DataTable = dal.Load_DiemThuongRenLuyenLop_list(lop.ToString(), 2, "2030-2031")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(7.0, CDbl(dt.Rows(0)("Diem")))
        ' Nothing was entered for term 1, so that list is empty.
        Assert.Equal(0, dal.Load_DiemThuongRenLuyenLop_list(lop.ToString(), 1, "2030-2031").Rows.Count)
        ' Load_SVDiemThuongRenLuyenLop lists both students of the class, whether or not they have
        ' a bonus.
        Assert.Equal(2, dal.Load_SVDiemThuongRenLuyenLop(lop.ToString()).Rows.Count)
        Assert.Equal(1, dal.Delete_DiemThuongRenLuyen(sv1, 2, "2030-2031"))
        Assert.Equal(0, dal.CheckExits_DiemThuongRenLuyen(sv1, 2, "2030-2031"))
    End Sub
End Class
