Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DonViTest
    <Fact>
    Public Sub Units_AreAddedCheckedChangedAndRemovedOnceEmpty()
        TestDatabase.Connect()
        Dim dal As New DonVi_DAL()
        ' Two fresh codes keep the units apart from those of other runs.
        Dim codes() As String = {FreshCode("DV"), FreshCode("DV")}
        For Each code As String In codes
            Dim obj As New DonVi()
            obj.Ma_don_vi = code : obj.Ten_don_vi = "Đơn vị " & code : obj.Ma_so_thue_don_vi = "0101"
            Assert.Equal(1, dal.Insert_DonVi(obj))
        Next
        ' Ids are looked up by code in the full list.
        Dim id1 As Integer = CInt(dal.Load_DonVi_List().Select("Ma_don_vi = '" & codes(0) & "'")(0)("ID_don_vi"))
        Dim id2 As Integer = CInt(dal.Load_DonVi_List().Select("Ma_don_vi = '" & codes(1) & "'")(0)("ID_don_vi"))
        ' CheckExist_MaDonVi is true when the code belongs to a unit other than the given id:
        ' codes(1) against id1 gives true, against its own id2 gives false.
        Assert.True(dal.CheckExist_MaDonVi(codes(1), id1))
        Assert.False(dal.CheckExist_MaDonVi(codes(1), id2))
        Dim upd As New DonVi()
        upd.Ma_don_vi = codes(1) : upd.Ten_don_vi = "Khoa Kinh tế" : upd.Ten_don_vi_cap_tren = "Đại học"
        ' The update keeps codes(1) and renames the unit, which the look-up by department reads
        ' back.
        Assert.Equal(1, dal.Update_DonVi(upd, id2))
        ' A unit reached through a department of the access list; a unit with departments is not deleted.
        Dim pb As New PhongBan()
        pb.ID_don_vi = id2 : pb.Ma_phong_ban = FreshCode("PB") : pb.Ten_phong_ban = "Phòng đào tạo"
        Dim pbDal As New PhongBan_DAL()
        pbDal.Insert_PhongBan(pb)
        Dim idPb As Integer = CInt(pbDal.Load_DonViPhongBan_List_ID_dv(id2).Rows(0)("ID_phong_ban"))
        ' Passing the department id as a string returns only the unit that owns it, id2, with its
        ' new name.
        Dim reached As DataTable = dal.Load_DonVi_List(idPb.ToString())
        Assert.Equal(1, reached.Rows.Count)
        Assert.Equal("Khoa Kinh tế", reached.Rows(0)("Ten_don_vi"))
        ' While the department still belongs to id2, Delete_DonVi returns -1. Once the department
        ' is deleted, it returns 1.
        Assert.Equal(-1, dal.Delete_DonVi(id2))
        pbDal.Delete_PhongBan(idPb)
        Assert.Equal(1, dal.Delete_DonVi(id2))
        Assert.Equal(1, dal.Delete_DonVi(id1))
    End Sub
End Class
