Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachHuongTroCapNoiTruTest
    <Fact>
    Public Sub BoardingAllowances_AreAddedCheckedChangedCopiedAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachHuongTroCapNoiTru_DAL()
        ' d.Code is used as the year string, so these rows belong only to this run.
        Dim namHoc As String = d.Code
        Try
            For i As Integer = 0 To 1
                Dim obj As New DanhSachHuongTroCapNoiTru()
                obj.ID_sv = d.ID_sv(i) : obj.Hoc_ky = 1 : obj.Nam_hoc = namHoc : obj.ID_doi_tuong_tro_cap = 1
                ' The term total is the monthly rate times the months: 1490000 × 5 = 7450000.
                obj.Muc_huong_tro_cap_thang = 1490000 : obj.Tong_so_thang_huong = 5 : obj.Tong_tien_huong_trong_ky = 7450000
                ' The check is false before the insert and true after it, for the same object.
                Assert.False(dal.Check_DanhSachHuongTroCapNoiTru(obj))
                Assert.Equal(1, dal.Insert_DanhSachHuongTroCapNoiTru(obj))
                Assert.True(dal.Check_DanhSachHuongTroCapNoiTru(obj))
            Next
            ' The insert does not return the row ID, so ID_huong_tro_cap is read back from the
            ' list by student.
            Dim row As DataRow = dal.Load_DanhSachHuongTroCapNoiTru_List(1, namHoc, d.dsID_lop).Select("ID_sv = " & d.ID_sv(0))(0)
            Dim upd As New DanhSachHuongTroCapNoiTru()
            upd.ID_huong_tro_cap = CInt(row("ID_huong_tro_cap")) : upd.ID_sv = d.ID_sv(0) : upd.Hoc_ky = 1 : upd.Nam_hoc = namHoc
            ' The update sets the month count from 5 to 4 and adds a travel allowance; only the
            ' month count is checked below.
            upd.Tong_so_thang_huong = 4 : upd.Ho_tro_tien_di_lai = 300000
            Assert.Equal(1, dal.Update_DanhSachHuongTroCapNoiTru(upd))
            Assert.Equal(4, CInt(dal.Load_DanhSachHuongTroCapNoiTru_List(1, namHoc, d.dsID_lop).Select("ID_sv = " & d.ID_sv(0))(0)("Tong_so_thang_huong")))
            dal.Coppy_DanhSachHuongTroCapNoiTru(1, namHoc, 2, namHoc)
            ' Copying term 1 into term 2 a second time still leaves two term-2 rows, so the
            ' repeated copy is expected not to duplicate them.
            dal.Coppy_DanhSachHuongTroCapNoiTru(1, namHoc, 2, namHoc)
            Assert.Equal(2, dal.Load_DanhSachHuongTroCapNoiTru_List(2, namHoc, d.dsID_lop).Rows.Count)
            ' Only the first student's term-1 row goes, leaving one row in term 1.
            Assert.Equal(1, dal.Delete_DanhSachHuongTroCapNoiTru(d.ID_sv(0), 1, namHoc))
            Assert.Equal(1, dal.Load_DanhSachHuongTroCapNoiTru_List(1, namHoc, d.dsID_lop).Rows.Count)
        Finally
            ' The cleanup tries both terms for both students, including rows the body already
            ' removed, before the shared test data is dropped.
            For k As Integer = 1 To 2
                For i As Integer = 0 To 1
                    dal.Delete_DanhSachHuongTroCapNoiTru(d.ID_sv(i), k, namHoc)
                Next
            Next
            d.Remove()
        End Try
    End Sub
End Class
