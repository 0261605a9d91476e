Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class LopTinChiNienCheTest
    <Fact>
    Public Sub ClassesAttendingCreditClasses_AreLinkedPlannedPerViewAndNoted()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        ' Two classes in the same programme, which are linked to credit classes below.
        Dim lops As Integer() = {NewLop(prog), NewLop(prog)}
        ' A random term key keeps this run's credit classes apart from other rows, and every plan
        ' query below filters on it.
        Dim ky As Integer = New Random().Next(100000, 2000000000)
        Dim gv As Integer = NewGiaoVien(prog(1))
        ' Two credit classes for two new subjects share the lecturer and the term key.
        Dim ltcs As Integer() = {NewLopTinChi(NewMon(), 1, "2030-2031", gv, ky), NewLopTinChi(NewMon(), 1, "2030-2031", gv, ky)}
        Dim phong As Integer = NewPhong()
        ' Only the first credit class gets a timetable event: weekday 3, periods 1 to 3, in the
        ' new room.
        UDB.Execute("INSERT INTO tkbSukiensTinChi (ID_lop_tc, Thu, Tu_tiet, Den_tiet, ID_phong) VALUES (" & ltcs(0) & ", 3, 1, 3, " & phong & ")")
        Dim dal As New LopTinChiNienChe_DAL()
        Assert.Equal(2, dal.Load_DanhSach_LopHanhChinh_ChuyenNganh_List(prog(0), prog(1), 0, prog(2), prog(3)).Rows.Count)
        Assert.False(dal.CheckExist_LopTinChiNienChe(ltcs(0), lops(0)))
        Assert.Equal(1, dal.Insert_LopTinChiNienChe(ltcs(0), lops(0)))
        Assert.Equal(1, dal.Insert_LopTinChiNienChe(ltcs(0), lops(1)))
        ' Three links result: ltcs(0) with both classes, and ltcs(1) with lops(0) alone.
        Assert.Equal(1, dal.Insert_LopTinChiNienChe(ltcs(1), lops(0)))
        Assert.True(dal.CheckExist_LopTinChiNienChe(ltcs(0), lops(0)))
        ' lops(0) attends both credit classes, so So_lop_tc is 2.
        Assert.Equal(2, CInt(dal.Load_DanhSach_LopNienChe_List(ky, prog(0), prog(1), 0, 0).Select("ID_lop = " & lops(0))(0)("So_lop_tc")))
        ' One row per link, 3 in all.
        Assert.Equal(3, dal.Load_DanhSach_LopNienChe_KeHoachMonTheoLop_List(ky, 0, prog(1), 0, 0).Rows.Count)
        ' The single event is listed once for each of the two classes linked to ltcs(0).
        Assert.Equal(2, dal.Load_SukiensTinChi_TKBChiTiet(ky, 0, prog(1), 0, 0).Rows.Count)
        Assert.Equal(2, dal.Load_DanhSach_LopNienChe_KeHoachMonTheoKhoaHocKhoa_List(ky, 0, prog(1), 0, 0).Rows.Count)
        Dim hp As DataRow = dal.Load_DanhSach_LopNienChe_KeHoachMonTheoHocPhan_List(ky, 0, prog(1), 0, 0).Select("ID_lop_tc = " & ltcs(0))(0)
        ' ltcs(0) has two classes linked to it.
        Assert.Equal(2, CInt(hp("So_lop_nc")))
        Assert.Equal(2, dal.Load_DanhSach_LopNienChe_KeHoachMonTheoGiangVien_List(ky, 0, prog(1), 0, 0).Rows.Count)
        Assert.Equal(phong, CInt(dal.Load_DanhSach_LopNienChe_KeHoachMonTheoPhonghoc_List(ky, 0, prog(1), 0, 0).Rows(0)("ID_phong")))
        ' lops(1) sees both credit classes of the term, but only ltcs(0), its one link, is marked
        ' Chon = 1.
        Dim chon As DataTable = dal.Load_KeHoach_LopTinChi_List(ky, 0, 0, 0, 0, lops(1))
        Assert.Equal(2, chon.Rows.Count)
        Assert.Equal(1, chon.Select("Chon = 1").Length)
        Assert.Equal(1, dal.Load_KeHoach_LopNienChe_List(ky, lops(1)).Rows.Count)
        Assert.Equal(2, dal.Load_KeHoach_LopNienChe_ChuyenNganh_List(ky, lops(1)).Rows.Count)
        Assert.Equal(3, dal.Load_KeHoach_LopNienCheTinChi_List(ky).Rows.Count)
        ' The subject ID of ltcs(0) is read with raw SQL, and its two linked classes give two
        ' rows.
        Dim mtc As Integer = IdOf("SELECT ID_mon_tc FROM tkbLopTinChi WHERE ID_lop_tc = " & ltcs(0))
        Assert.Equal(2, dal.Load_DanhSach_LopNienChe_MonTinChi_List(mtc).Rows.Count)
        Assert.Equal(1, dal.Delete_LopTinChiNienChe(ltcs(0), lops(1)))
        ' Unlinking lops(1) from ltcs(0) leaves 2 of the 3 links.
        Assert.Equal(2, dal.Load_KeHoach_LopNienCheTinChi_List(ky).Rows.Count)

        ' Notes are keyed by term and class. The update uses the same key, while deletion uses the
        ' note's own ID.
        Assert.False(dal.CheckExist_LopNienCheGhiChu(ky, lops(0)))
        Assert.Equal(1, dal.Insert_LopNienCheGhiChu(ky, lops(0), "Học buổi sáng"))
        Assert.True(dal.CheckExist_LopNienCheGhiChu(ky, lops(0)))
        Assert.Equal(1, dal.Update_LopNienCheGhiChu(ky, lops(0), "Học buổi chiều"))
        Dim note As DataRow = dal.Load_DanhSach_LopNienCheGhiChu_List(ky).Rows(0)
        Assert.Equal("Học buổi chiều", note("Noi_dung_ghi_chu"))
        Assert.Equal(1, dal.Delete_LopNienCheGhiChu(CInt(note("ID_lop_nc_ghi_chu"))))
        Assert.Equal(0, dal.Load_DanhSach_LopNienCheGhiChu_List(ky).Rows.Count)
    End Sub
End Class
