Imports GarviLin.DAL.DBManager
Imports Xunit

Public Class LopTest
    <Fact>
    Public Sub Classes_OfAProgramme_AreListedCountedMovedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New Lop_DAL()
        ' The test uses prog(0), prog(1) and prog(2) as the keys the lookups below take, and
        ' expects prog(2) back as the classes' ID_nganh.
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim lop1 As Integer = StudentOfficeTestData.NewLop(prog)
        Dim lop2 As Integer = StudentOfficeTestData.NewLop(prog)
        StudentOfficeTestData.NewStudent(lop1, "Nguyễn Văn An")
        StudentOfficeTestData.NewStudent(lop1, "Trần Thị Bình")
        ' Recounting from the student list sets lop1's So_sv to the two students just added.
        Assert.Equal(1, dal.UpdateSoSVTheoDanhSach(lop1))
        ' Class IDs go in as a comma-separated string.
        Dim dt As DataTable = dal.Load_Lop_List(lop1 & "," & lop2)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(2, CInt(dt.Select("ID_lop = " & lop1)(0)("So_sv")))
        Assert.Equal(prog(2), CInt(dt.Rows(0)("ID_nganh")))
        ' The fresh programme yields one row in each catalogue lookup.
        Assert.Equal(1, dal.Load_DanhMucKhoaDaoTao_List(prog(0)).Rows.Count)
        Assert.Equal(prog(2), CInt(dal.Load_DanhMucNganh_List(prog(0), prog(1)).Rows(0)("ID_nganh")))
        Assert.Equal(1, dal.Load_DanhMucChuyenNganh_List(prog(2)).Rows.Count)
        Assert.Equal(1, dal.Update_Lop_RaTruong(lop2))
        Assert.True(CBool(dal.Load_Lop_List(lop2.ToString()).Rows(0)("Ra_truong")))
        ' The cohort moves to a new training system; the old one keeps no class.
        Dim prog2 As Integer() = StudentOfficeTestData.NewProgramme()
        ' Both classes of prog(0) move, hence 2, and afterwards prog(0) lists nothing.
        Assert.Equal(2, dal.ChuyenHeDaoTao(prog(0), 2030, prog2(0)))
        Assert.Equal(0, dal.Load_DanhMucKhoaDaoTao_List(prog(0)).Rows.Count)
        Assert.Equal(1, dal.Delete_Lop(lop2))
        ' After lop2 is deleted, only lop1 remains in the same list.
        Assert.Equal(1, dal.Load_Lop_List(lop1 & "," & lop2).Rows.Count)
    End Sub
End Class
