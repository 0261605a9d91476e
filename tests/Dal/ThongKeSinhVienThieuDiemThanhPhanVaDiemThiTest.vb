Imports GarviLin.DAL.DBManager
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class ThongKeSinhVienThieuDiemThanhPhanVaDiemThiTest
    <Fact>
    Public Sub MissingComponentAndExamMarks_AreListedPerStudent()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        ' Two students listed in one new class of a new programme.
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        Dim mon As Integer = NewMon()
        ' Adds a 30% midterm component for the system. Its ID is read as the MAX over the whole
        ' table, which assumes no other insert in between.
        UDB.Execute("INSERT INTO svThanhPhanMon (Ky_hieu, Ten_thanh_phan, Ty_le, ID_he) VALUES ('" & FreshCode("TP") & "', N'Giữa kỳ', 30, " & prog(0) & ")")
        Dim tp As Integer = IdOf("SELECT MAX(ID_thanh_phan) FROM svThanhPhanMon")
        For Each s As Integer In sv
            ' One mark row per student for the subject, term 1 of 2030-2031, with ID_dt 0.
            UDB.Execute("INSERT INTO svDiem (ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc) VALUES (" & s & ", " & mon & ", 0, 1, '2030-2031')")
        Next
        Dim d0 As Integer = IdOf("SELECT ID_diem FROM svDiem WHERE ID_sv = " & sv(0))
        ' Only the first student gets a component mark and an exam mark, so the second is the one
        ' reported as missing both.
        UDB.Execute("INSERT INTO svDiemThanhPhan (ID_diem, ID_thanh_phan, Diem) VALUES (" & d0 & ", " & tp & ", 7)")
        UDB.Execute("INSERT INTO svDiemThi (ID_diem, Lan_thi, Diem_thi) VALUES (" & d0 & ", 1, 6)")
        Dim dal As New ThongKeSinhVienThieuDiemThanhPhanVaDiemThi_DAL()
        Dim objLop As New Lop()
        ' The class filter is given as a dsID_lop string holding this one class.
        objLop.dsID_lop = lop.ToString()
        Dim thieuTP As DataTable = dal.ThongKe_SinhVienThieuDiemThanhPhan_Load_List(1, "2030-2031", objLop, mon)
        Assert.Equal(1, thieuTP.Rows.Count)
        Assert.Equal(sv(1), CInt(thieuTP.Rows(0)("ID_sv")))
        Dim tpMon As DataRow = dal.ThongKe_SinhVienThanhPhanMon_Load_List(1, "2030-2031", objLop, mon).Rows(0)
        ' The subject's component summary counts 2 students, 1 of whom has a mark.
        Assert.Equal(2, CInt(tpMon("So_sv")))
        Assert.Equal(1, CInt(tpMon("So_sv_co_diem")))
        ' With 0 as the subject argument, the missing-exam list still starts with the second
        ' student.
        Assert.Equal(sv(1), CInt(dal.ThongKe_SinhVienThieuDiemThi_Load_List(1, "2030-2031", objLop, 0).Rows(0)("ID_sv")))
        Dim theoKhoa As New Lop()
        ' Filtering by faculty instead of class list finds the same one student.
        theoKhoa.ID_khoa = prog(1)
        Assert.Equal(1, dal.ThongKe_SinhVienThieuDiemThi_Load_List(1, "2030-2031", theoKhoa, mon).Rows.Count)
        ' Term 2 has no mark rows, so nothing is missing.
        Assert.Equal(0, dal.ThongKe_SinhVienThieuDiemThi_Load_List(2, "2030-2031", objLop, mon).Rows.Count)
        ' Two electives of one knowledge block
        UDB.Execute("INSERT INTO svChuongTrinhDaoTao (ID_he, Ten_chuong_trinh) VALUES (" & prog(0) & ", 'TK" & lop & "')")
        ' The programme name includes the class ID, so it is found without clashing with other
        ' runs.
        Dim dt As Integer = IdOf("SELECT ID_dt FROM svChuongTrinhDaoTao WHERE Ten_chuong_trinh = 'TK" & lop & "'")
        ' Links the class to the programme, so its elective groups apply to the class's students.
        UDB.Execute("UPDATE svLop SET ID_dt = " & dt & " WHERE ID_lop = " & lop)
        Dim m2 As Integer = NewMon()
        ' Both subjects are electives of the same ID_kien_thuc, 2 credits each.
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Tu_chon, ID_kien_thuc, So_hoc_trinh) VALUES (" & dt & ", " & mon & ", 1, 7, 2), (" & dt & ", " & m2 & ", 1, 7, 2)")
        ' The first student now has marks in both electives of the group and the second only in
        ' one, so only the first is listed.
        UDB.Execute("INSERT INTO svDiem (ID_sv, ID_mon, ID_dt) VALUES (" & sv(0) & ", " & m2 & ", " & dt & ")")
        Dim vuot As DataTable = dal.ThongKe_SinhVienHocVuotMon_NhomTuChon_Load_List(objLop)
        Assert.Equal(1, vuot.Rows.Count)
        Assert.Equal(sv(0), CInt(vuot.Rows(0)("ID_sv")))
        ' Deletes the component rows added for this test's system.
        UDB.Execute("DELETE FROM svThanhPhanMon WHERE ID_he = " & prog(0))
    End Sub
End Class
