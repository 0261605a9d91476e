Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Adds two ethnic groups under fresh codes and checks that the code check goes from 0 to 1 around
''' each insert. The second group is then updated, and both are deleted.
''' </summary>
Public Class DanTocTest
    <Fact>
    Public Sub EthnicGroups_AreAddedCheckedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DanToc_DAL()
        Dim ids As New List(Of Integer)
        For Each name As String In {"Tày", "Nùng"}
            Dim obj As New DanToc()
            obj.Ma_dan_toc = FreshCode("DT") : obj.Dan_toc = name
            Assert.Equal(0, dal.CheckExist_DanToc(obj.Ma_dan_toc))
            Assert.Equal(1, dal.Insert_DanToc(obj))
            Assert.Equal(1, dal.CheckExist_DanToc(obj.Ma_dan_toc))
            ' Each ID is taken by matching the fresh code in the full list.
            ids.Add(CInt(dal.Load_DanToc_List().Select("Ma_dan_toc = '" & obj.Ma_dan_toc & "'")(0)("ID_dan_toc")))
        Next
        Dim upd As New DanToc()
        ' The update object carries a new fresh code along with the names, and only the English
        ' name is read back.
        upd.Ma_dan_toc = FreshCode("DT") : upd.Dan_toc = "Thái" : upd.Dan_toc_en = "Thai"
        Assert.Equal(1, dal.Update_DanToc(upd, ids(1)))
        Assert.Equal("Thai", dal.Load_DanToc(ids(1)).Rows(0)("Dan_toc_en").ToString())
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_DanToc(id))
            ' After each delete, loading that ID gives zero rows.
            Assert.Equal(0, dal.Load_DanToc(id).Rows.Count)
        Next
    End Sub
End Class
