Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Each check below reads rows back through the same BacLuong_DAL that wrote them, so the whole
''' add, check, change and remove cycle runs against one live test database.
''' </summary>
Public Class BacLuongTest
    <Fact>
    Public Sub SalarySteps_OfOnePayScale_AreAddedCheckedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New BacLuong_DAL()
        ' A random pay-scale id between one million and two billion keeps this run's rows apart
        ' from existing data and from other runs, so the counts and the list filter further down
        ' see only the two steps made here.
        Dim ngach As Integer = New Random().Next(1000000, 2000000000)
        For bac As Integer = 1 To 2
            Dim obj As New BacLuong()
            obj.ID_ngach_luong = ngach : obj.Bac_luong = bac : obj.He_so_luong = 2.0 + bac * 0.33
            Assert.Equal(1, dal.Insert_BacLuong(obj))
        Next
        Assert.True(dal.CheckExist_BacLuong(ngach, 2))
        Assert.False(dal.CheckExist_BacLuong(ngach, 3))
        Dim upd As New BacLuong()
        upd.ID_ngach_luong = ngach : upd.Bac_luong = 2 : upd.He_so_luong = 3.0 : upd.Phan_tram_vuot_khung = 5
        Assert.Equal(1, dal.Update_BacLuong(upd))
        Dim dt As DataTable = dal.Load_BacLuong(ngach)
        Assert.Equal(2, dt.Rows.Count)
        ' Row 1 is step 2, whose He_so_luong was 2.0 + 2 * 0.33 = 2.66 on insert and is 3.0 after
        ' the update.
        Assert.Equal(3.0, CDbl(dt.Rows(1)("He_so_luong")))
        Assert.Equal(2, dal.Load_BacLuong_List().Select("ID_ngach_luong = " & ngach).Length)
        Assert.Equal(1, dal.Delete_BacLuong(ngach, 1))
        ' With step 1 already gone, the call without a step number removes the one remaining row
        ' of the scale.
        Assert.Equal(1, dal.Delete_BacLuong(ngach))
        Assert.Equal(0, dal.Load_BacLuong(ngach).Rows.Count)
    End Sub
End Class
