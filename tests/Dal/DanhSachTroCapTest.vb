Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachTroCapTest
    <Fact>
    Public Sub Allowances_AreAddedCheckedChangedCopiedToTheNextTermAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachTroCap_DAL()
        Dim namHoc As String = d.Code
        Try
            For i As Integer = 0 To 1
                Dim obj As New DanhSachTroCap()
                obj.ID_sv = d.ID_sv(i) : obj.Hoc_ky = 1 : obj.Nam_hoc = namHoc : obj.ID_dt_hb = 3
                ' Both students get 140000 at 100 percent under ID_dt_hb 3.
                obj.Sotien_trocap = 140000 : obj.Phantram_trocap = 100
                Assert.False(dal.Check_DanhSachTroCap(obj))
                Assert.Equal(1, dal.Insert_DanhSachTroCap(obj))
                Assert.True(dal.Check_DanhSachTroCap(obj))
            Next
            Dim upd As New DanhSachTroCap()
            ' The row is found by student, term, year and ID_dt_hb 3; the amount drops to 100000
            ' and a note is added.
            upd.ID_sv = d.ID_sv(0) : upd.Hoc_ky = 1 : upd.Nam_hoc = namHoc : upd.ID_dt_hb = 3 : upd.Sotien_trocap = 100000 : upd.Ghi_chu = "Giảm"
            Assert.Equal(1, dal.Update_DanhSachTroCap(upd))
            Assert.Equal(100000.0, CDbl(dal.Load_DanhSachTroCap_List(1, namHoc, d.dsID_lop).Select("ID_sv = " & d.ID_sv(0))(0)("Sotien_trocap")))
            dal.Coppy_DanhSachDoiTuongTroCap(1, namHoc, 2, namHoc)
            Assert.Equal(2, dal.Load_DanhSachTroCap_List(2, namHoc, d.dsID_lop).Rows.Count)
            ' A second copy into term 2 keeps the count at two, so copying is expected not to add
            ' duplicates.
            dal.Coppy_DanhSachDoiTuongTroCap(1, namHoc, 2, namHoc)
            Assert.Equal(2, dal.Load_DanhSachTroCap_List(2, namHoc, d.dsID_lop).Rows.Count)
            ' The delete also takes ID_dt_hb, and removes only the first student's term-1 row.
            Assert.Equal(1, dal.Delete_DanhSachTroCap(d.ID_sv(0), 1, namHoc, 3))
            Assert.Equal(1, dal.Load_DanhSachTroCap_List(1, namHoc, d.dsID_lop).Rows.Count)
        Finally
            ' The cleanup covers both terms and both students, including rows the body already
            ' deleted.
            For k As Integer = 1 To 2
                For i As Integer = 0 To 1
                    dal.Delete_DanhSachTroCap(d.ID_sv(i), k, namHoc, 3)
                Next
            Next
            d.Remove()
        End Try
    End Sub
End Class
