Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HopDongDaoTaoTest
    <Fact>
    Public Sub TrainingContract_IsAddedListedWithItsSums_ChangedClosedAndRemoved()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New HopDongDaoTao_DAL()
        Dim hd As New HopDongDaoTao()
        ' The contract number is "HD" plus ten GUID hex characters, and it is used to find the new
        ' row's ID in the open-contract list.
        hd.So_HD = "HD" & Guid.NewGuid().ToString("N").Substring(0, 10) : hd.Ngay_ky_hd = New Date(2021, 3, 1) : hd.Ten_lop = "Lớp ngắn hạn"
        hd.So_hoc_vien = 20 : hd.Muc_hoc_phi = 1500000 : hd.So_tien_bo_sung1 = 1000000 : hd.So_tien_tra_benA = 5000000
        Assert.Equal(1, dal.Insert_HopDongDaoTao(hd))
        Dim row As DataRow = dal.Load_HopDongDaoTao_List(False).Select("So_HD = '" & hd.So_HD & "'")(0)
        Dim id As Integer = CInt(row("ID_hd"))
        ' The expected 31,000,000 equals 20 students × the 1,500,000 fee plus the 1,000,000 extra
        ' amount.
        Assert.Equal(31000000L, CLng(row("Tong_thu")))
        Dim tt As New HopDongDaoTaoThanhToan()
        tt.ID_hd = id : tt.So_chung_tu = "PT01" : tt.Ngay_chung_tu = New Date(2021, 3, 5) : tt.So_tien = 10000000 : tt.Thu = True
        Call New HopDongDaoTaoThanhToan_DAL().Insert_HopDongDaoTaoThanhToan(tt)
        ' After the 10,000,000 receipt, the remaining amount reads 31,000,000 − 10,000,000 =
        ' 21,000,000.
        Assert.Equal(21000000L, CLng(dal.Load_HopDongDaoTao_List().Select("ID_hd = " & id)(0)("So_tien_con_lai")))
        hd.Thanh_ly_hop_dong = True
        ' Marking the contract settled moves it from the False list to the True list of
        ' Load_HopDongDaoTao_List.
        Assert.Equal(1, dal.Update_HopDongDaoTao(hd, id))
        Assert.Empty(dal.Load_HopDongDaoTao_List(False).Select("ID_hd = " & id))
        Assert.Single(dal.Load_HopDongDaoTao_List(True).Select("ID_hd = " & id))
        Assert.Equal(1, dal.Update_HopDongDaoTao_DHCNDA(id, 30, 450000))
        ' The result of Delete is not checked. The empty contract list and empty payment list
        ' afterwards show that both the contract and its payment are gone.
        dal.Delete_HopDongDaoTao(id)
        Assert.Empty(dal.Load_HopDongDaoTao_List().Select("ID_hd = " & id))
        Assert.Equal(0, New HopDongDaoTaoThanhToan_DAL().Load_HopDongDaoTaoThanhToan_List(id).Rows.Count)
    End Sub
End Class
