Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class PhongBanTest
    <Fact>
    Public Sub Departments_OfAUnit_AreAddedFilteredCheckedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dv As New DonVi()
        dv.Ma_don_vi = FreshCode("DV") : dv.Ten_don_vi = "Trường thử"
        Call New DonVi_DAL().Insert_DonVi(dv)
        ' The unit's ID is found by its fresh code, because the ID is needed for every department
        ' below.
        Dim idDv As Integer = CInt(New DonVi_DAL().Load_DonVi_List().Select("Ma_don_vi = '" & dv.Ma_don_vi & "'")(0)("ID_don_vi"))
        Dim dal As New PhongBan_DAL()
        Dim codes() As String = {FreshCode("PB"), FreshCode("PB")}
        For Each code As String In codes
            Dim obj As New PhongBan()
            obj.ID_don_vi = idDv : obj.Ma_phong_ban = code : obj.Ten_phong_ban = "Phòng " & code : obj.Hien_thi = True
            Assert.Equal(1, dal.Insert_PhongBan(obj))
        Next
        ' Departments are listed per unit, and both new ones are found by code.
        Dim ofUnit As DataTable = dal.Load_DonViPhongBan_List_ID_dv(idDv)
        Assert.Equal(2, ofUnit.Rows.Count)
        Dim id1 As Integer = CInt(ofUnit.Select("Ma_phong_ban = '" & codes(0) & "'")(0)("ID_phong_ban"))
        Dim id2 As Integer = CInt(ofUnit.Select("Ma_phong_ban = '" & codes(1) & "'")(0)("ID_phong_ban"))
        Assert.Equal(2, dal.Load_PhongBan_List(idDv, "").Rows.Count)
        ' An empty second argument lists all of the unit's departments, and a department ID string
        ' narrows the list to that one.
        Assert.Equal(1, dal.Load_PhongBan_List(idDv, id2.ToString()).Rows.Count)
        ' The one-argument overload takes a department ID as a string.
        Assert.Equal(codes(0), dal.Load_PhongBan_List(id1.ToString()).Rows(0)("Ma_phong_ban"))
        ' This list gives three rows for the unit although it has two departments, so it holds one
        ' row beyond the departments.
        Assert.Equal(3, dal.Load_DonViPhongBan_List().Select("ID_don_vi = " & idDv).Length)
        ' A code already used by another department is found; the department's own code is not.
        Assert.True(dal.CheckExist_MaPhongBan(codes(0), 0))
        Assert.False(dal.CheckExist_MaPhongBan(codes(0), id1))
        Dim upd As New PhongBan()
        ' The update makes id1 the parent of id2. Ten_phong_ban_cha then reads the parent's name.
        upd.ID_don_vi = idDv : upd.ID_phong_ban_cha = id1 : upd.Ma_phong_ban = codes(1) : upd.Ten_phong_ban = "Tổ bộ môn"
        Assert.Equal(1, dal.Update_PhongBan(upd, id2))
        Assert.Equal("Phòng " & codes(0), dal.Load_PhongBan_List(id2.ToString()).Rows(0)("Ten_phong_ban_cha"))
        ' The child department is deleted before its parent, and the unit goes last.
        Assert.Equal(1, dal.Delete_PhongBan(id2))
        Assert.Equal(1, dal.Delete_PhongBan(id1))
        Assert.Equal(1, New DonVi_DAL().Delete_DonVi(idDv))
    End Sub
End Class
