Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThietBiPhongHocTest
    <Fact>
    Public Sub EquipmentOfARoom_IsPlacedCountedAndRemoved()
        TestDatabase.Connect()
        Dim phong As Integer = NewPhong()
        Dim tbDal As New ThietBi_DAL()
        Dim ids As New List(Of Integer)
        ' Adds two equipment items. The insert's result is not asserted; each ID is read back from
        ' the full list by its fresh code.
        For i As Integer = 1 To 2
            Dim tb As New ThietBi()
            tb.Ma_thiet_bi = FreshCode("TB") : tb.Ten_thiet_bi = "Thiết bị " & i
            tbDal.Insert_ThietBi(tb)
            ids.Add(CInt(tbDal.Load_ThietBi_List().Select("Ma_thiet_bi='" & tb.Ma_thiet_bi & "'")(0)("ID_thiet_bi")))
        Next
        Dim dal As New ThietBiPhongHoc_DAL()
        For Each id As Integer In ids
            Dim obj As New ThietBiPhongHoc()
            ' Each item is placed in the room with 10 units, 1 of them broken.
            obj.ID_phong = phong : obj.ID_thiet_bi = id : obj.So_luong = 10 : obj.So_luong_hong = 1
            Assert.Equal(1, dal.Insert_ThietBiPhongHoc(obj))
        Next
        ' The check takes the equipment ID as a string and returns a Boolean. The same item in a
        ' brand-new room gives False.
        Assert.True(dal.CheckExist_ThietBiPhongHoc(ids(0).ToString(), phong))
        Assert.False(dal.CheckExist_ThietBiPhongHoc(ids(0).ToString(), NewPhong()))
        Dim dt As DataTable = dal.Load_ThietBiPhongHoc_PhongHoc_List(phong)
        Assert.Equal(2, dt.Rows.Count)
        Dim upd As New ThietBiPhongHoc()
        ' Changes the first placement to 12 units with 2 replaced, keeping its room and equipment.
        upd.ID_thiet_bi_phong = CInt(dt.Rows(0)("ID_thiet_bi_phong")) : upd.ID_phong = phong
        upd.ID_thiet_bi = CInt(dt.Rows(0)("ID_thiet_bi")) : upd.So_luong = 12 : upd.So_luong_thay_the = 2
        Assert.Equal(1, dal.Update_ThietBiPhongHoc(upd))
        Assert.Equal(12, CInt(dal.Load_ThietBiPhongHoc_Load(upd.ID_thiet_bi_phong).Rows(0)("So_luong")))
        Assert.Equal(0, tbDal.Delete_ThietBi(ids(0)))   ' still placed in the room
        ' The placement IDs in dt were read before the update and the update does not change them,
        ' so both rows are deleted.
        For Each r As DataRow In dt.Rows
            Assert.Equal(1, dal.Delete_ThietBiPhongHoc(CInt(r("ID_thiet_bi_phong"))))
        Next
        Assert.Equal(0, dal.Load_ThietBiPhongHoc_List_All().Select("ID_phong = " & phong).Length)
        ' With no placements left, both items are removed. These results are not asserted.
        ids.ForEach(Sub(id) tbDal.Delete_ThietBi(id))
    End Sub
End Class
