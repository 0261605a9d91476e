Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class MessageTest
    <Fact>
    Public Sub Messages_AreSentToTheirRecipient_ThenEditedAndDeleted()
        TestDatabase.Connect()
        Dim dal As New Message_DAL()
        ' Every later query filters on FromUser, so the sender gets a fresh code that the test's
        ' own rows can be picked out by.
        Dim from As String = FreshCode("u")
        Dim obj As New Message()
        obj.FromUser = from : obj.ToUser = "nhan1" : obj.Title = "Lịch họp" : obj.Content = "Thứ hai"
        Assert.Equal(1, dal.Insert_Message(obj))
        ' The same object is sent again with only ToUser changed. Each Insert_Message adds a
        ' separate message, so the join ordered by ID_tin_nhan gives nhan1 first and nhan2 second.
        obj.ToUser = "nhan2"
        Assert.Equal(1, dal.Insert_Message(obj))
        Dim sent As DataTable = UDB.SelectTable("SELECT r.ToUser FROM appTinNhan t INNER JOIN appTinNhan_ToUser r ON r.ID_tin_nhan = t.ID_tin_nhan WHERE t.FromUser='" & from & "' ORDER BY t.ID_tin_nhan")
        Assert.Equal(2, sent.Rows.Count)
        Assert.Equal("nhan2", sent.Rows(1)(0).ToString())
        ' The forum copy is edited and deleted by its ID.
        Call New DanhMuc_DAL().Insert_Msg("Tin", "Nội dung", from, "nhan1")
        ' The forum row's ID is read straight from FORUM_Message by sender, because the rest of
        ' this test needs it as the key.
        Dim id As Integer = CInt(UDB.SelectTable("SELECT ID FROM FORUM_Message WHERE FromUser='" & from & "'").Rows(0)(0))
        obj.ToUser = "nhan1" : obj.SendDate = Date.Now : obj.Viewed = True
        ' Update_Message takes the row ID apart from the object, and Viewed = True is then read
        ' back from that row.
        Assert.Equal(1, dal.Update_Message(obj, id))
        Assert.True(CBool(UDB.SelectTable("SELECT Viewed FROM FORUM_Message WHERE ID=" & id).Rows(0)(0)))
        Assert.Equal(1, dal.Delete_Message(id))
        ' A second delete of the same ID affects 0 rows instead of throwing.
        Assert.Equal(0, dal.Delete_Message(id))
    End Sub
End Class
