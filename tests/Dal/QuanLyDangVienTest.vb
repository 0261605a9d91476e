Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests the party-member and youth-union lists of QuanLyDangVien_DAL for one department, using
''' political records inserted straight into hrHoSoChinhTri.
''' </summary>
Public Class QuanLyDangVienTest
    ''' <summary>Party and youth-union members among a department's staff.</summary>
    <Fact>
    Public Sub QuanLyDangVien_ListsTheMembers()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(pb, "Tran Thi B"), cb3 As Integer = NewStaff(pb, "Le Van C")
        ' cb is in both groups, cb2 only in the party and cb3 only in the union with no joining
        ' date, so each list should hold two people.
        UDB.Execute("INSERT INTO hrHoSoChinhTri (ID_can_bo, Dang_vien, Ngay_vao_dang, Doan_vien) VALUES (" & cb & ", 1, '2000-05-19', 1), (" &
                    cb2 & ", 1, '2005-02-03', 0), (" & cb3 & ", 0, NULL, 1)")
        Dim dal As New QuanLyDangVien_DAL()
        Dim dang As DataTable = dal.Load_QuanLyDangVien_List(pb.ToString())
        Assert.Equal(2, dang.Rows.Count)
        ' The joining date comes back as a date value that equals 19 May 2000.
        Assert.Equal(#5/19/2000#, CDate(dang.Select("ID_can_bo = " & cb)(0)("Ngay_vao_dang")))
        Assert.Equal(2, dal.Load_QuanLyDoanVien_List(pb.ToString()).Rows.Count)
        ' cb2 joined the party but not the union, so it must be absent here.
        Assert.Equal(0, dal.Load_QuanLyDoanVien_List(pb.ToString()).Select("ID_can_bo = " & cb2).Length)
        UDB.Execute("DELETE FROM hrHoSoChinhTri WHERE ID_can_bo IN (" & cb & ", " & cb2 & ", " & cb3 & ")")
        DropPhongBan(pb)
    End Sub
End Class
