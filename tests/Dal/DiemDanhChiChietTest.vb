Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class DiemDanhChiChietTest
    <Fact>
    Public Sub Absences_AreSummedPerStudentAndClassAndListedInDetail()
        TestDatabase.Connect()
        Dim lop As Integer = NewLop()
        Dim sv As Integer() = {NewStudent(lop, "An"), NewStudent(lop, "Bình")}
        Dim mon As Integer = NewMon()
        ' absent inserts one svDiemDanhChiTiet row for the shared subject, term 1 and fixed year.
        ' th fills Thuc_hanh with 0 or 1.
        Dim absent = Sub(id As Integer, ngay As String, tiet As Integer, th As Integer) UDB.Execute(
            "INSERT INTO svDiemDanhChiTiet (ID_sv, ID_mon, Hoc_ky, Nam_hoc, Ngay_nghi, So_tiet_nghi, Thuc_hanh) VALUES (" &
            id & ", " & mon & ", 1, '2030-2031', '" & ngay & "', " & tiet & ", " & th & ")")
        ' sv(0) has two absences inside tu..den: 2 periods with Thuc_hanh 0 and 3 with Thuc_hanh
        ' 1. sv(1) has one inside the range and one dated after den.
        absent(sv(0), "2030-10-02", 2, 0) : absent(sv(0), "2030-10-09", 3, 1)
        absent(sv(1), "2030-10-09", 2, 0) : absent(sv(1), "2030-12-01", 2, 0)
        Dim dal As New DiemDanhChiChiet_DAL()
        Dim tu As New Date(2030, 10, 1), den As New Date(2030, 10, 31)
        ' For sv(0): So_buoi_nghi counts 2 sessions. So_tiet_nghi sums only the Thuc_hanh 0 row
        ' (2), and So_tiet_nghi_TH sums the Thuc_hanh 1 row (3).
        Dim a As DataRow = dal.Load_DiemDanh_TongHop_List(lop.ToString(), tu, den).Select("ID_sv = " & sv(0))(0)
        Assert.Equal(2, CInt(a("So_buoi_nghi")))
        Assert.Equal(2.0, CDbl(a("So_tiet_nghi")))
        Assert.Equal(3.0, CDbl(a("So_tiet_nghi_TH")))
        ' For the class, So_sv_nghi is 2. So_tiet_nghi is 2 + 3 + 2 = 7, which includes the
        ' practical periods and leaves out sv(1)'s absence after den.
        Dim l As DataRow = dal.Load_DiemDanh_TongHop_TheoLop_List(lop.ToString(), tu, den).Rows(0)
        Assert.Equal(2, CInt(l("So_sv_nghi")))
        Assert.Equal(7.0, CDbl(l("So_tiet_nghi")))
        Assert.Equal(1, dal.Load_DiemDanh_ChiTiet_List(sv(1), tu, den).Rows.Count)
        ' Three of the four rows fall inside tu..den for mon. A freshly made subject has no rows,
        ' so it returns none.
        Assert.Equal(3, dal.Load_DiemDanh_ChiTiet_SinhVien_List(lop, mon, tu, den).Rows.Count)
        Assert.Equal(0, dal.Load_DiemDanh_ChiTiet_SinhVien_List(lop, NewMon(), tu, den).Rows.Count)
    End Sub
End Class
