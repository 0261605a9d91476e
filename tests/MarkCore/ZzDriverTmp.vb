Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit
Public Class ZzDriverTmp
    <Fact>
    Public Sub Drive()
        Dim data As New MarkCoreData()
        Dim log As New System.Text.StringBuilder
        Try
            DiemHocVuTest.YearRuleSet(data, 82, 25, "Hoc_tiep_TBCHT_nam", "5", "Hoc_tiep_so_hoc_trinh_no", "10", "Thoi_hoc_TBCHT", "3.5")
            DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 8.0, "B", 3)
            DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, 4.5, "D", 1)
            DiemTongHopTest.Grade(data, 2, data.ID_mon, 1, 3.0, "F", 0)
            Dim lop = DiemTongHopTest.ClassOf(data)
            Dim hv As New DiemHocVu(data.ID_he, "test")
            log.AppendLine("QC " & hv.QuyChe.Quy_che & " " & hv.QuyChe.Thoi_hoc_TBCHT & " " & hv.QuyChe.Hoc_tiep_TBCHT_nam)
            Dim dv = hv.XetNgungHocThoiHocNienChe(MarkCoreData.Nam_hoc, lop, "test")
            For Each r As DataRowView In dv
                log.AppendLine(String.Join("|", r.Row.ItemArray))
            Next
            For Each l As DataView In {hv.Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe(MarkCoreData.Nam_hoc, lop), hv.Load_DanhSachSinhVien_HocTiep_NienChe(MarkCoreData.Nam_hoc, lop), hv.Load_DanhSachSinhVien_NgungHoc_NienChe(MarkCoreData.Nam_hoc, lop), hv.Load_DanhSachSinhVien_ThoiHoc_NienChe(MarkCoreData.Nam_hoc, lop)}
                log.AppendLine("list " & l.Count)
                For Each r As DataRowView In l
                    log.AppendLine(String.Join("|", r.Row.ItemArray))
                Next
            Next
            log.AppendLine(MarkCoreData.Value("SELECT COUNT(*) FROM svXetLenLopDanhSach WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")").ToString)
        Catch ex As Exception
            log.AppendLine(ex.ToString)
        Finally
            DiemHocVuTest.Cleanup(data)
        End Try
        System.IO.File.WriteAllText("/tmp/j45_driver.txt", log.ToString())
    End Sub
End Class
