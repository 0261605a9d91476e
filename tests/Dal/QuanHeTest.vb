Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Runs the relationship-type lookup through QuanHe_DAL: an existence check by name, two inserts, a
''' filtered listing, a rename by id and deletion.
''' </summary>
Public Class QuanHeTest
    ''' <summary>The relationship list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub QuanHe_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New QuanHe_DAL()
        Dim k As String = FreshCode("K")
        ' CheckExist_QuanHe returns a count, not a Boolean: 0 before the insert and 1 after it.
        Assert.Equal(0, dal.CheckExist_QuanHe(k))
        Assert.Equal(1, dal.Insert_QuanHe(New QuanHe With {.Quan_he = k}))
        Assert.Equal(1, dal.Insert_QuanHe(New QuanHe With {.Quan_he = k & "b"}))
        Assert.Equal(1, dal.CheckExist_QuanHe(k))
        ' The LIKE pattern k* matches both k and kb, and sorting by ID_quan_he puts the first
        ' insert at index 0.
        Dim rows() As DataRow = dal.Load_QuanHe_List().Select("Quan_he LIKE '" & k & "*'", "ID_quan_he")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_quan_he"))
        Assert.Equal(1, dal.Update_QuanHe(New QuanHe With {.Quan_he = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_QuanHe(id).Rows(0)("Quan_he")))
        Assert.Equal(1, dal.Delete_QuanHe(id))
        Assert.Equal(1, dal.Delete_QuanHe(CInt(rows(1)("ID_quan_he"))))
        Assert.Equal(0, dal.Load_QuanHe(id).Rows.Count)
    End Sub
End Class
