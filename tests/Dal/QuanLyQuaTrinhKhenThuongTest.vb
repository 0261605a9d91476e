Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyQuaTrinhKhenThuong_DAL with one award form and three awards inserted directly. Two
''' awards belong to a staff member of the queried department and one to a staff member of another
''' department, so the effect of the department filter shows.
''' </summary>
Public Class QuanLyQuaTrinhKhenThuongTest
    ''' <summary>Awards of a department's staff, with the form of award; other departments' awards stay out.</summary>
    <Fact>
    Public Sub QuanLyQuaTrinhKhenThuong_ListsTheAwards()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan(), khac As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(khac)
        Dim ht As Integer = CInt(UDB.SelectTable("INSERT INTO hrHinhThucKhenThuong (Hinh_thuc_khen_thuong) VALUES ('Bang khen'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        UDB.Execute("INSERT INTO hrKhenThuong (ID_can_bo, ID_hinh_thuc_khen_thuong, Ngay_khen_thuong) VALUES (" & cb & ", " & ht & ", '2019-05-01'), (" &
                    cb & ", " & ht & ", '2021-05-01'), (" & cb2 & ", " & ht & ", '2021-05-01')")
        Dim dt As DataTable = New QuanLyQuaTrinhKhenThuong_DAL().Load_QuanLyQuaTrinhKhenThuong_List(pb.ToString())
        ' The list holds cb's 2019 and 2021 awards; cb2's award in khac is not listed.
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Bang khen", CStr(dt.Rows(0)("Hinh_thuc_khen_thuong")))
        ' Deleting by award form clears all three awards, cb2's included, before the form itself
        ' is deleted.
        UDB.Execute("DELETE FROM hrKhenThuong WHERE ID_hinh_thuc_khen_thuong = " & ht)
        UDB.Execute("DELETE FROM hrHinhThucKhenThuong WHERE ID_hinh_thuc_khen_thuong = " & ht)
        DropPhongBan(pb) : DropPhongBan(khac)
    End Sub
End Class
