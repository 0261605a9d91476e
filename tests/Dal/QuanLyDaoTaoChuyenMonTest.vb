Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests the degree lists of QuanLyDaoTaoChuyenMon_DAL for one department: every course of its
''' staff, and one highest degree per staff member. The degree levels and courses are inserted
''' directly and removed afterwards.
''' </summary>
Public Class QuanLyDaoTaoChuyenMonTest
    ''' <summary>Degrees of a department's staff: every course, and each one's highest.</summary>
    <Fact>
    Public Sub QuanLyDaoTaoChuyenMon_ListsTheDegrees()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(pb, "Tran Thi B")
        ' The master's level gets order 2 and the bachelor's order 1; the assertions below treat
        ' the larger order as the higher degree.
        Dim ths As Integer = CInt(UDB.SelectTable("INSERT INTO hrTrinhDoDaoTao (Trinh_do_dao_tao, Thu_tu_trinh_do_dao_tao) VALUES ('Thac si', 2); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim dh As Integer = CInt(UDB.SelectTable("INSERT INTO hrTrinhDoDaoTao (Trinh_do_dao_tao, Thu_tu_trinh_do_dao_tao) VALUES ('Dai hoc', 1); SELECT LAST_INSERT_ID()").Rows(0)(0))
        ' cb has both degrees and cb2 only a bachelor's, giving three course rows but two staff
        ' members.
        UDB.Execute("INSERT INTO hrDaoTaoChuyenMon (ID_can_bo, Tu_thang_nam_dao_tao, ID_trinh_do_dao_tao, Ten_truong_dao_tao) VALUES (" &
                    cb & ", '2000-09', " & dh & ", 'DH A'), (" & cb & ", '2006-09', " & ths & ", 'DH B'), (" & cb2 & ", '2005-09', " & dh & ", 'DH C')")
        Dim dal As New QuanLyDaoTaoChuyenMon_DAL()
        Assert.Equal(3, dal.Load_TrinhDoChuyenMonQuaTrinh_List(pb.ToString()).Rows.Count)
        Dim cao As DataTable = dal.Load_TrinhDoChuyenMonCaoNhat_List(pb.ToString())
        Assert.Equal(2, cao.Rows.Count)
        ' cb's master's row, with order 2, is expected over the bachelor's.
        Assert.Equal("Thac si", CStr(cao.Select("ID_can_bo = " & cb)(0)("Trinh_do_dao_tao")))
        UDB.Execute("DELETE FROM hrDaoTaoChuyenMon WHERE ID_can_bo IN (" & cb & ", " & cb2 & ")")
        UDB.Execute("DELETE FROM hrTrinhDoDaoTao WHERE ID_trinh_do_dao_tao IN (" & ths & ", " & dh & ")")
        DropPhongBan(pb)
    End Sub
End Class
