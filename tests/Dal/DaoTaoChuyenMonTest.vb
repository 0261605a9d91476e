Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DaoTaoChuyenMonTest
    ''' <summary>
    ''' Each call to Insert_DaoTaoChuyenMon must report exactly one affected row; the loop leaves
    ''' two degree records on the same staff member for the checks below.
    ''' </summary>
    <Fact>
    Public Sub Degrees_AreAddedCheckedByLevelAndMajorChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DaoTaoChuyenMon_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        ' A random level id in a wide range keeps trinhDo and trinhDo + 1 clear of rows other runs
        ' may have left. The by-level existence checks then see only this test's records.
        Dim trinhDo As Integer = New Random().Next(1000000, 2000000000)
        For i As Integer = 0 To 1
            Dim obj As New DaoTaoChuyenMon()
            ' Row i gets level trinhDo + i. Both rows share the major "Kinh tế", so the probe
            ' below can match the first row on staff, level and major.
            obj.ID_can_bo = canBo : obj.ID_trinh_do_dao_tao = trinhDo + i : obj.Chuyen_nganh_dao_tao = "Kinh tế"
            obj.Tu_thang_nam_dao_tao = "09/20" & (10 + i * 4) : obj.Ten_truong_dao_tao = "ĐH Kinh tế" : obj.Hinh_thuc_dao_tao = "Chính quy"
            Assert.Equal(1, dal.Insert_DaoTaoChuyenMon(obj))
        Next
        ' The record at trinhDo + 1 is the second inserted row. Nothing was ever written at
        ' trinhDo + 2, so that check must come back false.
        Assert.True(dal.CheckExist_DaoTaoChuyenMon_Theo_TrinhDo(trinhDo + 1))
        Assert.False(dal.CheckExist_DaoTaoChuyenMon_Theo_TrinhDo(trinhDo + 2))
        Dim probe As New DaoTaoChuyenMon()
        probe.ID_can_bo = canBo : probe.ID_trinh_do_dao_tao = trinhDo : probe.Chuyen_nganh_dao_tao = "Kinh tế"
        Assert.True(dal.CheckExist_DaoTaoChuyenMon(probe))
        probe.Chuyen_nganh_dao_tao = "Luật"
        ' Only the major differs from the matching probe above, so the major takes part in the
        ' CheckExist_DaoTaoChuyenMon match.
        Assert.False(dal.CheckExist_DaoTaoChuyenMon(probe))
        probe.Ten_truong_dao_tao = "ĐH Luật"
        ' The probe still carries level trinhDo. The list check below expects the one row at that
        ' level to come first, now with major "Luật".
        Assert.Equal(1, dal.Update_DaoTaoChuyenMon_Theo_TrinhDo(probe))
        Dim list As DataTable = dal.Load_DaoTaoChuyenMon_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        Assert.Equal("Luật", list.Rows(0)("Chuyen_nganh_dao_tao"))
        ' Row 1 is the trinhDo + 1 record. Its id drives the by-id calls that follow.
        Dim id As Integer = CInt(list.Rows(1)("ID_dao_tao_chuyen_mon"))
        Assert.True(dal.CheckExist_DaoTaoChuyenMon(id))
        probe.ID_trinh_do_dao_tao = trinhDo + 1 : probe.Xep_loai_dao_tao = "Xuất sắc"
        Assert.Equal(1, dal.Update_DaoTaoChuyenMon(probe, id))
        Assert.Equal("Xuất sắc", dal.Load_DaoTaoChuyenMon(id).Rows(0)("Xep_loai_dao_tao"))
        ' Load_DaoTaoChuyenMon_List_All spans all staff, so the result is filtered to this staff
        ' member before counting the two rows.
        Assert.Equal(2, dal.Load_DaoTaoChuyenMon_List_All().Select("ID_can_bo = " & canBo).Length)
        ' The list was read before the updates, but the ids in it still hold, so each delete
        ' affects one row.
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_DaoTaoChuyenMon(CInt(r("ID_dao_tao_chuyen_mon"))))
        Next
        ' The staff record is dropped only after its degree rows are gone.
        HrTestData.DropStaff(canBo)
    End Sub
End Class
