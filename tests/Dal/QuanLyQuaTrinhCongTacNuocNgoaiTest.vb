Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyQuaTrinhCongTacNuocNgoai_DAL with a country and three trips inserted straight into
''' the tables. Two trips belong to a staff member in the queried department and one to a staff
''' member elsewhere.
''' </summary>
Public Class QuanLyQuaTrinhCongTacNuocNgoaiTest
    ''' <summary>Trips abroad of a department's staff, with the country; other departments' trips stay out.</summary>
    <Fact>
    Public Sub QuanLyQuaTrinhCongTacNuocNgoai_ListsTheTrips()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan(), khac As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(khac)
        ' The fresh code keeps this country apart from existing rows; its key comes back from
        ' LAST_INSERT_ID().
        Dim qg As Integer = CInt(UDB.SelectTable("INSERT INTO hrQuocGia (Ma_quoc_gia, Ten_quoc_gia) VALUES ('" & FreshCode("Q") & "', 'Nhat Ban'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        UDB.Execute("INSERT INTO hrCongTacNuocNgoai (ID_can_bo, Tu_ngay_cong_tac_NN, ID_quoc_gia_cong_tac_NN) VALUES (" & cb & ", '2019-03-01', " & qg &
                    "), (" & cb & ", '2021-03-01', " & qg & "), (" & cb2 & ", '2021-03-01', " & qg & ")")
        Dim dt As DataTable = New QuanLyQuaTrinhCongTacNuocNgoai_DAL().Load_QuaTrinhCongTacNuocNgoai_List(pb.ToString())
        ' Only cb's two trips come back; cb2's trip in khac is left out.
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Nhat Ban", CStr(dt.Rows(0)("Ten_quoc_gia")))
        ' The trips are deleted before the country they point to.
        UDB.Execute("DELETE FROM hrCongTacNuocNgoai WHERE ID_can_bo IN (" & cb & ", " & cb2 & ")")
        UDB.Execute("DELETE FROM hrQuocGia WHERE ID_quoc_gia = " & qg)
        DropPhongBan(pb) : DropPhongBan(khac)
    End Sub
End Class
