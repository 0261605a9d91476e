Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThanhPhanGiaDinhTest
    ''' <summary>The family social class list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub ThanhPhanGiaDinh_ManagesTheList()
        ' Connects through ConnectDatabase directly, like the own-class test.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New ThanhPhanGiaDinh_DAL()
        Dim k As String = FreshCode("K")
        ' CheckExist returns a match count, 0 before the insert and 1 after.
        Assert.Equal(0, dal.CheckExist_ThanhPhanGiaDinh(k))
        Assert.Equal(1, dal.Insert_ThanhPhanGiaDinh(New ThanhPhanGiaDinh With {.Thanh_phan_gia_dinh = k}))
        Assert.Equal(1, dal.Insert_ThanhPhanGiaDinh(New ThanhPhanGiaDinh With {.Thanh_phan_gia_dinh = k & "b"}))
        Assert.Equal(1, dal.CheckExist_ThanhPhanGiaDinh(k))
        ' The DataTable LIKE 'k*' picks up both k and k&"b", and the ID sort makes rows(0) the
        ' first one inserted.
        Dim rows() As DataRow = dal.Load_ThanhPhanGiaDinh_List().Select("Thanh_phan_gia_dinh LIKE '" & k & "*'", "ID_thanh_phan_gia_dinh")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_thanh_phan_gia_dinh"))
        ' The edit is keyed by the ID passed separately, not by a field of the entity.
        Assert.Equal(1, dal.Update_ThanhPhanGiaDinh(New ThanhPhanGiaDinh With {.Thanh_phan_gia_dinh = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_ThanhPhanGiaDinh(id).Rows(0)("Thanh_phan_gia_dinh")))
        Assert.Equal(1, dal.Delete_ThanhPhanGiaDinh(id))
        Assert.Equal(1, dal.Delete_ThanhPhanGiaDinh(CInt(rows(1)("ID_thanh_phan_gia_dinh"))))
        ' The deleted ID no longer loads any row.
        Assert.Equal(0, dal.Load_ThanhPhanGiaDinh(id).Rows.Count)
    End Sub
End Class
