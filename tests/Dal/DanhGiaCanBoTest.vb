Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Keeps yearly evaluations keyed by staff member and year. A temporary department and member are
''' created, and each year from 2022 to 2023 is checked free before its evaluation is added. The
''' 2023 row is updated through the key inside the object, the member's and department's lists are
''' read, and rows are deleted by staff ID and year.
''' </summary>
Public Class DanhGiaCanBoTest
    <Fact>
    Public Sub YearlyEvaluations_AreAddedCheckedByYearListedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DanhGiaCanBo_DAL()
        Dim pb As Integer = HrTestData.NewPhongBan()
        Dim canBo As Integer = HrTestData.NewStaff(pb)
        For nam As Integer = 2022 To 2023
            Dim obj As New DanhGiaCanBo()
            obj.ID_can_bo = canBo : obj.Nam_danh_gia = nam : obj.ID_ket_qua_danh_gia = 1 : obj.Tong_diem_danh_gia = 85.5
            Assert.False(dal.CheckExist_DanhGiaCanBo(canBo, nam))
            Assert.Equal(1, dal.Insert_DanhGiaCanBo(obj))
        Next
        Assert.True(dal.CheckExist_DanhGiaCanBo(canBo, 2023))
        Dim upd As New DanhGiaCanBo()
        upd.ID_can_bo = canBo : upd.Nam_danh_gia = 2023 : upd.ID_ket_qua_danh_gia = 2 : upd.Tong_diem_danh_gia = 92
        ' The update takes no ID argument; the staff ID and year inside the object select the row.
        Assert.Equal(1, dal.Update_DanhGiaCanBo(upd))
        Dim own As DataTable = dal.Load_DanhGiaCanBo_Load(canBo)
        Assert.Equal(2, own.Rows.Count)
        ' Row 1 of the member's list carries the new score of 92, so the list places 2023 after
        ' 2022.
        Assert.Equal(92.0, CDbl(own.Rows(1)("Tong_diem_danh_gia")))
        Dim ofDept As DataTable = dal.Load_DanhGiaCanBo_List(pb.ToString())
        Assert.Equal(2, ofDept.Rows.Count)
        ' The department list takes the department ID as a string, and each of its rows carries
        ' that ID back.
        Assert.Equal(pb, CInt(ofDept.Rows(0)("ID_phong_ban")))
        Assert.Equal(1, dal.Delete_DanhGiaCanBo(canBo, 2022))
        Assert.Equal(1, dal.Delete_DanhGiaCanBo(canBo, 2023))
        HrTestData.DropStaff(canBo) : HrTestData.DropPhongBan(pb)
    End Sub
End Class
