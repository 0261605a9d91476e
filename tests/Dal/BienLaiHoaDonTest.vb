Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class BienLaiHoaDonTest
    <Fact>
    Public Sub ReceiptBook_IsAddedChecked_ReportsItsUseAndCancelledReceipts_AndIsRemoved()
        ' SvTestData supplies the run's code and students; the Finally block removes the book and
        ' this data even when an assert fails.
        Dim d As New SvTestData()
        Dim dal As New BienLaiHoaDon_DAL()
        Try
            Dim book As New BienLaiHoaDon()
            book.Nam = 2021 : book.Ky_hieu_bien_lai = d.Code : book.Ten_loai_bien_lai = "Biên lai thu tiền"
            book.So_hoa_don_phat_hanh_tu = 1 : book.So_hoa_don_phat_hanh_den = 50
            Assert.False(dal.CheckExist_BienLaiHoaDon(2021, d.Code))
            Assert.Equal(1, dal.Insert_BienLaiHoaDon(book))
            Assert.True(dal.CheckExist_BienLaiHoaDon(2021, d.Code))
            ' A second insert with the same year and code throws, so the pair acts as the book's
            ' key.
            Assert.ThrowsAny(Of Exception)(Sub() dal.Insert_BienLaiHoaDon(book))
            ' One receipt of the book is marked lost, number 50.
            book.So_hoa_don_mat = 1 : book.Hoa_don_mat = "50"
            Assert.Equal(1, dal.Update_BienLaiHoaDon(book, 2021, d.Code))
            Assert.Equal("50", dal.Load_BienLaiHoaDon_List(2021).Select("Ky_hieu_bien_lai = '" & d.Code & "'")(0)("Hoa_don_mat"))
            Dim fee As Integer = d.AddFeeType()
            ' The book now has two receipts, and the second, for student 1, is cancelled.
            d.AddReceipt(0, fee, 3000000, False)
            d.AddReceipt(1, fee, 1000000, True)
            Dim use As DataRow = dal.Load_BienLaiHoaDon_BaoCaoSuDung_List(2021).Select("Ky_hieu_bien_lai = '" & d.Code & "'")(0)
            Assert.Equal(2L, CLng(use("So_da_su_dung")))
            Assert.Equal(1L, CLng(use("So_huy")))
            ' The 50-number range less 3 gives 47; the book has two used receipts, one of them
            ' cancelled, and one marked lost.
            Assert.Equal(47L, CLng(use("So_ton_cuoi_ky")))
            Dim huy As DataRow() = dal.Load_BienLaiHoaDon_HuyPhieu_List(2021).Select("Ky_hieu_bien_lai = '" & d.Code & "'")
            Assert.Equal(d.ID_sv(1), CInt(huy.Single()("ID_sv")))
            ' The book belongs to 2021 only.
            Assert.Equal(0, dal.Load_BienLaiHoaDon_List(2022).Select("Ky_hieu_bien_lai = '" & d.Code & "'").Length)
        Finally
            dal.Delete_BienLaiHoaDon(2021, d.Code)
            d.Remove()
        End Try
        Assert.False(dal.CheckExist_BienLaiHoaDon(2021, d.Code))
    End Sub
End Class
