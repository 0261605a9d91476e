Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class CapKhenThuongKyLuatTest
    <Fact>
    Public Sub AwardLevels_AreCheckedByCode()
        TestDatabase.Connect()
        Dim dal As New CapKhenThuongKyLuat_DAL()
        Dim ids As New List(Of Integer)
        For Each name As String In {"Cấp trường", "Cấp khoa"}
            Dim obj As New CapKhenThuongKyLuat()
            obj.Ma_cap = FreshCode("C") : obj.Ten_cap = name
            ' CheckExist returns a count rather than a Boolean: 0 before the insert and 1 after.
            Assert.Equal(0, dal.CheckExist_CapKhenThuongKyLuat(obj.Ma_cap))
            Assert.Equal(1, dal.Insert_CapKhenThuongKyLuat(obj))
            Assert.Equal(1, dal.CheckExist_CapKhenThuongKyLuat(obj.Ma_cap))
            ids.Add(CInt(dal.Load_CapKhenThuongKyLuat_List().Select("Ma_cap = '" & obj.Ma_cap & "'")(0)("ID_cap")))
        Next
        Dim upd As New CapKhenThuongKyLuat()
        upd.Ma_cap = FreshCode("C") : upd.Ten_cap = "Cấp bộ"
        ' The update by id also replaces the code with another fresh one, which is what the final
        ' check looks for.
        Assert.Equal(1, dal.Update_CapKhenThuongKyLuat(upd, ids(0)))
        Assert.Equal("Cấp bộ", dal.Load_CapKhenThuongKyLuat(ids(0)).Rows(0)("Ten_cap").ToString())
        For Each id As Integer In ids
            Assert.Equal(1, dal.Delete_CapKhenThuongKyLuat(id))
        Next
        ' After deletion the updated code is gone too.
        Assert.Equal(0, dal.CheckExist_CapKhenThuongKyLuat(upd.Ma_cap))
    End Sub
End Class
