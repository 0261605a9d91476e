Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class TrangThaiLamViecTest
    ''' <summary>The working status list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub TrangThaiLamViec_ManagesTheList()
        ' Connects with the test connection string before any DAL call.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New TrangThaiLamViec_DAL()
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_TrangThaiLamViec(k))
        ' The two rows carry different flags: the first Thoi_viec, the second Ve_huu.
        Assert.Equal(1, dal.Insert_TrangThaiLamViec(New TrangThaiLamViec With {.Trang_thai_lam_viec = k, .Thoi_viec = True}))
        Assert.Equal(1, dal.Insert_TrangThaiLamViec(New TrangThaiLamViec With {.Trang_thai_lam_viec = k & "b", .Ve_huu = True}))
        ' An existing name returns 1.
        Assert.Equal(1, dal.CheckExist_TrangThaiLamViec(k))
        Dim rows() As DataRow = dal.Load_TrangThaiLamViec_List().Select("Trang_thai_lam_viec LIKE '" & k & "*'", "ID_trang_thai_lam_viec")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_trang_thai_lam_viec"))
        ' The update keeps the name and sets only Khong_tinh_luong. The reload then checks that
        ' flag.
        Assert.Equal(1, dal.Update_TrangThaiLamViec(New TrangThaiLamViec With {.Trang_thai_lam_viec = k, .Khong_tinh_luong = True}, id))
        Assert.Equal(True, CBool(dal.Load_TrangThaiLamViec(id).Rows(0)("Khong_tinh_luong")))
        Assert.Equal(1, dal.Delete_TrangThaiLamViec(id))
        Assert.Equal(1, dal.Delete_TrangThaiLamViec(CInt(rows(1)("ID_trang_thai_lam_viec"))))
        ' After both deletes, the first ID returns no rows.
        Assert.Equal(0, dal.Load_TrangThaiLamViec(id).Rows.Count)
    End Sub
End Class
