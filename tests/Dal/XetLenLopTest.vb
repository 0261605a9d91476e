Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class XetLenLopTest
    <Fact>
    Public Sub PromotionSummary_CountsEachClassesStudentsWithdrawalsAndMoves()
        Dim d As New SvTestData()
        Dim decisions As New DanhSachXetLenLop_DAL()
        Dim qd As New DanhSachXetLenLop()
        Try
            qd.Hoc_ky = 2 : qd.Nam_hoc = "2021-2022" : qd.So_qd = d.Code : qd.Ngay_qd = New Date(2022, 6, 1) : qd.Loai_qd = 1
            ' Insert returns the decision ID. It is kept on qd for the detail rows and for
            ' cleanup.
            qd.ID_qd = decisions.Insert_QuyetDinhThoiHoc(qd)
            qd.ID_sv = d.ID_sv(0) : qd.ID_lop_cu = d.ID_lop(0)
            ' Student 0 leaves class 0 under this decision.
            decisions.Insert_QuyetDinhThoiHocChiTiet(qd, True, False, False)
            ' Student 1 moves from class 1 to class 0 under the same decision.
            qd.ID_sv = d.ID_sv(1) : qd.ID_lop_cu = d.ID_lop(1) : qd.ID_lop_moi = d.ID_lop(0)
            decisions.Insert_QuyetDinhChuyenLopChiTiet(qd)
            Dim dt As DataTable = New XetLenLop_DAL().XetLenLopTongHop("2021-2022", d.dsID_lop)
            Assert.Equal(2, dt.Rows.Count)
            Dim lop0 As DataRow = dt.Select("ID_lop = " & d.ID_lop(0))(0), lop1 As DataRow = dt.Select("ID_lop = " & d.ID_lop(1))(0)
            ' Class 0 counts one student, one withdrawal and one arrival. Class 1 counts one
            ' departure.
            Assert.Equal(1L, CLng(lop0("So_sv")))
            Assert.Equal(1L, CLng(lop0("So_thoi_hoc")))
            Assert.Equal(1L, CLng(lop0("So_chuyen_den")))
            Assert.Equal(1L, CLng(lop1("So_chuyen_di")))
            ' A different year shows no withdrawal for class 0, so the summary is filtered by
            ' year.
            Assert.Equal(0L, CLng(New XetLenLop_DAL().XetLenLopTongHop("2020-2021", d.dsID_lop).Select("ID_lop = " & d.ID_lop(0))(0)("So_thoi_hoc")))
        Finally
            ' The decision is deleted only if its insert returned an ID above 0.
            If qd.ID_qd > 0 Then decisions.Delete_QuyetDinhThoiHoc(qd.ID_qd)
            d.Remove()
        End Try
    End Sub
End Class
