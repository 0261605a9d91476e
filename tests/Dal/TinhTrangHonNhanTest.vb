Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class TinhTrangHonNhanTest
    ''' <summary>The marital status list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub TinhTrangHonNhan_ManagesTheList()
        ' Connects with the test connection string before any DAL call in this test.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New TinhTrangHonNhan_DAL()
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_TinhTrangHonNhan(k))
        Assert.Equal(1, dal.Insert_TinhTrangHonNhan(New TinhTrangHonNhan With {.Tinh_trang_hon_nhan = k}))
        Assert.Equal(1, dal.Insert_TinhTrangHonNhan(New TinhTrangHonNhan With {.Tinh_trang_hon_nhan = k & "b"}))
        ' This DAL reports an existing name as -1, where 0 meant the name was free.
        Assert.Equal(-1, dal.CheckExist_TinhTrangHonNhan(k))
        ' In a DataTable filter, * is the LIKE wildcard, so k* matches both k and kb. Sorting by
        ' ID puts k first, as long as IDs grow in insertion order.
        Dim rows() As DataRow = dal.Load_TinhTrangHonNhan_List().Select("Tinh_trang_hon_nhan LIKE '" & k & "*'", "ID_tinh_trang_hon_nhan")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_tinh_trang_hon_nhan"))
        Assert.Equal(1, dal.Update_TinhTrangHonNhan(New TinhTrangHonNhan With {.Tinh_trang_hon_nhan = k & "c"}, id))
        ' Reloading by ID shows the first row renamed to k plus c.
        Assert.Equal(k & "c", CStr(dal.Load_TinhTrangHonNhan(id).Rows(0)("Tinh_trang_hon_nhan")))
        Assert.Equal(1, dal.Delete_TinhTrangHonNhan(id))
        Assert.Equal(1, dal.Delete_TinhTrangHonNhan(CInt(rows(1)("ID_tinh_trang_hon_nhan"))))
        ' Once both rows are deleted, loading the first ID returns no rows.
        Assert.Equal(0, dal.Load_TinhTrangHonNhan(id).Rows.Count)
    End Sub
End Class
