Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Runs QuocGia_DAL through the country list: an existence check by code, two inserts, a filtered
''' listing, an edit by id and deletion.
''' </summary>
Public Class QuocGiaTest
    ''' <summary>The country list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub QuocGia_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New QuocGia_DAL()
        Dim k As String = FreshCode("K")
        ' CheckExist_QuocGia counts the rows with this code: 0 before the insert and 1 after it.
        Assert.Equal(0, dal.CheckExist_QuocGia(k))
        Assert.Equal(1, dal.Insert_QuocGia(New QuocGia With {.Ma_quoc_gia = k, .Ten_quoc_gia = "Lao"}))
        Assert.Equal(1, dal.Insert_QuocGia(New QuocGia With {.Ma_quoc_gia = k & "b", .Ten_quoc_gia = "Campuchia"}))
        Assert.Equal(1, dal.CheckExist_QuocGia(k))
        ' The pattern k* matches both codes k and kb, and sorting by ID_quoc_gia puts the first
        ' insert first.
        Dim rows() As DataRow = dal.Load_QuocGia_List().Select("Ma_quoc_gia LIKE '" & k & "*'", "ID_quoc_gia")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_quoc_gia"))
        Assert.Equal(1, dal.Update_QuocGia(New QuocGia With {.Ma_quoc_gia = k, .Ten_quoc_gia = "Lao PDR"}, id))
        Assert.Equal("Lao PDR", CStr(dal.Load_QuocGia(id).Rows(0)("Ten_quoc_gia")))
        Assert.Equal(1, dal.Delete_QuocGia(id))
        Assert.Equal(1, dal.Delete_QuocGia(CInt(rows(1)("ID_quoc_gia"))))
        ' After the delete, loading the id returns an empty table.
        Assert.Equal(0, dal.Load_QuocGia(id).Rows.Count)
    End Sub
End Class
