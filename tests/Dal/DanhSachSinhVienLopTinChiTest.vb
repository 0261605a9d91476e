Imports GarviLin.DAL.DBManager
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class DanhSachSinhVienLopTinChiTest
    <Fact>
    Public Sub CreditClassLists_ShowRegisteredStudentsAndThoseStillToPlaceInAnExam()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim mon As Integer = NewMon()
        ' The random ky is stored with the credit class and later used to find it through
        ' Load_DanhSach_LopTinChi.
        Dim ky As Integer = New Random().Next(100000, 2000000000)
        Dim ltc As Integer = NewLopTinChi(mon, 1, "2030-2031", 0, ky)
        ' The credit-course ID is read from tkbLopTinChi for the new class.
        Dim mtc As Integer = IdOf("SELECT ID_mon_tc FROM tkbLopTinChi WHERE ID_lop_tc = " & ltc)
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        For Each s As Integer In sv
            ' Both students are registered in the credit class; every count of 2 below comes from
            ' these rows.
            UDB.Execute("INSERT INTO svDanhSachLopTinChi (ID_lop_tc, ID_sv) VALUES (" & ltc & ", " & s & ")")
        Next
        ' A plan row for the administrative class and course lets Danh_sach_sinh_vien_ke_hoach_mon
        ' find the class's students.
        UDB.Execute("INSERT INTO tkbKeHoachMon (ID_lop, ID_mon, Hoc_ky, Nam_hoc) VALUES (" & lop & ", " & mon & ", 1, '2030-2031')")
        Dim dal As New DanhSachSinhVienLopTinChi_DAL()
        Assert.Equal(2, dal.Danh_sach_sinh_vien_tin_chi(mtc, 0).Rows.Count)
        Assert.Equal(2, dal.Load_DanhSachSinhVienLopTinChi_List(mtc, ltc).Rows.Count)
        Assert.Equal(2, dal.Load_DanhSachSinhVienLopTinChi_Thuctap_List(mtc, ltc).Rows.Count)
        Assert.Equal(2, dal.Danh_sach_sinh_vien_ke_hoach_mon(1, "2030-2031", mon, lop).Rows.Count)
        ' So_sv is expected to count the two registered students.
        Assert.Equal(2, CInt(dal.ThongTnLopTInChi_Select(ltc).Rows(0)("So_sv")))
        Assert.Equal(ltc, CInt(dal.Load_DanhSach_LopTinChi(ky).Rows(0)("ID_lop_tc")))
        Dim objLop As New Lop()
        objLop.ID_khoa = prog(1)
        ' Only ID_khoa is set on the class filter, and neither student is placed in an exam yet,
        ' so both are listed.
        Assert.Equal(2, dal.DanhSachSinhVienMonTinChi_ToChucThi(1, "2030-2031", 1, mon, objLop).Rows.Count)
        UDB.Execute("INSERT INTO svToChucThi (ID_mon, Hoc_ky, Nam_hoc, Dot_thi) VALUES (" & mon & ", 1, '2030-2031', 1)")
        Dim thi As Integer = IdOf("SELECT MAX(ID_thi) FROM svToChucThi WHERE ID_mon = " & mon)
        ' The first student is placed in the exam with ID_phong_thi 0, so only the second is still
        ' to place.
        UDB.Execute("INSERT INTO svToChucThiChiTiet (ID_thi, ID_phong_thi, ID_sv) VALUES (" & thi & ", 0, " & sv(0) & ")")
        Assert.Equal(sv(1), CInt(dal.DanhSachSinhVienMonTinChi_ToChucThi(1, "2030-2031", 1, mon, objLop).Rows(0)("ID_sv")))
        ' A faculty from a new programme has none of these students, so the list is empty.
        objLop.ID_khoa = NewProgramme()(1)
        Assert.Equal(0, dal.DanhSachSinhVienMonTinChi_ToChucThi(1, "2030-2031", 1, mon, objLop).Rows.Count)
    End Sub
End Class
