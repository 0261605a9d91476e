Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyTuyenDungHopDong_DAL with one contract type, a hiring date and two contracts for cb,
''' and nothing for cb2. It lists the department first and then all departments.
''' </summary>
Public Class QuanLyTuyenDungHopDongTest
    ''' <summary>Each staff member of a department with his hiring and current contract (the one in force, not an older one).</summary>
    <Fact>
    Public Sub QuanLyTuyenDungHopDong_ListsHiringAndContract()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim lh As Integer = CInt(UDB.SelectTable("INSERT INTO hrLoaiHopDong (Loai_hop_dong, Dai_han) VALUES ('Khong xac dinh thoi han', 1); SELECT LAST_INSERT_ID()").Rows(0)(0))
        UDB.Execute("INSERT INTO hrTuyenDung (ID_can_bo, Ngay_tuyen_dung) VALUES (" & cb & ", '2010-09-01')")
        ' The 2010 contract is out of force (0) and the 2013 one is in force (1); the list must
        ' pick the latter.
        UDB.Execute("INSERT INTO hrBienCheHopDong (ID_can_bo, ID_loai_hop_dong, Ngay_bat_dau_hop_dong, Hieu_luc_hop_dong) VALUES (" &
                    cb & ", " & lh & ", '2010-09-01', 0), (" & cb & ", " & lh & ", '2013-09-01', 1)")
        Dim dt As DataTable = New QuanLyTuyenDungHopDong_DAL().QuanLyTuyenDungHopDong_Load_List(pb.ToString())
        ' cb2 has neither a hiring record nor a contract, yet it still gets a row.
        Assert.Equal(2, dt.Rows.Count)
        Dim r As DataRow = dt.Select("ID_can_bo = " & cb)(0)
        Assert.Equal(#9/1/2010#, CDate(r("Ngay_tuyen_dung")))
        Assert.Equal(#9/1/2013#, CDate(r("Ngay_bat_dau_hop_dong")))
        Assert.Equal("Khong xac dinh thoi han", CStr(r("Loai_hop_dong")))
        ' cb2's contract columns come back as DBNull within its row.
        Assert.True(IsDBNull(dt.Select("ID_can_bo = " & cb2)(0)("ID_bien_che_hop_dong")))
        ' An empty filter covers every department; pb still contributes its two rows.
        Assert.Equal(2, New QuanLyTuyenDungHopDong_DAL().QuanLyTuyenDungHopDong_Load_List("").Select("ID_phong_ban = " & pb).Length)
        ' The contracts and the hiring record are deleted before the contract type they use.
        UDB.Execute("DELETE FROM hrBienCheHopDong WHERE ID_can_bo = " & cb)
        UDB.Execute("DELETE FROM hrTuyenDung WHERE ID_can_bo = " & cb)
        UDB.Execute("DELETE FROM hrLoaiHopDong WHERE ID_loai_hop_dong = " & lh)
        DropPhongBan(pb)
    End Sub
End Class
