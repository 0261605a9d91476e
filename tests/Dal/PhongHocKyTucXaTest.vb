Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class PhongHocKyTucXaTest
    <Fact>
    Public Sub DormRooms_AreUniquePerFloor()
        TestDatabase.Connect()
        Dim dal As New PhongHocKyTucXa_DAL()
        ' The building ID is a random number between 1,000,000 and 2,000,000,000. It is only a
        ' value that this test's rows can be filtered by, and no building row is created for it.
        Dim nha As Integer = New Random().Next(1000000, 2000000000)
        Dim obj As New PhongKyTucXa()
        obj.ID_co_so = 1 : obj.ID_nha_ktx = nha : obj.ID_tang = 2 : obj.So_phong_ktx = "201" : obj.Suc_chua = 8 : obj.Thiet_bi = "Quạt"
        ' Uniqueness is checked on site, building, floor and room number together.
        Assert.False(dal.CheckExist_TenPhongKyTucXa(1, nha, 2, "201"))
        Assert.Equal(1, dal.Insert_PhongKyTucXa(obj))
        ' The same object is saved again with only the room number changed.
        obj.So_phong_ktx = "202"
        Assert.Equal(1, dal.Insert_PhongKyTucXa(obj))
        Assert.True(dal.CheckExist_TenPhongKyTucXa(1, nha, 2, "201"))
        ' The same number on floor 3 is not found, so the floor is part of the key.
        Assert.False(dal.CheckExist_TenPhongKyTucXa(1, nha, 3, "201"))
        ' Sorting by So_phong_ktx makes rows(1) room 202.
        Dim rows As DataRow() = dal.Load_PhongKyTucXa_List().Select("ID_nha_ktx = " & nha, "So_phong_ktx")
        Assert.Equal(2, rows.Length)
        obj.Suc_chua = 6
        ' obj still holds room 202's values, and only the capacity changes from 8 to 6.
        Assert.Equal(1, dal.Update_PhongKyTucXa(obj, CInt(rows(1)("ID_phong_ktx"))))
        Assert.Equal(6, CInt(dal.Load_PhongHoc_List_User(1).Select("ID_phong_ktx = " & CInt(rows(1)("ID_phong_ktx")))(0)("Suc_chua")))
        For Each r As DataRow In rows
            ' Both rooms are removed by ID, after which the check for 201 finds nothing.
            Assert.Equal(1, dal.Delete_PhongKyTucXa(CInt(r("ID_phong_ktx"))))
        Next
        Assert.False(dal.CheckExist_TenPhongKyTucXa(1, nha, 2, "201"))
    End Sub
End Class
