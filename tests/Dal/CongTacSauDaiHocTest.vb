Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Covers postgraduate supervision records of one temporary staff member. Two students are added
''' with the same level and dates and listed for the member. One is checked and updated to another
''' level, the pair is counted in the all-staff list, and both are removed before the staff record
''' is dropped.
''' </summary>
Public Class CongTacSauDaiHocTest
    <Fact>
    Public Sub PostgraduateSupervision_IsAddedListedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New CongTacSauDaiHoc_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For Each hocVien As String In {"Trần Thị A", "Lê Văn B"}
            Dim obj As New CongTacSauDaiHoc()
            obj.ID_can_bo = canBo : obj.Ten_hoc_vien = hocVien : obj.Bac_dao_tao_hoc_vien = "Thạc sĩ"
            obj.Tu_ngay_cong_tac_SDH = New Date(2021, 9, 1) : obj.Ngay_bao_ve_hoc_vien = New Date(2023, 6, 1)
            Assert.Equal(1, dal.Insert_CongTacSauDaiHoc(obj))
        Next
        Dim list As DataTable = dal.Load_CongTacSauDaiHoc_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        Dim id As Integer = CInt(list.Rows(0)("ID_cong_tac_SDH"))
        Assert.True(dal.CheckExist_CongTacSauDaiHoc(id))
        Dim upd As New CongTacSauDaiHoc()
        ' Only staff ID, student name and level are set on the update object, and only the level
        ' is read back.
        upd.ID_can_bo = canBo : upd.Ten_hoc_vien = "Trần Thị A" : upd.Bac_dao_tao_hoc_vien = "Tiến sĩ"
        Assert.Equal(1, dal.Update_CongTacSauDaiHoc(upd, id))
        Assert.Equal("Tiến sĩ", dal.Load_CongTacSauDaiHoc(id).Rows(0)("Bac_dao_tao_hoc_vien"))
        ' The all-staff list, filtered by this staff ID, must give the same two rows as the
        ' per-member list.
        Assert.Equal(2, dal.Load_CongTacSauDaiHoc_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_CongTacSauDaiHoc(CInt(r("ID_cong_tac_SDH"))))
        Next
        ' After the delete loop, the first listed record no longer exists.
        Assert.False(dal.CheckExist_CongTacSauDaiHoc(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
