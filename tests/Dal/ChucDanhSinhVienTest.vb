Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Exercises the student-post data access class against the test database. Two posts sharing a
''' fresh name prefix are inserted, found again by that prefix, checked by ID, updated and deleted.
''' Each write is expected to report exactly one affected row.
''' </summary>
Public Class ChucDanhSinhVienTest
    <Fact>
    Public Sub StudentPosts_CarryTheirBonus()
        TestDatabase.Connect()
        Dim dal As New ChucDanhSinhVien_DAL()
        Dim name As String = FreshCode("Lớp trưởng ")
        Dim obj As New ChucDanhSinhVien()
        obj.Chuc_danh = name : obj.Diem_thuong = 2
        Assert.Equal(1, dal.Insert_ChucDanhSinhVien(obj))
        obj.Chuc_danh = name & " phó" : obj.Diem_thuong = 1
        Assert.Equal(1, dal.Insert_ChucDanhSinhVien(obj))
        ' The full list is filtered in memory with a DataTable LIKE pattern on the prefix and
        ' sorted by name, so rows(0) is the base name and rows(1) is the one ending in " phó".
        Dim rows As DataRow() = dal.Load_ChucDanhSinhVien_List().Select("Chuc_danh LIKE '" & name & "*'", "Chuc_danh")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_chuc_danh"))
        Assert.Equal(1, dal.CheckExist_ChucDanhSinhVien(id))
        obj.Chuc_danh = name : obj.Diem_thuong = 3
        Assert.Equal(1, dal.Update_ChucDanhSinhVien(obj, id))
        Assert.Equal(3.0, CDbl(dal.Load_ChucDanhSinhVien(id).Rows(0)("Diem_thuong")))
        For Each r As DataRow In rows
            Assert.Equal(1, dal.Delete_ChucDanhSinhVien(CInt(r("ID_chuc_danh"))))
        Next
        ' After both deletes, the same ID must report 0.
        Assert.Equal(0, dal.CheckExist_ChucDanhSinhVien(id))
    End Sub
End Class
