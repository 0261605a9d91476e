Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class TochucThiTest
    <Fact>
    Public Sub Exam_IsOrganisedWithRoomsCandidatesRemarksSplitAndRemarking()
        TestDatabase.Connect()
        ' The first element of the returned array is used as ID_he and the second as ID_khoa.
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim mon As Integer = NewMon()
        Dim nh As String = "2030-2031"
        Dim ltc As Integer = NewLopTinChi(mon, 2, nh)
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        For Each s As Integer In sv
            UDB.Execute("INSERT INTO svDanhSachLopTinChi (ID_lop_tc, ID_sv) VALUES (" & ltc & ", " & s & ")")
        Next
        UDB.Execute("INSERT INTO svDanhSachNoHocPhiNienChe (ID_sv, Hoc_ky, Nam_hoc, So_tien_no) VALUES (" & sv(1) & ", 2, '" & nh & "', 500000)")
        Dim dal As New TochucThi_DAL()
        Assert.Equal(2, CInt(dal.Load_DanhsachMonThiTinChi(2, nh, 0).Select("ID_mon = " & mon)(0)("So_sv")))
        Assert.Equal(2, dal.Load_Danhsach_SinhVien_MonThiTinChi(mon, 2, nh, 0).Rows.Count)
        Dim obj As New TochucThi()
        obj.Hoc_ky = 2 : obj.Nam_hoc = nh : obj.ID_he = prog(0) : obj.ID_khoa = prog(1) : obj.ID_mon = mon : obj.Lan_thi = 1
        obj.Dot_thi = 1 : obj.Ngay_thi = New Date(2031, 6, 1) : obj.Ca_thi = 1 : obj.Tu_tiet = 1 : obj.Den_tiet = 3 : obj.Gio_thi = "7h30"
        ' The check looks up an exam by term, year, system, faculty, course and the two 1 values
        ' set on obj. It finds none before the insert and one after.
        Assert.Equal(0, dal.Check_svTochucThi(2, nh, prog(0), prog(1), mon, 1, 1).Rows.Count)
        ' Insert returns the new exam ID, which keys the room, the candidates and the split below.
        Dim thi As Integer = dal.Insert_TochucThi(obj)
        Assert.Equal(1, dal.Check_svTochucThi(2, nh, prog(0), prog(1), mon, 1, 1).Rows.Count)
        Dim room As New ToChucThiPhong()
        room.ID_thi = thi : room.ID_phong = NewPhong() : room.Ten_phong = "P101" : room.So_sv = 2
        Dim phongThi As Integer = dal.Insert_ToChucThiPhong(room)
        room.So_sv = 3
        Assert.Equal(1, dal.Update_ToChucThiPhong_SoSV(room, phongThi))
        For i As Integer = 0 To 1
            Dim c As New TochucThiChiTiet()
            c.ID_thi = thi : c.ID_sv = sv(i) : c.ID_phong_thi = phongThi : c.So_bao_danh = "SBD" & i : c.Tui_so = 1 : c.ID_lop_tc = ltc
            Assert.Equal(1, dal.Insert_TochucThiChiTiet(c))
        Next
        Assert.True(dal.CheckExist_svTochucThiChiTiet(thi, sv(0)))
        Dim room1 As DataTable = dal.Load_DanhsachSinhVien_PhongThi(thi, phongThi)
        ' Sorting by SBD gives SBD0 and then SBD1, matching loop indexes 0 and 1.
        Assert.Equal(New String() {"SBD0", "SBD1"}, room1.Select("", "SBD").Select(Function(r) r("SBD").ToString()).ToArray())
        Assert.Equal(2, dal.Load_Danhsach_SinhVien_MonThiTinChi_DaThi(mon, 2, nh, 0).Rows.Count)
        Assert.Equal(2, CInt(dal.Load_DanhsachTochucThi(2, nh, 0, prog(1)).Rows(0)("So_sv")))
        Assert.Equal(2, dal.Load_Danhsach_KeHoach_TochucThi(2, nh, lop.ToString()).Rows(0)("So_sv"))
        Assert.Equal(1, dal.Load_DanhsachTochucThi_Load_TuiThi_TreeView(2, nh, 0, prog(1)).Rows.Count)
        ' A second exam the same morning clashes with the candidates' first one
        Assert.Equal(1, dal.Check_TheoSinhVien_svTochucThi(0, 1, 2, 4, obj.Ngay_thi, sv(0)).Rows.Count)
        Assert.Equal(0, dal.Check_TheoSinhVien_svTochucThi(0, 3, 7, 9, obj.Ngay_thi, sv(0)).Rows.Count)
        Assert.Equal(1, dal.Update_TochucThiChiTiet_GhiChuThi_NoHocPhiNienChe(2, nh, 1, 1))
        Dim ds As DataTable = dal.Load_DanhsachSinhVien(thi, mon, 0)
        Assert.Equal("Nợ học phí", ds.Select("ID_sv = " & sv(1))(0)("Ghi_chu_thi"))
        Dim idDs As Integer = CInt(ds.Select("ID_sv = " & sv(0))(0)("ID_ds_thi"))
        ' Sets the number to the student's own ID_ds_thi padded to three digits, for example 7
        ' becomes "007". Larger IDs keep all their digits.
        Assert.Equal(1, dal.Update_TochucThiChiTiet_SoPhach(idDs.ToString("000"), idDs))
        Assert.Equal(1, dal.Update_TochucThi_SoBaiThi(2, phongThi))
        ' The second argument is a raw SQL condition that limits the result to this exam.
        Assert.Equal(1, dal.Load_DanhsachSinhVien_DaToChucThi(sv(0), "thi.ID_thi=" & thi).Rows.Count)
        ' Split the room off to another day
        Dim thi2 As Integer = dal.Insert_TochucThi_TachLich(thi, 2, New Date(2031, 6, 8), 2, 4, 6, "9h30")
        Assert.Equal(1, dal.Update_ToChucThiPhong_TachLich(thi2, phongThi))
        ' The room moves first, then its two candidates, so the split exam ends up with one room
        ' and two entries.
        Assert.Equal(2, dal.Update_TochucThiChiTiet_TachLich(thi2, phongThi))
        Assert.Equal(1, dal.Load_DanhsachPhongThi(thi2).Rows.Count)
        Assert.Equal(mon, CInt(dal.Load_TochucThi(thi2).Rows(0)("ID_mon")))
        Dim pk As New ToChucThiPhucKhao()
        ' The remarking is filed under the split exam, for the first student's entry.
        pk.ID_thi = thi2 : pk.ID_ds_thi = idDs : pk.Lan = 1 : pk.Diem1 = 6.5 : pk.Diem2 = 7
        Assert.Equal(1, dal.Insert_ToChucThiPhucKhao(pk))
        Assert.Equal(1, dal.Load_ToChucThiPhucKhao_List(thi2).Rows.Count)
        Assert.Equal(1, dal.Delete_ToChucThiPhucKhao(CInt(dal.Load_ToChucThiPhucKhao_List(thi2).Rows(0)("ID_phuc_khao"))))
        ' Teardown deletes children before parents: candidates, then the room, then the split
        ' exam, then the original exam.
        Assert.Equal(2, dal.Delete_TochucThiChiTiet(thi2))
        Assert.Equal(1, dal.Delete_ToChucThiTheoPhong(thi2))
        Assert.Equal(1, dal.Delete_TochucThi(thi2))
        Assert.Equal(1, dal.Delete_TochucThi(thi))
    End Sub
End Class
