Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HinhThucTuyenDungTest
    <Fact>
    Public Sub RecruitmentTypes_AreAddedCheckedRenamedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HinhThucTuyenDung_DAL()
        ' The names are inserted in order and ids is filled in the same order, so index 1 is the
        ' record that gets renamed.
        Dim names() As String = {FreshCode("HTTD"), FreshCode("HTTD")}
        For Each name As String In names
            Dim obj As New HinhThucTuyenDung()
            obj.Hinh_thuc_tuyen_dung = name
            Assert.Equal(1, dal.Insert_HinhThucTuyenDung(obj))
        Next
        Assert.Equal(1, dal.CheckExist_HinhThucTuyenDung(names(0)))
        Assert.Equal(0, dal.CheckExist_HinhThucTuyenDung(names(0) & "x"))
        Dim ids As New List(Of Integer)
        For Each name As String In names
            ids.Add(CInt(dal.Load_HinhThucTuyenDung_List().Select("Hinh_thuc_tuyen_dung = '" & name & "'")(0)("ID_hinh_thuc_tuyen_dung")))
        Next
        Dim renamed As New HinhThucTuyenDung()
        renamed.Hinh_thuc_tuyen_dung = names(1) & "x"
        ' Update takes the entity carrying the new name plus the key of the row to change. The
        ' entity's own ID is never set here.
        Assert.Equal(1, dal.Update_HinhThucTuyenDung(renamed, ids(1)))
        Assert.Equal(renamed.Hinh_thuc_tuyen_dung, dal.Load_HinhThucTuyenDung(ids(1)).Rows(0)("Hinh_thuc_tuyen_dung"))
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_HinhThucTuyenDung(id))
        Next
        ' Only ids(0) is reloaded at the end, and a row count of 0 shows its delete removed it.
        Assert.Equal(0, dal.Load_HinhThucTuyenDung(ids(0)).Rows.Count)
    End Sub
End Class
