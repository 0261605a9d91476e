Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HinhThucBoNhiemTest
    <Fact>
    Public Sub AppointmentTypes_AreAddedCheckedRenamedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HinhThucBoNhiem_DAL()
        ' The two FreshCode values are the keys the test later finds its rows by, and each lookup
        ' takes the first matching row, so the two must differ.
        Dim names() As String = {FreshCode("HTBN"), FreshCode("HTBN")}
        For Each name As String In names
            Dim obj As New HinhThucBoNhiem()
            obj.Hinh_thuc_bo_nhiem = name
            Assert.Equal(1, dal.Insert_HinhThucBoNhiem(obj))
        Next
        Assert.Equal(1, dal.CheckExist_HinhThucBoNhiem(names(0)))
        Assert.Equal(0, dal.CheckExist_HinhThucBoNhiem(names(0) & "x"))
        Dim ids As New List(Of Integer)
        For Each name As String In names
            ' Insert is only checked for a count of 1, so each new ID is recovered by filtering
            ' the full list on the name.
            ids.Add(CInt(dal.Load_HinhThucBoNhiem_List().Select("Hinh_thuc_bo_nhiem = '" & name & "'")(0)("ID_hinh_thuc_bo_nhiem")))
        Next
        Dim renamed As New HinhThucBoNhiem()
        renamed.Hinh_thuc_bo_nhiem = names(1) & "x"
        Assert.Equal(1, dal.Update_HinhThucBoNhiem(renamed, ids(1)))
        Assert.Equal(renamed.Hinh_thuc_bo_nhiem, dal.Load_HinhThucBoNhiem(ids(1)).Rows(0)("Hinh_thuc_bo_nhiem"))
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_HinhThucBoNhiem(id))
        Next
        ' A deleted ID loads as an empty table, not an error, and this final check relies on that.
        Assert.Equal(0, dal.Load_HinhThucBoNhiem(ids(0)).Rows.Count)
    End Sub
End Class
