Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HopDongDaoTaoThanhToanTest
    <Fact>
    Public Sub ContractPayments_InAndOut_AreAddedListedPrintedChangedAndRemoved()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim hd As New HopDongDaoTao()
        ' A bare contract with 10 students at 1,000,000 gives the payments something to attach to,
        ' and its ID comes back through the list.
        hd.So_HD = "HD" & Guid.NewGuid().ToString("N").Substring(0, 10) : hd.So_hoc_vien = 10 : hd.Muc_hoc_phi = 1000000
        Dim contracts As New HopDongDaoTao_DAL()
        contracts.Insert_HopDongDaoTao(hd)
        Dim id As Integer = CInt(contracts.Load_HopDongDaoTao_List().Select("So_HD = '" & hd.So_HD & "'")(0)("ID_hd"))
        Dim dal As New HopDongDaoTaoThanhToan_DAL()
        ' The Finally block deletes the contract even when an assert fails, so a failed run does
        ' not leave the contract behind.
        Try
            For i As Integer = 1 To 2
                Dim tt As New HopDongDaoTaoThanhToan()
                tt.ID_hd = id : tt.So_chung_tu = "CT" & i : tt.Ngay_chung_tu = New Date(2021, 4, i) : tt.So_tien = 1000000 * i
                ' Row 1 is an incoming payment of 1,000,000 and row 2 an outgoing one of
                ' 2,000,000.
                tt.Thu = (i = 1) : tt.Chi = (i = 2) : tt.Nguoi_nop = "Bên A"
                Assert.Equal(1, dal.Insert_HopDongDaoTaoThanhToan(tt))
            Next
            Dim dt As DataTable = dal.Load_HopDongDaoTaoThanhToan_List(id)
            Assert.Equal(2, dt.Rows.Count)
            ' dt.Rows(1) is taken to be the second, outgoing payment, so the test relies on the
            ' list returning rows in insertion order.
            Dim ID_tt As Integer = CInt(dt.Rows(1)("ID_tt"))
            Assert.Equal(hd.So_HD, dal.Load_HopDongDaoTaoThanhToanChungTu_List(ID_tt).Rows(0)("So_HD"))
            ' So_tien_da_tra_benA reads 2,000,000, which counts the outgoing payment only and not
            ' the 1,000,000 receipt.
            Assert.Equal(2000000L, CLng(contracts.Load_HopDongDaoTao_List().Select("ID_hd = " & id)(0)("So_tien_da_tra_benA")))
            Dim upd As New HopDongDaoTaoThanhToan()
            upd.ID_hd = id : upd.So_chung_tu = "CT2" : upd.So_tien = 2500000 : upd.Chi = True
            ' The update is keyed by ID_tt and raises that payment to 2,500,000.
            Assert.Equal(1, dal.Update_HopDongDaoTaoThanhToan(upd, ID_tt))
            Assert.Equal(2500000, CInt(dal.Load_HopDongDaoTaoThanhToanChungTu_List(ID_tt).Rows(0)("So_tien")))
            Assert.Equal(1, dal.Delete_HopDongDaoTaoThanhToan(ID_tt))
            Assert.Equal(1, dal.Load_HopDongDaoTaoThanhToan_List(id).Rows.Count)
        Finally
            contracts.Delete_HopDongDaoTao(id)
        End Try
    End Sub
End Class
