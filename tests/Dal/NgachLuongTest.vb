Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class NgachLuongTest
    ''' <summary>Salary scales: add two, a code that exists, list with the scale type, the scales with their steps, edit, remove.</summary>
    <Fact>
    Public Sub NgachLuong_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim loai As New LoaiNgachLuong_DAL()
        Dim dal As New NgachLuong_DAL()
        ' k serves as both the scale type's name and the first scale's code.
        Dim k As String = FreshCode("N")
        loai.Insert_LoaiNgachLuong(New LoaiNgachLuong With {.Loai_ngach_luong = k})
        ' The insert hands back no ID, so the new type is found by its name in the full list.
        Dim idLoai As Integer = CInt(loai.Load_LoaiNgachLuong_List().Select("Loai_ngach_luong = '" & k & "'")(0)("ID_loai_ngach_luong"))
        Assert.False(dal.CheckExist_NgachLuong(k))
        Assert.Equal(1, dal.Insert_NgachLuong(New NgachLuong With {.Ma_ngach_luong = k, .Ten_ngach_luong = "Chuyen vien", .ID_loai_ngach_luong = idLoai, .So_bac_luong = 9, .So_nam_nang_bac = 3}))
        ' The second code is k & "b", so the filter LIKE 'k*' (DataTable wildcard) picks up both
        ' scales, and sorting by code puts k first.
        Assert.Equal(1, dal.Insert_NgachLuong(New NgachLuong With {.Ma_ngach_luong = k & "b", .Ten_ngach_luong = "Giang vien", .ID_loai_ngach_luong = idLoai, .So_bac_luong = 9, .So_nam_nang_bac = 3}))
        Assert.True(dal.CheckExist_NgachLuong(k))
        Dim rows() As DataRow = dal.Load_NgachLuong_List().Select("Ma_ngach_luong LIKE '" & k & "*'", "Ma_ngach_luong")
        Assert.Equal(2, rows.Length)
        ' Loai_ngach_luong is the type name joined onto each scale, which here is k.
        Assert.Equal(k, CStr(rows(0)("Loai_ngach_luong")))
        Dim id As Integer = CInt(rows(0)("ID_ngach_luong"))
        ' Two steps are inserted with raw SQL for the first scale, and the joined list then gives
        ' one row per step.
        UDB.Execute("INSERT INTO hrBacLuong (ID_ngach_luong, Bac_luong, He_so_luong) VALUES (" & id & ", 1, 2.34), (" & id & ", 2, 2.67)")
        Assert.Equal(2, dal.Load_NgachLuong_BacLuong_List().Select("ID_ngach_luong = " & id).Length)
        ' Update takes the scale ID apart from the object, and So_bac_luong changes from 9 to 8.
        Assert.Equal(1, dal.Update_NgachLuong(New NgachLuong With {.Ma_ngach_luong = k, .Ten_ngach_luong = "Chuyen vien chinh", .ID_loai_ngach_luong = idLoai, .So_bac_luong = 8, .So_nam_nang_bac = 3}, id))
        Assert.Equal(8, CInt(dal.Load_NgachLuong(id).Rows(0)("So_bac_luong")))
        ' The steps are removed before their scale, and the scale type goes last, after both
        ' scales.
        UDB.Execute("DELETE FROM hrBacLuong WHERE ID_ngach_luong = " & id)
        Assert.Equal(1, dal.Delete_NgachLuong(id))
        Assert.Equal(1, dal.Delete_NgachLuong(CInt(rows(1)("ID_ngach_luong"))))
        loai.Delete_LoaiNgachLuong(idLoai)
    End Sub
End Class
