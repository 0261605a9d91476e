Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class TonGiaoTest
    ''' <summary>The religion list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub TonGiao_ManagesTheList()
        ' Connects with the test connection string before any DAL call.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New TonGiao_DAL()
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_TonGiao(k))
        Assert.Equal(1, dal.Insert_TonGiao(New TonGiao With {.Ton_giao = k}))
        Assert.Equal(1, dal.Insert_TonGiao(New TonGiao With {.Ton_giao = k & "b"}))
        ' Unlike the marital status DAL, an existing name here returns 1.
        Assert.Equal(1, dal.CheckExist_TonGiao(k))
        ' The * wildcard catches k and kb. Ordering by ID makes rows(0) the first insert.
        Dim rows() As DataRow = dal.Load_TonGiao_List().Select("Ton_giao LIKE '" & k & "*'", "ID_ton_giao")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_ton_giao"))
        Assert.Equal(1, dal.Update_TonGiao(New TonGiao With {.Ton_giao = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_TonGiao(id).Rows(0)("Ton_giao")))
        Assert.Equal(1, dal.Delete_TonGiao(id))
        Assert.Equal(1, dal.Delete_TonGiao(CInt(rows(1)("ID_ton_giao"))))
        ' After both deletes, the first ID no longer loads.
        Assert.Equal(0, dal.Load_TonGiao(id).Rows.Count)
    End Sub
End Class
