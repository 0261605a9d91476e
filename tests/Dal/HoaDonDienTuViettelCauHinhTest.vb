Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HoaDonDienTuViettelCauHinhTest
    <Fact>
    Public Sub InvoiceSettings_AreAddedFoundChangedAndRemoved()
        ' This test connects through Connect_data_DALL with the test connection string and an
        ' argument of 0, instead of calling TestDatabase.Connect.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New HoaDonDienTuViettelCauHinh_DAL()
        ' A GUID is appended to the API link, and the list is searched by that link to learn the
        ' new row's ID.
        Dim code As String = "https://api.test/" & Guid.NewGuid().ToString("N")
        Dim obj As New HoaDonDienTuViettelCauHinh()
        obj.LinkAPI = code : obj.UserName = "0100109106-215" : obj.PassWord = "123456" : obj.invoiceType = 1
        obj.templateCode = "01GTKT0/001" : obj.invoiceSeries = "AA/21E" : obj.sellerLegalName = "Trường Đại học Thử"
        obj.sellerTaxCode = "0100109106" : obj.Supplier = "VIETTEL"
        Assert.Equal(1, dal.Insert_HoaDonDienTuViettelCauHinh(obj))
        Dim id As Integer = CInt(dal.Load_HoaDonDienTuViettelCauHinh_List().Select("LinkAPI = '" & code & "'")(0)("ID"))
        Assert.True(dal.CheckExist_HoaDonDienTuViettelCauHinh(id))
        obj.invoiceSeries = "AB/22E"
        ' Only the series is changed on obj before the update keyed by id.
        Assert.Equal(1, dal.Update_HoaDonDienTuViettelCauHinh(obj, id))
        Assert.Equal("AB/22E", dal.Load_HoaDonDienTuViettelCauHinh_List().Select("ID = " & id)(0)("invoiceSeries"))
        Assert.Equal(1, dal.Delete_HoaDonDienTuViettelCauHinh(id))
        ' Deleting the same id twice gives 1 then 0, so the result is an affected-row count, and
        ' CheckExist then returns False.
        Assert.Equal(0, dal.Delete_HoaDonDienTuViettelCauHinh(id))
        Assert.False(dal.CheckExist_HoaDonDienTuViettelCauHinh(id))
        Assert.Empty(dal.Load_HoaDonDienTuViettelCauHinh_List().Select("LinkAPI = '" & code & "'"))
    End Sub
End Class
