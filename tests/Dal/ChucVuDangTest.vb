Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Runs party positions through insert, name checks, update and delete. Each ID is recovered by
''' matching the fresh name in the full list, because the insert returns only a row count.
''' </summary>
Public Class ChucVuDangTest
    <Fact>
    Public Sub PartyPositions_AreAddedCheckedRenamedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New ChucVuDang_DAL()
        Dim names() As String = {FreshCode("CVD"), FreshCode("CVD")}
        For Each name As String In names
            Dim obj As New ChucVuDang()
            obj.Ten_chuc_vu_dang = name
            Assert.Equal(1, dal.Insert_ChucVuDang(obj))
        Next
        Assert.Equal(1, dal.CheckExist_ChucVuDang(names(0)))
        ' The name plus "x" was never inserted, so 0 shows the check needs the whole name to
        ' match.
        Assert.Equal(0, dal.CheckExist_ChucVuDang(names(0) & "x"))
        Dim ids As New List(Of Integer)
        For Each name As String In names
            ids.Add(CInt(dal.Load_ChucVuDang_List().Select("Ten_chuc_vu_dang = '" & name & "'")(0)("ID_chuc_vu_dang")))
        Next
        Dim renamed As New ChucVuDang()
        renamed.Ten_chuc_vu_dang = names(1) & "x"
        ' The rename appends "x", which gives a name different from both inserted ones.
        Assert.Equal(1, dal.Update_ChucVuDang(renamed, ids(1)))
        Assert.Equal(renamed.Ten_chuc_vu_dang, dal.Load_ChucVuDang(ids(1)).Rows(0)("Ten_chuc_vu_dang"))
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_ChucVuDang(id))
        Next
        ' A deleted ID loads as an empty table rather than raising an error.
        Assert.Equal(0, dal.Load_ChucVuDang(ids(0)).Rows.Count)
    End Sub
End Class
