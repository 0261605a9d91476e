Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HinhThucKyLuatTest
    <Fact>
    Public Sub DisciplineTypes_AreAddedCheckedRenamedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HinhThucKyLuat_DAL()
        Dim names() As String = {FreshCode("HTKL"), FreshCode("HTKL")}
        For Each name As String In names
            Dim obj As New HinhThucKyLuat()
            obj.Hinh_thuc_ky_luat = name
            Assert.Equal(1, dal.Insert_HinhThucKyLuat(obj))
        Next
        Assert.Equal(-1, dal.CheckExist_HinhThucKyLuat(names(0)))
        ' Appending "x" to names(0) gives a name the test never inserted, so the existence check
        ' for it expects 0.
        Assert.Equal(0, dal.CheckExist_HinhThucKyLuat(names(0) & "x"))
        Dim ids As New List(Of Integer)
        For Each name As String In names
            ' The list is reloaded once per name, and the ID of the first exact-name match is kept
            ' in the same order as the names, so ids(0) and ids(1) pair with names(0) and
            ' names(1).
            ids.Add(CInt(dal.Load_HinhThucKyLuat_List().Select("Hinh_thuc_ky_luat = '" & name & "'")(0)("ID_hinh_thuc_ky_luat")))
        Next
        Dim renamed As New HinhThucKyLuat()
        renamed.Hinh_thuc_ky_luat = names(1) & "x"
        Assert.Equal(1, dal.Update_HinhThucKyLuat(renamed, ids(1)))
        Assert.Equal(renamed.Hinh_thuc_ky_luat, dal.Load_HinhThucKyLuat(ids(1)).Rows(0)("Hinh_thuc_ky_luat"))
        For Each id As Integer In ids
            ' Each delete of an inserted ID is expected to affect exactly one row.
            Assert.Equal(1, dal.Delete_HinhThucKyLuat(id))
        Next
        Assert.Equal(0, dal.Load_HinhThucKyLuat(ids(0)).Rows.Count)
    End Sub
End Class
