Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class DanhSachHocLaiTest
    <Fact>
    Public Sub RestudyList_IsKeptPerClassAndCountedPerFaculty()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        Dim mon As Integer = NewMon()
        ' A random three-digit number makes the year string differ per run, for example "2457-Y",
        ' so rows left by other runs do not match these filters.
        Dim nh As String = "2" & New Random().Next(100, 999) & "-Y"
        Dim dal As New DanhSachHocLai_DAL()
        For Each s As Integer In sv
            Dim obj As New DanhSachHocLai()
            obj.Hoc_ky = 1 : obj.Nam_hoc = nh : obj.ID_sv = s : obj.ID_mon = mon : obj.So_hoc_trinh = 3 : obj.Ten_lop_hoc_lai = "HL01" : obj.ID_lop = lop
            ' Each pair is checked absent before it is inserted, so each insert is expected to
            ' affect exactly one row.
            Assert.False(dal.CheckExist_DanhSachHocLai(1, nh, s, mon, "HL01"))
            Assert.Equal(1, dal.Insert_DanhSachHocLai(obj))
        Next
        Assert.True(dal.CheckExist_DanhSachHocLai(1, nh, sv(0), mon, "HL01"))
        Dim upd As New DanhSachHocLai()
        ' The update object carries only the new values. The row is picked by the term, year,
        ' student and course passed as arguments, here the second student moving to class HL02.
        upd.So_hoc_trinh = 3 : upd.Ten_lop_hoc_lai = "HL02" : upd.ID_lop = lop
        Assert.Equal(1, dal.Update_DanhSachHocLai(upd, 1, nh, sv(1), mon))
        Assert.Equal(2, dal.Load_danh_sach_mon_hoc_lai_Ky(1, nh, mon).Rows.Count)
        ' The class ID is passed as text. One course row is expected, with So_sv counting both
        ' students.
        Assert.Equal(2, CInt(dal.Load_danh_sach_mon_hoc_lai(1, nh, lop.ToString()).Rows(0)("So_sv")))
        Assert.Equal(2, dal.Load_danh_sach_sinh_vien_mon_hoc_lai(1, nh, lop.ToString(), mon).Rows.Count)
        ' A second sitting this term of another course counts as a re-sit
        UDB.Execute("INSERT INTO svDiem (ID_sv, ID_mon, ID_dt) VALUES (" & sv(0) & ", " & NewMon() & ", 0)")
        ' The re-sit row points at the newest svDiem row of the first student (MAX of ID_diem),
        ' with Lan_thi 2 in term 1 of this year.
        UDB.Execute("INSERT INTO svDiemThi (ID_diem, Lan_thi, Hoc_ky_thi, Nam_hoc_thi) SELECT MAX(ID_diem), 2, 1, '" & nh & "' FROM svDiem WHERE ID_sv = " & sv(0))
        ' prog(1) is used as the faculty ID. The faculty row is expected to count two students
        ' restudying and one re-sitting.
        Dim khoa As DataRow = dal.TongHop_SinhVien_HocLaiThiLai_TheoKhoa(1, nh).Select("ID_khoa = " & prog(1))(0)
        Assert.Equal(2, CInt(khoa("So_sv_hoc_lai")))
        Assert.Equal(1, CInt(khoa("So_sv_thi_lai")))
        ' Only the first student's entry is deleted, so one student is left on the course list.
        Assert.Equal(1, dal.Delete_DanhSachHocLai(1, nh, sv(0), mon))
        Assert.Equal(1, dal.Load_danh_sach_sinh_vien_mon_hoc_lai(1, nh, lop.ToString(), mon).Rows.Count)
    End Sub
End Class
