Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class TrinhDoDaoTaoTest
    ''' <summary>The training level list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub TrinhDoDaoTao_ManagesTheList()
        ' Connects with the test connection string before any DAL call.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New TrinhDoDaoTao_DAL()
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_TrinhDoDaoTao(k))
        ' The order values 1 and 2 are stored next to the two names.
        Assert.Equal(1, dal.Insert_TrinhDoDaoTao(New TrinhDoDaoTao With {.Trinh_do_dao_tao = k, .Thu_tu_trinh_do_dao_tao = 1}))
        Assert.Equal(1, dal.Insert_TrinhDoDaoTao(New TrinhDoDaoTao With {.Trinh_do_dao_tao = k & "b", .Thu_tu_trinh_do_dao_tao = 2}))
        ' An existing name returns 1.
        Assert.Equal(1, dal.CheckExist_TrinhDoDaoTao(k))
        ' The * wildcard catches both names. Ordering by ID makes rows(0) the first insert.
        Dim rows() As DataRow = dal.Load_TrinhDoDaoTao_List().Select("Trinh_do_dao_tao LIKE '" & k & "*'", "ID_trinh_do_dao_tao")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_trinh_do_dao_tao"))
        ' The update keeps the name and changes the order from 1 to 3, which the reload confirms.
        Assert.Equal(1, dal.Update_TrinhDoDaoTao(New TrinhDoDaoTao With {.Trinh_do_dao_tao = k, .Thu_tu_trinh_do_dao_tao = 3}, id))
        Assert.Equal(3, CInt(dal.Load_TrinhDoDaoTao(id).Rows(0)("Thu_tu_trinh_do_dao_tao")))
        Assert.Equal(1, dal.Delete_TrinhDoDaoTao(id))
        Assert.Equal(1, dal.Delete_TrinhDoDaoTao(CInt(rows(1)("ID_trinh_do_dao_tao"))))
        ' After both deletes, the first ID returns no rows.
        Assert.Equal(0, dal.Load_TrinhDoDaoTao(id).Rows.Count)
    End Sub
End Class
