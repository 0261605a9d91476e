Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class BienLaiThuTest
    <Fact>
    Public Sub StudentsCharges_AgainstTheirReceipts_GiveWhatIsStillOwed()
        Dim d As New SvTestData()
        Try
            Dim fee As Integer = d.AddFeeType()
            ' Student 0 is charged 5000000 for term 1 of 2021-2022 under the new fee.
            UDB.Execute("INSERT INTO svDanhSachKhoanThu (ID_sv, Hoc_ky, Nam_hoc, Dot, ID_thu_chi, So_tien) VALUES (" & d.ID_sv(0) & ", 1, '2021-2022', 1, " & fee & ", 5000000)")
            ' An enrolment charge of 500000 for the run's system and major, read back at the end.
            UDB.Execute("INSERT INTO svKhoanThuNhapHoc (ID_he, ID_nganh, Nam_hoc, ID_thu_chi, So_tien) VALUES (" & d.ID_he & ", " & d.ID_nganh & ", '2021-2022', " & fee & ", 500000)")
            d.AddReceipt(0, fee, 3000000, False)
            ' The second receipt is cancelled.
            d.AddReceipt(0, fee, 1000000, True)
            Dim dal As New BienLaiThu_DAL()
            Assert.Equal(CLng(d.ID_sv(0)), dal.getID_sv(d.Code & "0"))
            ' An unknown student code yields 0 rather than an error.
            Assert.Equal(0L, dal.getID_sv(d.Code & "x"))
            Dim nop As DataTable = dal.Load_TongHopKhoanThuNop(d.ID_sv(0))
            ' 5000000 charged less 3000000 paid leaves 2000000; the cancelled receipt of 1000000
            ' does not count.
            Assert.Equal(2000000D, CDec(nop.Rows(0)("So_tien_thieu")))
            Dim no As DataTable = dal.TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(d.dsID_lop, 1, 0, New Date(2000, 1, 1), New Date(2999, 1, 1))
            Assert.Equal(2000000D, CDec(no.Select("ID_sv = " & d.ID_sv(0))(0)("Thieu_thua")))
            Assert.Equal(0D, CDec(no.Select("ID_sv = " & d.ID_sv(1))(0)("Thieu_thua")))
            ' With the flags given as 0 and 1 instead of 1 and 0, student 0 shows no shortfall.
            Dim kinhPhi As DataTable = dal.TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(d.dsID_lop, 0, 1, New Date(2000, 1, 1), New Date(2999, 1, 1))
            Assert.Equal(0D, CDec(kinhPhi.Select("ID_sv = " & d.ID_sv(0))(0)("Thieu_thua")))
            Assert.Equal(500000D, CDec(dal.Load_DanhsachKhoanThuNhapHoc_Nhaphoc(d.ID_he, d.ID_nganh, "2021-2022").Rows(0)("So_tien")))
        Finally
            d.Remove()
        End Try
    End Sub
End Class
