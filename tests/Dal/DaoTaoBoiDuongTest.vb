Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DaoTaoBoiDuongTest
    <Fact>
    Public Sub Courses_AreAddedCheckedByCertificateTypeChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DaoTaoBoiDuong_DAL()
        ' A staff member is made for this test and dropped at the end.
        Dim canBo As Integer = HrTestData.NewStaff()
        ' Two random certificate-type IDs, vanBang and vanBang + 1, keep this staff member's
        ' courses apart from others.
        Dim vanBang As Integer = New Random().Next(1000000, 2000000000)
        For i As Integer = 0 To 1
            Dim obj As New DaoTaoBoiDuong()
            obj.ID_can_bo = canBo : obj.ID_loai_van_bang_boi_duong = vanBang + i : obj.Ten_loai_van_bang = "Chứng chỉ " & i
            ' Course i gets month text built from i + 1 and type vanBang + i.
            obj.Tu_thang_nam_boi_duong = "0" & (i + 1) & "/2022" : obj.Ten_don_vi_boi_duong = "Học viện" : obj.Xep_loai_boi_duong = "Giỏi"
            Assert.Equal(1, dal.Insert_DaoTaoBoiDuong(obj))
        Next
        Assert.True(dal.CheckExist_Theo_LoaiVanBang_DaoTaoBoiDuong(vanBang + 1, canBo))
        ' No course uses vanBang + 2, so the check is false.
        Assert.False(dal.CheckExist_Theo_LoaiVanBang_DaoTaoBoiDuong(vanBang + 2, canBo))
        Dim upd As New DaoTaoBoiDuong()
        upd.ID_can_bo = canBo : upd.ID_loai_van_bang_boi_duong = vanBang + 1 : upd.Tu_thang_nam_boi_duong = "02/2022"
        upd.Nguon_kinh_phi_boi_duong = "Ngân sách"
        ' This update finds its row by staff member and certificate type, here vanBang + 1.
        Assert.Equal(1, dal.Update_TheoLoaiVanBang_DaoTaoBoiDuong(upd))
        Dim list As DataTable = dal.Load_DaoTaoBoiDuong_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' The test expects the list to put the vanBang + 1 course second.
        Assert.Equal("Ngân sách", list.Rows(1)("Nguon_kinh_phi_boi_duong"))
        Assert.Equal("Chứng chỉ 1", list.Rows(1)("Ten_loai_van_bang"))
        ' The first listed course's ID is used for the check, update and load by ID.
        Dim id As Integer = CInt(list.Rows(0)("ID_boi_duong"))
        Assert.True(dal.CheckExist_DaoTaoBoiDuong(id))
        ' The object is reused with type vanBang and grade Khá, and written through the update by
        ' ID.
        upd.ID_loai_van_bang_boi_duong = vanBang : upd.Xep_loai_boi_duong = "Khá"
        Assert.Equal(1, dal.Update_DaoTaoBoiDuong(upd, id))
        Assert.Equal("Khá", dal.Load_DaoTaoBoiDuong(id).Rows(0)("Xep_loai_boi_duong"))
        ' The list of all courses is filtered to this staff member, giving both courses.
        Assert.Equal(2, dal.Load_DaoTaoBoiDuong_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            ' Every course is deleted by its ID, one row each, before the staff member is dropped.
            Assert.Equal(1, dal.Delete_DaoTaoBoiDuong(CInt(r("ID_boi_duong"))))
        Next
        Assert.False(dal.CheckExist_DaoTaoBoiDuong(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
