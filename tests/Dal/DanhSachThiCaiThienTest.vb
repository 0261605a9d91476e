Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachThiCaiThienTest
    <Fact>
    Public Sub ImprovementSittingList_IsKeptPerTermStudentAndCourse()
        TestDatabase.Connect()
        Dim lop As Integer = NewLop()
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        Dim mon As Integer = NewMon()
        Dim dal As New DanhSachThiCaiThien_DAL()
        For Each s As Integer In sv
            Dim obj As New DanhSachThiCaiThien()
            ' Both entries are in term 2 with 3 units, keyed by term, year, student and course.
            obj.Hoc_ky = 2 : obj.Nam_hoc = "2030-2031" : obj.ID_sv = s : obj.ID_mon = mon : obj.So_hoc_trinh = 3 : obj.Ngay_cap_nhat = Date.Today
            Assert.False(dal.CheckExist_DanhSachThiCaiThien(2, "2030-2031", s, mon))
            Assert.Equal(1, dal.Insert_DanhSachThiCaiThien(obj))
        Next
        Assert.True(dal.CheckExist_DanhSachThiCaiThien(2, "2030-2031", sv(0), mon))
        ' The class ID is passed as text. The first course row is expected to count both students.
        Dim mons As DataTable = dal.Load_danh_sach_mon_thi_cai_thien(2, "2030-2031", lop.ToString())
        Assert.Equal(2, CInt(mons.Rows(0)("So_sv")))
        Dim upd As New DanhSachThiCaiThien()
        ' The update object carries only the unit count, 3 becoming 4, and the date; the row is
        ' chosen by the arguments that follow.
        upd.So_hoc_trinh = 4 : upd.Ngay_cap_nhat = Date.Today
        Assert.Equal(1, dal.Update_DanhSachThiCaiThien(upd, 2, "2030-2031", sv(1), mon))
        Dim svs As DataTable = dal.Load_danh_sach_sinh_vien_mon_thi_cai_thien(2, "2030-2031", lop.ToString(), mon)
        ' The second student's row now shows 4 units.
        Assert.Equal(4, CInt(svs.Select("ID_sv = " & sv(1))(0)("So_hoc_trinh")))
        ' Deleting the first student's entry leaves one student on the course list.
        Assert.Equal(1, dal.Delete_DanhSachThiCaiThien(2, "2030-2031", sv(0), mon))
        Assert.Equal(1, dal.Load_danh_sach_sinh_vien_mon_thi_cai_thien(2, "2030-2031", lop.ToString(), mon).Rows.Count)
    End Sub
End Class
