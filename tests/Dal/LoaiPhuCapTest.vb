Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LoaiPhuCapTest
    ''' <summary>The allowance type list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub LoaiPhuCap_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New LoaiPhuCap_DAL()
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_LoaiPhuCap(k))
        ' The first type is a position allowance with coefficient 0.3. The second is a
        ' preferential one with no coefficient set.
        Assert.Equal(1, dal.Insert_LoaiPhuCap(New LoaiPhuCap With {.Ma_phu_cap = k, .Ten_phu_cap = "Chuc vu", .He_so_phu_cap = 0.3, .Chuc_vu = True}))
        Assert.Equal(1, dal.Insert_LoaiPhuCap(New LoaiPhuCap With {.Ma_phu_cap = k & "b", .Ten_phu_cap = "Uu dai", .Uu_dai = True}))
        ' The check goes by the allowance code Ma_phu_cap, and the exact code k gives 1.
        Assert.Equal(1, dal.CheckExist_LoaiPhuCap(k))
        ' The filter is on the code prefix, ordered by ID, so rows(0) is the position allowance.
        Dim rows() As DataRow = dal.Load_LoaiPhuCap_List().Select("Ma_phu_cap LIKE '" & k & "*'", "ID_loai_phu_cap")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_loai_phu_cap"))
        ' Code and flags stay the same while the coefficient moves from 0.3 to 0.5.
        Assert.Equal(1, dal.Update_LoaiPhuCap(New LoaiPhuCap With {.Ma_phu_cap = k, .Ten_phu_cap = "Chuc vu", .He_so_phu_cap = 0.5, .Chuc_vu = True}, id))
        Assert.Equal(0.5, CDbl(dal.Load_LoaiPhuCap(id).Rows(0)("He_so_phu_cap")))
        Assert.Equal(1, dal.Delete_LoaiPhuCap(id))
        Assert.Equal(1, dal.Delete_LoaiPhuCap(CInt(rows(1)("ID_loai_phu_cap"))))
        ' A deleted ID loads as an empty table.
        Assert.Equal(0, dal.Load_LoaiPhuCap(id).Rows.Count)
    End Sub
End Class
