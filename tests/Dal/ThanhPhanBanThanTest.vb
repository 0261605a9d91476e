Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThanhPhanBanThanTest
    ''' <summary>The own social class list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub ThanhPhanBanThan_ManagesTheList()
        ' Opens the connection through ConnectDatabase directly instead of TestDatabase.Connect.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New ThanhPhanBanThan_DAL()
        Dim k As String = FreshCode("K")
        ' The check returns a count, so a fresh name gives 0 and, after the insert, 1.
        Assert.Equal(0, dal.CheckExist_ThanhPhanBanThan(k))
        Assert.Equal(1, dal.Insert_ThanhPhanBanThan(New ThanhPhanBanThan With {.Thanh_phan_ban_than = k}))
        Assert.Equal(1, dal.Insert_ThanhPhanBanThan(New ThanhPhanBanThan With {.Thanh_phan_ban_than = k & "b"}))
        Assert.Equal(1, dal.CheckExist_ThanhPhanBanThan(k))
        ' The DataTable filter 'k*' matches both k and k&"b", and sorting by ID puts the first
        ' insert at rows(0).
        Dim rows() As DataRow = dal.Load_ThanhPhanBanThan_List().Select("Thanh_phan_ban_than LIKE '" & k & "*'", "ID_thanh_phan_ban_than")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_thanh_phan_ban_than"))
        ' Renames the first row to k&"c" by its ID, and the next line reads it back.
        Assert.Equal(1, dal.Update_ThanhPhanBanThan(New ThanhPhanBanThan With {.Thanh_phan_ban_than = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_ThanhPhanBanThan(id).Rows(0)("Thanh_phan_ban_than")))
        Assert.Equal(1, dal.Delete_ThanhPhanBanThan(id))
        Assert.Equal(1, dal.Delete_ThanhPhanBanThan(CInt(rows(1)("ID_thanh_phan_ban_than"))))
        ' After both deletes, loading by the first ID returns no rows.
        Assert.Equal(0, dal.Load_ThanhPhanBanThan(id).Rows.Count)
    End Sub
End Class
