Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HoatDongDoanTheTest
    <Fact>
    Public Sub UnionActivities_AreListedPerClassAndTerm()
        TestDatabase.Connect()
        Dim dal As New HoatDongDoanThe_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv1 As Integer = StudentOfficeTestData.NewStudent(lop, "Mai Văn Phúc")
        Dim sv2 As Integer = StudentOfficeTestData.NewStudent(lop, "Tạ Thị Quyên")
        Dim obj As New HoatDongDoanThe()
        ' Both students get the same term and school year, so the class list for term 1 counts two
        ' entries at first.
        obj.ID_sv = sv1 : obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.Noi_dung_hoat_dong = "Mùa hè xanh"
        ' HoatDongDoanThe_CheckExits is keyed by student, term and school year.
        Assert.False(dal.HoatDongDoanThe_CheckExits(sv1, 1, "2030-2031"))
        Assert.Equal(1, dal.Insert_HoatDongDoanThe(obj))
        obj.ID_sv = sv2
        Assert.Equal(1, dal.Insert_HoatDongDoanThe(obj))
        Assert.True(dal.HoatDongDoanThe_CheckExits(sv1, 1, "2030-2031"))
        Assert.Equal(2, dal.Load_HoatDongDoanThe_List(lop.ToString(), 1, "2030-2031").Rows.Count)
        ' Update moves sv2's entry to the second term.
        obj.ID_hoat_dong_doan_the = CInt(dal.Load_HoatDongDoanThe(sv2).Rows(0)("ID_hoat_dong_doan_the"))
        obj.Hoc_ky = 2 : obj.Noi_dung_hoat_dong = "Hiến máu"
        Assert.Equal(1, dal.Update_HoatDongDoanThe(obj))
        ' After the move, term 1 keeps only sv1's entry and term 2 holds sv2's entry with the new
        ' content.
        Assert.Equal(1, dal.Load_HoatDongDoanThe_List(lop.ToString(), 1, "2030-2031").Rows.Count)
        Assert.Equal("Hiến máu", dal.Load_HoatDongDoanThe_List(lop.ToString(), 2, "2030-2031").Rows(0)("Noi_dung_hoat_dong").ToString())
        Assert.Equal(1, dal.Delete_HoatDongDoanThe(obj.ID_hoat_dong_doan_the))
        ' Removing the entry by its ID leaves sv2 with no entries. The test students themselves
        ' are not removed here.
        Assert.Equal(0, dal.Load_HoatDongDoanThe(sv2).Rows.Count)
    End Sub
End Class
