Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HinhThucKhenThuongTest
    <Fact>
    Public Sub AwardTypes_AreAddedCheckedRenamedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HinhThucKhenThuong_DAL()
        ' Both names are matched exactly later, so a clash with each other or with an existing row
        ' would give the wrong ID.
        Dim names() As String = {FreshCode("HTKT"), FreshCode("HTKT")}
        For Each name As String In names
            Dim obj As New HinhThucKhenThuong()
            obj.Hinh_thuc_khen_thuong = name
            Assert.Equal(1, dal.Insert_HinhThucKhenThuong(obj))
        Next
        Assert.Equal(1, dal.CheckExist_HinhThucKhenThuong(names(0)))
        Assert.Equal(0, dal.CheckExist_HinhThucKhenThuong(names(0) & "x"))
        Dim ids As New List(Of Integer)
        For Each name As String In names
            ' The DataTable filter picks the row whose name equals the inserted one, and its ID
            ' column gives the key that update, load and delete use.
            ids.Add(CInt(dal.Load_HinhThucKhenThuong_List().Select("Hinh_thuc_khen_thuong = '" & name & "'")(0)("ID_hinh_thuc_khen_thuong")))
        Next
        Dim renamed As New HinhThucKhenThuong()
        renamed.Hinh_thuc_khen_thuong = names(1) & "x"
        Assert.Equal(1, dal.Update_HinhThucKhenThuong(renamed, ids(1)))
        ' Loading by ID returns the new name, which confirms the update reached the row keyed by
        ' ids(1).
        Assert.Equal(renamed.Hinh_thuc_khen_thuong, dal.Load_HinhThucKhenThuong(ids(1)).Rows(0)("Hinh_thuc_khen_thuong"))
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_HinhThucKhenThuong(id))
        Next
        Assert.Equal(0, dal.Load_HinhThucKhenThuong(ids(0)).Rows.Count)
    End Sub
End Class
