Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyQuaTrinhKyLuat_DAL the same way: one disciplinary form and three measures inserted
''' directly. Two measures belong to a staff member of the queried department and one to a staff
''' member of a second department.
''' </summary>
Public Class QuanLyQuaTrinhKyLuatTest
    ''' <summary>Disciplinary measures of a department's staff, with the form of measure; other departments' measures stay out.</summary>
    <Fact>
    Public Sub QuanLyQuaTrinhKyLuat_ListsTheMeasures()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan(), khac As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(khac)
        Dim ht As Integer = CInt(UDB.SelectTable("INSERT INTO hrHinhThucKyLuat (Hinh_thuc_ky_luat) VALUES ('Khien trach'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        UDB.Execute("INSERT INTO hrKyLuat (ID_can_bo, ID_hinh_thuc_ky_luat, Ngay_ky_luat) VALUES (" & cb & ", " & ht & ", '2019-05-01'), (" &
                    cb & ", " & ht & ", '2021-05-01'), (" & cb2 & ", " & ht & ", '2021-05-01')")
        Dim dt As DataTable = New QuanLyQuaTrinhKyLuat_DAL().Load_QuanLyQuaTrinhKyLuat_List(pb.ToString())
        ' The two rows are cb's measures of 2019 and 2021, without cb2's.
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Khien trach", CStr(dt.Rows(0)("Hinh_thuc_ky_luat")))
        ' Deleting by form removes all three measures, so the form can then be deleted and both
        ' departments dropped.
        UDB.Execute("DELETE FROM hrKyLuat WHERE ID_hinh_thuc_ky_luat = " & ht)
        UDB.Execute("DELETE FROM hrHinhThucKyLuat WHERE ID_hinh_thuc_ky_luat = " & ht)
        DropPhongBan(pb) : DropPhongBan(khac)
    End Sub
End Class
