Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LoaiNgachLuongTest
    ''' <summary>The salary scale type list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub LoaiNgachLuong_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New LoaiNgachLuong_DAL()
        ' The name is a fresh code. The "b" and "c" variants keep it as a prefix, so the LIKE
        ' filter below finds them.
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_LoaiNgachLuong(k))
        Assert.Equal(1, dal.Insert_LoaiNgachLuong(New LoaiNgachLuong With {.Loai_ngach_luong = k}))
        Assert.Equal(1, dal.Insert_LoaiNgachLuong(New LoaiNgachLuong With {.Loai_ngach_luong = k & "b"}))
        ' The check matches the exact name, so it returns 1 despite the "b" row.
        Assert.Equal(1, dal.CheckExist_LoaiNgachLuong(k))
        ' Ordering by ID makes rows(0) the first inserted type.
        Dim rows() As DataRow = dal.Load_LoaiNgachLuong_List().Select("Loai_ngach_luong LIKE '" & k & "*'", "ID_loai_ngach_luong")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_loai_ngach_luong"))
        ' The rename keeps the prefix, and the reread goes by ID rather than by name.
        Assert.Equal(1, dal.Update_LoaiNgachLuong(New LoaiNgachLuong With {.Loai_ngach_luong = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_LoaiNgachLuong(id).Rows(0)("Loai_ngach_luong")))
        Assert.Equal(1, dal.Delete_LoaiNgachLuong(id))
        Assert.Equal(1, dal.Delete_LoaiNgachLuong(CInt(rows(1)("ID_loai_ngach_luong"))))
        ' A deleted ID loads as an empty table.
        Assert.Equal(0, dal.Load_LoaiNgachLuong(id).Rows.Count)
    End Sub
End Class
