Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachNoHocPhiNienCheTest
    <Fact>
    Public Sub TuitionDebts_OfATerm_AreAddedCheckedListedChangedAndRemoved()
        Dim d As New SvTestData()
        Try
            Dim dal As New DanhSachNoHocPhiNienChe_DAL()
            For i As Integer = 0 To 1
                Dim obj As New DanhSachNoHocPhiNienChe()
                ' The debts are 1000000 for the first student and 2000000 for the second.
                obj.ID_sv = d.ID_sv(i) : obj.Hoc_ky = 1 : obj.Nam_hoc = "2021-2022" : obj.So_tien_no = 1000000 * (i + 1)
                obj.Ngay_cap_nhat = New Date(2021, 11, 1) : obj.UserName = "test"
                ' Each student is checked before and after the insert, by student, term and year.
                Assert.False(dal.CheckExist_DanhSachNoHocPhiNienChe(d.ID_sv(i), 1, "2021-2022"))
                Assert.Equal(1, dal.Insert_DanhSachNoHocPhiNienChe(obj))
                Assert.True(dal.CheckExist_DanhSachNoHocPhiNienChe(d.ID_sv(i), 1, "2021-2022"))
            Next
            Dim upd As New DanhSachNoHocPhiNienChe()
            ' The update object sets a debt of 500000. The row it applies to is given again by the
            ' student, term and year arguments.
            upd.ID_sv = d.ID_sv(0) : upd.Hoc_ky = 1 : upd.Nam_hoc = "2021-2022" : upd.So_tien_no = 500000 : upd.Ngay_cap_nhat = Date.Today
            Assert.Equal(1, dal.Update_DanhSachNoHocPhiNienChe(upd, d.ID_sv(0), 1, "2021-2022"))
            Dim dt As DataTable = dal.Load_DanhSachNoHocPhiNienChe(d.dsID_lop, 1, "2021-2022")
            Assert.Equal(2, dt.Rows.Count)
            ' Only the first student's amount changed. The second keeps 2000000, which is not
            ' checked here.
            Assert.Equal(500000, CInt(dt.Select("ID_sv = " & d.ID_sv(0))(0)("So_tien_no")))
            ' Term 2 of the same year has no rows, in the list and in the check below.
            Assert.Equal(0, dal.Load_DanhSachNoHocPhiNienChe(d.dsID_lop, 2, "2021-2022").Rows.Count)
            Assert.False(dal.CheckExist_DanhSachNoHocPhiNienChe(d.ID_sv(0), 2, "2021-2022"))
            For i As Integer = 0 To 1
                ' Each delete removes one row, so term 1 ends empty.
                Assert.Equal(1, dal.Delete_DanhSachNoHocPhiNienChe(d.ID_sv(i), 1, "2021-2022"))
            Next
            Assert.Equal(0, dal.Load_DanhSachNoHocPhiNienChe(d.dsID_lop, 1, "2021-2022").Rows.Count)
        Finally
            d.Remove()
        End Try
    End Sub
End Class
