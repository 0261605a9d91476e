Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LoaiBoiDuongTest
    ''' <summary>The training course type list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub LoaiBoiDuong_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New LoaiBoiDuong_DAL()
        ' The name is a fresh code. Its "b" and "c" variants share it as a prefix, so one LIKE
        ' filter finds this run's rows.
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_LoaiBoiDuong(k))
        Assert.Equal(1, dal.Insert_LoaiBoiDuong(New LoaiBoiDuong With {.Loai_boi_duong = k}))
        Assert.Equal(1, dal.Insert_LoaiBoiDuong(New LoaiBoiDuong With {.Loai_boi_duong = k & "b"}))
        ' The check matches the exact name, so the "b" row does not affect it and the result is 1.
        Assert.Equal(1, dal.CheckExist_LoaiBoiDuong(k))
        ' Ordering by ID puts the first inserted row first.
        Dim rows() As DataRow = dal.Load_LoaiBoiDuong_List().Select("Loai_boi_duong LIKE '" & k & "*'", "ID_loai_boi_duong")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_loai_boi_duong"))
        Assert.Equal(1, dal.Update_LoaiBoiDuong(New LoaiBoiDuong With {.Loai_boi_duong = k & "c"}, id))
        Assert.Equal(k & "c", CStr(dal.Load_LoaiBoiDuong(id).Rows(0)("Loai_boi_duong")))
        Assert.Equal(1, dal.Delete_LoaiBoiDuong(id))
        Assert.Equal(1, dal.Delete_LoaiBoiDuong(CInt(rows(1)("ID_loai_boi_duong"))))
        ' A deleted ID loads as an empty table.
        Assert.Equal(0, dal.Load_LoaiBoiDuong(id).Rows.Count)
    End Sub
End Class
