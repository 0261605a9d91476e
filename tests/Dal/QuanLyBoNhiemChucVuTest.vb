Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyBoNhiemChucVu_DAL with appointments inserted straight into hrBoNhiemChucVu. Two of
''' the staff are in one department and one is in another, so the department filter, the bulk
''' in-force update and multi-department lists can be told apart.
''' </summary>
Public Class QuanLyBoNhiemChucVuTest
    ''' <summary>Appointments of a department's staff, and setting several of them out of force at once.</summary>
    <Fact>
    Public Sub QuanLyBoNhiemChucVu_ListsAndSetsInForce()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim khac As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(pb, "Tran Thi B"), cb3 As Integer = NewStaff(khac)
        Dim cv As Integer = CInt(UDB.SelectTable("INSERT INTO hrChucVu (Ma_chuc_vu, Ten_chuc_vu) VALUES ('" & FreshCode("V") & "', 'Pho khoa'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        UDB.Execute("INSERT INTO hrBoNhiemChucVu (ID_can_bo, ID_chuc_vu, Tu_ngay_bo_nhiem, Trang_thai_hieu_luc) VALUES (" & cb & ", " & cv & ", '2019-01-01', 1), (" &
                    cb2 & ", " & cv & ", '2020-01-01', 1), (" & cb3 & ", " & cv & ", '2020-01-01', 1)")
        Dim dal As New QuanLyBoNhiemChucVu_DAL()
        ' Filtered by pb alone, only the appointments of cb and cb2 come back; cb3's row belongs
        ' to khac.
        Dim dt As DataTable = dal.Load_QuanLy_BoNhiemChucVu(pb.ToString())
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Pho khoa", CStr(dt.Rows(0)("Ten_chuc_vu")))
        ' The update takes the ids as one comma-separated string, such as 12,13 for two rows.
        Dim ids As String = dt.Rows(0)("ID_bo_nhiem_chuc_vu").ToString() & "," & dt.Rows(1)("ID_bo_nhiem_chuc_vu").ToString()
        ' The count is the number of appointments switched; admin is passed as the acting user
        ' name.
        Assert.Equal(2, dal.Update_HieuLuc_BoNhiemChucVu(ids, False, "admin"))
        Assert.Equal(0, dal.Load_QuanLy_BoNhiemChucVu(pb & "," & khac).Select("Trang_thai_hieu_luc = True AND ID_phong_ban = " & pb).Length)
        ' The department list may carry a space after the comma; with pb, khac all three
        ' appointments come back.
        Assert.Equal(3, dal.Load_QuanLy_BoNhiemChucVu(pb & ", " & khac).Rows.Count)
        UDB.Execute("DELETE FROM hrBoNhiemChucVu WHERE ID_chuc_vu = " & cv)
        UDB.Execute("DELETE FROM hrChucVu WHERE ID_chuc_vu = " & cv)
        DropPhongBan(pb) : DropPhongBan(khac)
    End Sub
End Class
