Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachXetThucTapTest
    <Fact>
    Public Sub InternshipDecisions_AreAddedListedWithTheClassChangedAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachXetThucTap_DAL()
        Try
            ' The check is by student only, so it is false before the insert and true after it.
            Assert.False(dal.CheckExits_DanhSachXetThucTap(d.ID_sv(0)))
            Dim obj As New DanhSachXetThucTap()
            ' Course 77 is stored on the row and used again as the list filter.
            obj.ID_sv = d.ID_sv(0) : obj.Hoc_ky = 2 : obj.Nam_hoc = "2022-2023" : obj.ID_mon = 77
            obj.So_tin_chi_tich_luy = 95 : obj.Du_dieu_kien_thuc_tap = True : obj.Ghi_chu = "Đủ tín chỉ"
            Assert.Equal(1, dal.Insert_DanhSachXetThucTap(obj))
            Assert.True(dal.CheckExits_DanhSachXetThucTap(d.ID_sv(0)))
            Dim dt As DataTable = dal.Load_DanhSachXetThucTap(d.dsID_lop, 77)
            ' Both students of the classes are listed, and the student without a record has a null
            ' ID_thuc_tap.
            Assert.Equal(2, dt.Rows.Count)
            Assert.True(IsDBNull(dt.Select("ID_sv = " & d.ID_sv(1))(0)("ID_thuc_tap")))
            ' The insert returns no ID, so it is read from the list and put on the object for the
            ' update and delete.
            obj.ID_thuc_tap = CInt(dt.Select("ID_sv = " & d.ID_sv(0))(0)("ID_thuc_tap"))
            obj.Du_dieu_kien_thuc_tap = False : obj.Ly_do = "Còn nợ môn"
            Assert.Equal(1, dal.Update_DanhSachXetThucTap(obj))
            Assert.False(CBool(dal.Load_DanhSachXetThucTap(d.dsID_lop, 77).Select("ID_sv = " & d.ID_sv(0))(0)("Du_dieu_kien_thuc_tap")))
            ' The delete takes the whole object, whose ID_thuc_tap was set above.
            Assert.Equal(1, dal.Delete_DanhSachXetThucTap(obj))
            Assert.False(dal.CheckExits_DanhSachXetThucTap(d.ID_sv(0)))
        Finally
            d.Remove()
        End Try
    End Sub
End Class
