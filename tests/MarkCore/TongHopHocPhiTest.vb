Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>J10: a term's tuition against payments, refunds, exemption and earlier terms' debt, with a student who left.</summary>
Public Class TongHopHocPhiTest
    <Fact>
    Public Sub TongHop_No_HocPhi_KinhPhiDT_TrongKy_AddsEarlierDebt_AndFlagsTheStudentWhoLeft()
        Dim data As New MarkCoreData()
        Dim sv As String = String.Join(",", data.ID_sv)
        ' Declared outside Try so Finally can read them; if setup fails early they stay 0.
        Dim hp, nhom, qd As Integer
        Try
            ' Hoc_phi 1 marks this fee type as tuition.
            hp = MarkCoreData.NewId("INSERT INTO svLoaiThuChi (Ma_thu_chi, Ten_thu_chi, Hoc_phi) VALUES ('" & data.Code & "', 'Học phí', 1)")
            nhom = MarkCoreData.NewId("INSERT INTO svDoiTuongHocPhi (Doi_tuong_hoc_phi, Phan_tram_mien_giam) VALUES ('Giảm 50%', 50)")
            Dim y As String = "'" & MarkCoreData.Nam_hoc & "'"
            ' Student 0 owes 1,000,000 in term 2 and 200,000 from term 1. Student 1 owes 1,000,000
            ' in term 2. Student 2 owes only 300,000 from term 1.
            UDB.Execute("INSERT INTO svDanhSachKhoanThu (ID_sv, Hoc_ky, Nam_hoc, Dot, ID_thu_chi, So_tien) VALUES (" &
                        data.ID_sv(0) & ", 2, " & y & ", 1, " & hp & ", 1000000), (" & data.ID_sv(0) & ", 1, " & y & ", 1, " & hp & ", 200000), (" &
                        data.ID_sv(1) & ", 2, " & y & ", 1, " & hp & ", 1000000), (" & data.ID_sv(2) & ", 1, " & y & ", 1, " & hp & ", 300000)")
            ' Puts student 1 in the 50% group for term 2, which exempts 500,000 of the 1,000,000.
            UDB.Execute("INSERT INTO svDanhSachDoiTuongHocPhi (ID_sv, Hoc_ky, Nam_hoc, ID_doi_tuong_hoc_phi) VALUES (" & data.ID_sv(1) & ", 2, " & y & ", " & nhom & ")")
            ' Paid 600,000 and was refunded 100,000; the other paid the 500,000 left after the exemption.
            For Each r As String() In {New String() {data.ID_sv(0), "1", "600000"}, New String() {data.ID_sv(0), "0", "100000"}, New String() {data.ID_sv(1), "1", "500000"}}
                ' All receipts share one date, inside the first window and before the start of the
                ' second.
                Dim bl As Integer = MarkCoreData.NewId("INSERT INTO svBienLaiThu (ID_sv, Ngay_thu, Hoc_ky, Nam_hoc, Dot, Thu_chi) VALUES (" & r(0) & ", '2027-02-10', 2, " & y & ", 1, " & r(1) & ")")
                UDB.Execute("INSERT INTO svBienLaiThuChiTiet (ID_bien_lai, ID_thu_chi, So_tien) VALUES (" & bl & ", " & hp & ", " & r(2) & ")")
            Next
            ' The third student left the class owing his first term.
            qd = MarkCoreData.NewId("INSERT INTO svQuyetDinhThoiHoc (Hoc_ky, Nam_hoc, So_qd) VALUES (2, " & y & ", '" & data.Code & "')")
            ' Records the leave decision for student 2; the class list row is then removed, yet
            ' the report must still return the student.
            UDB.Execute("INSERT INTO svQuyetDinhThoiHocChiTiet (ID_qd, ID_sv, ID_lop_cu, Thoi_hoc_ngung_hoc) VALUES (" & qd & ", " & data.ID_sv(2) & ", " & data.ID_lop & ", 1)")
            UDB.Execute("DELETE FROM svDanhSach WHERE ID_sv = " & data.ID_sv(2))

            ' Term 2 of the year for this class, counting receipts within the two dates given.
            Dim dt As DataTable = New TongHopHocPhi_BLL().TongHop_No_HocPhi_KinhPhiDT_TrongKy(data.ID_he, data.ID_lop.ToString(), 2, MarkCoreData.Nam_hoc, 0, 1, 0, #1/1/2027#, #6/30/2027#)
            Assert.Equal(3, dt.Rows.Count)
            ' The returned view is not left filtered to the last student looked up.
            Assert.Equal(3, dt.DefaultView.Count)
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            ' Student 0 owes 1,000,000 − 600,000 + 100,000 = 500,000 for the term. Adding the
            ' 200,000 from term 1 gives 700,000.
            Assert.Equal(500000.0, CDbl(dt.DefaultView(0)("Thieu_thua")))
            Assert.Equal(700000.0, CDbl(dt.DefaultView(0)("Thieu_thua_cuoi_cung")))
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(1)
            ' Student 1 gets 50% of 1,000,000 = 500,000 exempt, pays the other 500,000, and ends
            ' at 0.
            Assert.Equal(500000.0, CDbl(dt.DefaultView(0)("So_tien_mien_giam")))
            Assert.Equal(0.0, CDbl(dt.DefaultView(0)("Thieu_thua_cuoi_cung")))
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(2)
            ' Student 2 has no term-2 charge, so only the earlier 300,000 remains, and the leave
            ' flag comes back as text "1".
            Assert.Equal(300000.0, CDbl(dt.DefaultView(0)("Thieu_thua_cuoi_cung")))
            Assert.Equal("1", dt.DefaultView(0)("Thoi_hoc"))
            ' The whole-course debt as the graduation review asks for it, its dates sent as text.
            Dim toanKhoa As DataTable = New DiemTongHop().TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(data.ID_lop.ToString())
            ' The whole-course total for student 0 matches: 200,000 + 500,000.
            Assert.Equal(700000.0, CDbl(toanKhoa.Select("ID_sv = " & data.ID_sv(0))(0)("Thieu_thua")))
            ' Receipts dated outside the dates do not count.
            dt = New TongHopHocPhi_BLL().TongHop_No_HocPhi_KinhPhiDT_TrongKy(data.ID_he, data.ID_lop.ToString(), 2, MarkCoreData.Nam_hoc, 0, 1, 0, #3/1/2027#, #6/30/2027#)
            dt.DefaultView.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal(1000000.0, CDbl(dt.DefaultView(0)("Thieu_thua")))
        Finally
            ' Receipt lines are joined to their receipts, so they must go first; each delete
            ' follows the same child-before-parent order.
            UDB.Execute("DELETE c FROM svBienLaiThuChiTiet c JOIN svBienLaiThu t ON t.ID_bien_lai = c.ID_bien_lai WHERE t.ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svBienLaiThu WHERE ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svDanhSachKhoanThu WHERE ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svDanhSachDoiTuongHocPhi WHERE ID_sv IN (" & sv & ")")
            UDB.Execute("DELETE FROM svQuyetDinhThoiHocChiTiet WHERE ID_qd = " & qd)
            UDB.Execute("DELETE FROM svQuyetDinhThoiHoc WHERE ID_qd = " & qd)
            UDB.Execute("DELETE FROM svDoiTuongHocPhi WHERE ID_doi_tuong_hoc_phi = " & nhom)
            UDB.Execute("DELETE FROM svLoaiThuChi WHERE ID_thu_chi = " & hp)
            data.Remove()
        End Try
    End Sub
End Class
