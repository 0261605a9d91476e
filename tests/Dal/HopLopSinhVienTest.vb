Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HopLopSinhVienTest
    <Fact>
    Public Sub ClassMeetings_AreRecordedCheckedAndListed()
        ' Opens the test database before any DAL object is made; every call below runs against it.
        TestDatabase.Connect()
        Dim dal As New HopLopSinhVien_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        ' The class gets exactly two students, so HopLopSinhVien_Load_SoSV on the lines below is
        ' expected to return 2.
        StudentOfficeTestData.NewStudent(lop, "Kiều Văn Sơn")
        StudentOfficeTestData.NewStudent(lop, "Âu Thị Tâm")
        Dim ngay As New Date(2030, 10, 6)
        Dim obj As New HopLopSinhVien()
        obj.ID_lop = lop : obj.ID_gv = 7 : obj.Ngay_hop_lop = ngay : obj.Thu = 2 : obj.Ca_hoc = 1 : obj.Phong_hoc = "A101"
        obj.So_sv_lop = dal.HopLopSinhVien_Load_SoSV(lop) : obj.So_sv_tham_gia = 1 : obj.Noi_dung = "Bầu ban cán sự"
        obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.CreateDate = Date.Now : obj.CreateUserName = "admin"
        Assert.Equal(2, obj.So_sv_lop)
        ' The existence key is class, lecturer 7, meeting date, term 1 and school year. It must be
        ' absent before the insert and present after it.
        Assert.False(dal.CheckExist_HopLopSinhVien(lop, 7, ngay, 1, "2030-2031"))
        Assert.Equal(1, dal.Insert_HopLopSinhVien(obj))
        Assert.True(dal.CheckExist_HopLopSinhVien(lop, 7, ngay, 1, "2030-2031"))
        ' Insert reports 1 rather than a key, so the new meeting's ID_hop_lop is read back from
        ' the class's term-1 list.
        Dim id As Integer = CInt(dal.Load_HopLopSinhVien(lop.ToString(), 1, "2030-2031").Rows(0)("ID_hop_lop"))
        obj.So_sv_tham_gia = 2 : obj.ModifyDate = Date.Now : obj.ModifyUserName = "admin"
        Assert.Equal(1, dal.Update_HopLopSinhVien(obj, id))
        Assert.Equal(2, CInt(dal.Load_HopLopSinhVien_List().Select("ID_hop_lop = " & id)(0)("So_sv_tham_gia")))
        ' The same class and year in term 2 lists nothing, so the term argument narrows the list.
        Assert.Equal(0, dal.Load_HopLopSinhVien(lop.ToString(), 2, "2030-2031").Rows.Count)
        Assert.Equal(1, dal.Delete_HopLopSinhVien(id))
        Assert.False(dal.CheckExist_HopLopSinhVien(lop, 7, ngay, 1, "2030-2031"))
    End Sub
End Class
