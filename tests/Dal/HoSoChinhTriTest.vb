Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HoSoChinhTriTest
    <Fact>
    Public Sub PoliticalRecords_AreAddedWholeOrHistoryOnlyChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HoSoChinhTri_DAL()
        ' canBo1 gets a full record and canBo2 only the history fields, so both insert paths are
        ' covered.
        Dim canBo1 As Integer = HrTestData.NewStaff(), canBo2 As Integer = HrTestData.NewStaff()
        Assert.False(dal.CheckExist_HoSoChinhTri(canBo1))
        Dim obj As New HoSoChinhTri()
        obj.ID_can_bo = canBo1 : obj.Dang_vien = True : obj.Ngay_vao_dang = New Date(2005, 3, 26) : obj.Nhom_mau = "O"
        obj.Trinh_do_ly_luan_chinh_tri = "Cao cấp" : obj.Trinh_do_ngoai_ngu = "Tiếng Anh B2"
        Assert.Equal(1, dal.Insert_HoSoChinhTri(obj))
        Dim hist As New HoSoChinhTri()
        hist.ID_can_bo = canBo2 : hist.Lich_su_ban_than1 = "1998-2002: sinh viên"
        ' The object passed to Insert_HoSoChinhTri_LichSuBanThan has only the staff ID and one
        ' history line set.
        Assert.Equal(1, dal.Insert_HoSoChinhTri_LichSuBanThan(hist))
        Assert.True(dal.CheckExist_HoSoChinhTri(canBo1))
        hist.Lich_su_ban_than2 = "2002-nay: giảng viên"
        ' The history update is keyed by the staff ID passed as a separate argument. Here it adds
        ' the second history line.
        Assert.Equal(1, dal.Update_HoSoChinhTri_LichSuBanThan(hist, canBo2))
        Assert.Equal("2002-nay: giảng viên", dal.Load_HoSoChinhTri(canBo2).Rows(0)("Lich_su_ban_than2"))
        ' With the date set to Nothing before the full update, the IsDBNull check below expects
        ' the stored value to become a database null.
        obj.Doan_vien = True : obj.Ngay_vao_dang = Nothing
        Assert.Equal(1, dal.Update_HoSoChinhTri(obj, canBo1))
        Dim row As DataRow = dal.Load_HoSoChinhTri(canBo1).Rows(0)
        Assert.True(CBool(row("Doan_vien")))
        Assert.True(IsDBNull(row("Ngay_vao_dang")))
        ' The list is filtered to the two test staff, because other records may share the table.
        Assert.Equal(2, dal.Load_HoSoChinhTri_List().Select("ID_can_bo IN (" & canBo1 & "," & canBo2 & ")").Length)
        Assert.Equal(1, dal.Delete_HoSoChinhTri(canBo1))
        Assert.Equal(1, dal.Delete_HoSoChinhTri(canBo2))
        HrTestData.DropStaff(canBo1) : HrTestData.DropStaff(canBo2)
    End Sub
End Class
