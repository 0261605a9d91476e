Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachNoTotNghiepKhacTest
    <Fact>
    Public Sub OtherDebts_AreAddedCheckedListedByKindChangedAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachNoTotNghiepKhac_DAL()
        Try
            For i As Integer = 0 To 1
                Dim obj As New DanhSachNoTotNghiepKhac()
                ' The first student gets debt kind 1 and the second kind 2, so the per-kind list
                ' below can tell them apart.
                obj.ID_sv = d.ID_sv(i) : obj.ID_loai_no_khac = i + 1 : obj.Noi_dung = "Nợ sách thư viện" : obj.CreateUserName = "test"
                ' The check returns a count: 0 before the insert and 1 after it.
                Assert.Equal(0, dal.DanhSachNoTotNghiepKhac_CheckExits(obj.ID_sv, obj.ID_loai_no_khac))
                Assert.Equal(1, dal.Insert_DanhSachNoTotNghiepKhac(obj))
                Assert.Equal(1, dal.DanhSachNoTotNghiepKhac_CheckExits(obj.ID_sv, obj.ID_loai_no_khac))
            Next
            ' Without a kind filter, both students' debts are listed.
            Assert.Equal(2, dal.Load_DanhSachNoTotNghiepKhac_List_All(d.dsID_lop).Rows.Count)
            ' The kind-2 filter must yield exactly one row, which Single enforces, and it must
            ' belong to the second student.
            Assert.Equal(d.ID_sv(1), CInt(dal.Load_DanhSachNoTotNghiepKhac_List(d.dsID_lop, 2).Rows.Cast(Of DataRow)().Single()("ID_sv")))
            Dim upd As New DanhSachNoTotNghiepKhac()
            upd.ID_sv = d.ID_sv(0) : upd.ID_loai_no_khac = 1 : upd.Noi_dung = "Nợ ký túc xá" : upd.Ly_do = "Chưa trả phòng"
            ' The update is keyed by student and kind and sets a new note and reason.
            Assert.Equal(1, dal.Update_DanhSachNoTotNghiepKhac(upd))
            Assert.Equal("Chưa trả phòng", dal.Load_DanhSachNoTotNghiepKhac_List(d.dsID_lop, 1).Rows(0)("Ly_do"))
            Assert.Equal(1, dal.Delete_DanhSachNoTotNghiepKhac(d.ID_sv(0), 1))
            ' Deleting the same debt again finds nothing and returns 0.
            Assert.Equal(0, dal.Delete_DanhSachNoTotNghiepKhac(d.ID_sv(0), 1))
        Finally
            ' Only the second student's kind-2 debt can remain, because the body already deleted
            ' the first one.
            dal.Delete_DanhSachNoTotNghiepKhac(d.ID_sv(1), 2)
            d.Remove()
        End Try
    End Sub
End Class
