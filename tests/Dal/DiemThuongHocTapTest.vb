Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DiemThuongHocTapTest
    ''' <summary>
    ''' Every bonus built here uses the same term and year, so Insert, Update and Lock for one
    ''' student address the same key.
    ''' </summary>
    Private Shared Function Bonus(ByVal sv As Integer, ByVal diem As Double) As DiemThuongHocTap
        Dim obj As New DiemThuongHocTap()
        obj.ID_sv = sv : obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.Diem = diem : obj.Ly_do = "Olympic"
        Return obj
    End Function

    <Fact>
    Public Sub StudyBonuses_PerTerm_AreListedPerClassAndLocked()
        TestDatabase.Connect()
        Dim dal As New DiemThuongHocTap_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Ngô Văn Em")
        Dim sv2 As Integer = StudentOfficeTestData.NewStudent(lop, "Đỗ Thị Gấm")
        ' The check returns 0 before the insert and 1 after. Term 2 stays 0, so the key includes
        ' the term.
        Assert.Equal(0, dal.CheckExits_DiemThuongHocTap(sv1, 1, "2030-2031"))
        Assert.Equal(1, dal.Insert_DiemThuongHocTap(Bonus(sv1, 0.5)))
        Assert.Equal(1, dal.CheckExits_DiemThuongHocTap(sv1, 1, "2030-2031"))
        Assert.Equal(0, dal.CheckExits_DiemThuongHocTap(sv1, 2, "2030-2031"))
        ' The update rewrites Diem to 1, which is read back below.
        Assert.Equal(1, dal.Update_DiemThuongHocTap(Bonus(sv1, 1)))
        ' Locking a student without a row adds it, locked.
        dal.Update_DiemThuongHocTapLock(Bonus(sv2, 0.25))
        ' The class list holds sv1's bonus and the locked row added for sv2.
        Dim dt As DataTable = dal.Load_DiemThuongHocTapLop(lop.ToString())
        Assert.Equal(2, dt.Rows.Count)
        Assert.True(CBool(dt.Select("ID_sv = " & sv2)(0)("Locked")))
        Assert.Equal(1.0, CDbl(dal.Load_DiemThuongHocTap(sv1, 1, "2030-2031").Rows(0)("Diem")))
        ' The class student list shows both students.
        Assert.Equal(2, dal.Load_SVDiemThuongHocTapLop(lop.ToString()).Rows.Count)
        ' No one has a term 2 bonus, so the first listed row has a DBNull Diem.
        Assert.True(IsDBNull(dal.Load_SVDiemThuongHocTapLop_List(lop.ToString(), 2, "2030-2031").Rows(0)("Diem")))
        Assert.Equal(1, dal.Delete_DiemThuongHocTap(sv1, 1, "2030-2031"))
        ' Once sv1's term 1 bonus is deleted, only sv2's locked row remains for that term.
        Assert.Equal(1, dal.Load_DiemThuongHocTapLop(lop.ToString(), 1, "2030-2031").Rows.Count)
    End Sub
End Class
