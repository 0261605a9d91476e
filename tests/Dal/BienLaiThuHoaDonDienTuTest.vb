Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class BienLaiThuHoaDonDienTuTest
    <Fact>
    Public Sub UsersInvoiceAccount_AndReceiptsInvoiceState_AreKeptAndReadBack()
        Dim d As New SvTestData()
        Try
            Dim dal As New BienLaiThuHoaDonDienTu_DALL()
            ' A user row named with the run's code gives a user id for the invoice account
            ' settings, and the Finally block deletes it by that name.
            UDB.Execute("INSERT INTO htUsers (UserName) VALUES ('" & d.Code & "')")
            Dim userID As Integer = CInt(UDB.SelectTable("SELECT UserID FROM htUsers WHERE UserName = '" & d.Code & "'").Rows(0)(0))
            Assert.Equal(1, dal.Update_HoaDonDienTu(userID, "hd", "mk", "svc", "mksvc", "http://pub", "http://portal", "01GTKT0/001", "AA/21E", "http://biz"))
            Assert.Equal("AA/21E", dal.Load_HoaDonDienTu(userID).Rows(0)("SerialVNPT"))
            Dim fee As Integer = d.AddFeeType()
            Dim bl As Integer = d.AddReceipt(0, fee, 3000000, False)
            Dim huy As Integer = d.AddReceipt(1, fee, 1000000, True)
            ' Both receipts, the cancelled one included, fall on 2021-10-01, and a range that
            ' starts and ends on that day finds them.
            Assert.Equal(2, dal.Load_BienLaiThu_List(d.dsID_lop, New Date(2021, 10, 1), New Date(2021, 10, 1)).Rows.Count)
            Assert.Equal(0, dal.Load_BienLaiThu_List(d.dsID_lop, New Date(2021, 10, 2), New Date(2021, 12, 31)).Rows.Count)
            Assert.Equal(3000000D, CDec(dal.Load_BienLaiThu(bl).Rows(0)("So_tien")))
            ' The plain loads leave the cancelled receipt and its details out, while the _All
            ' variants include them.
            Assert.Equal(0, dal.Load_BienLaiThu(huy).Rows.Count)
            Assert.Equal(1, dal.Load_BienLaiThu_All(huy).Rows.Count)
            ' The fee type made by AddFeeType shows Học phí as its name.
            Assert.Equal("Học phí", dal.Load_BienLaiThu_ChiTiet(bl).Rows(0)("Ten_thu_chi"))
            Assert.Equal(0, dal.Load_BienLaiThu_ChiTiet(huy).Rows.Count)
            Assert.Equal(1, dal.Load_BienLaiThu_ChiTiet_All(huy).Rows.Count)
            ' Three updates write invoice fields to the same receipt; on read-back invoiceNo holds
            ' the third call's value, while ID_hoa_don_dien_tu still holds the first call's value.
            Assert.Equal(1, dal.Update_BienLaiThu_HoaDonDienTu(bl, "tx1", "0000001", "1", "1", "HD1", False))
            Assert.Equal(1, dal.Update_BienLaiThu_HoaDonDienTuEFY(bl, "tx2", "2", "0000002", "code", "01GTKT", "AA/21E", New Date(2021, 10, 2)))
            Assert.Equal(1, dal.Update_BienLaiThu_HoaDonDienTuVNPT(bl, "tx3", "3", "0000003", "code", "01GTKT", "AA/21E", New Date(2021, 10, 3), "VNPT"))
            Dim row As DataRow = dal.Load_BienLaiThu(bl).Rows(0)
            Assert.Equal("0000003", row("invoiceNo"))
            Assert.Equal("HD1", row("ID_hoa_don_dien_tu"))
            Assert.Equal("VNPT", row("TenHeThongVNPT"))
        Finally
            UDB.Execute("DELETE FROM htUsers WHERE UserName = '" & d.Code & "'")
            d.Remove()
        End Try
    End Sub
End Class
