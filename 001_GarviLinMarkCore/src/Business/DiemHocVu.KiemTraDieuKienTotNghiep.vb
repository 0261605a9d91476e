' Partial members of DiemHocVu that decide whether a student may graduate and build the text
' explaining why not, plus small conversion and loading helpers. XetDieuKienTotNghiepRaTruong
' takes one student's summary record and a set of preloaded tables, calls the KiemTra helpers for
' individual conditions, and joins every non-empty reason with "; ", so an empty result means no
' blocking reason was found. The helpers keep no state of their own but set RowFilter on the
' DefaultView of the tables passed in, so each call leaves those views filtered for the last
' student checked and the next call overwrites the filter. Thresholds and switches are read from
' QuyChe, and the unit codes in Don_vi_su_dung and mDon_vi_su_dung change wording and enable extra
' checks. The loader subs append rows from DiemHocVu_DAL to the dsXepLoaiChungChi and dsDiemQuyDoi
' lists.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Imports System.Collections.Generic

Namespace Business
Partial Public Class DiemHocVu
#Region "Khai bao bien"
#End Region

#Region "Helper"
    ''' <summary>
    ''' Returns every reason the student fails to qualify, joined with "; " in a fixed order:
    ''' average grade, credit count, graduation module, owed modules, required modules without a
    ''' grade, certificates, documents, thesis corrections, registration, tuition. An empty string
    ''' means nothing blocks graduation. The DataView filters it sets on the tables passed in stay
    ''' in place after it returns.
    ''' </summary>
    Private Function XetDieuKienTotNghiepRaTruong(ByVal drSV As DataRow, _
                                       ByVal objDiemTHSV As DiemTongHopSinhVien, _
                                       ByVal dtDiemHocPhan As DataTable, _
                                       ByVal dtCTDT As DataTable, _
                                       ByVal dtDanhSachNoChungChi As DataTable, _
                                       ByVal dtDanhSachKyluat As DataTable, _
                                       ByVal dtDanhSachNoSuaChuaLuanVan As DataTable, _
                                       ByVal dvDangKyXetTotNghiep As DataView, _
                                       ByVal dtDanhSachNoGiayTo As DataTable, _
                                       ByVal dtDanhSachNoHocPhi As DataTable, _
                                       ByVal dtDanhSachNoChungChiHetHieuLuc As DataTable) As String
        Dim strLyDo As String = ""
        Dim status As String = ""
        Dim status_hoc_phan_no As String = ""
        Dim Danh_sach_mon_chua_co_diem As String = ""
        Dim strDanhSachNoChungChi As String = ""
        Dim strDanhSachNoSuaChuaLuanVan As String = ""
        'STEP 1: KIỂM TRA CÁC ĐIỀU KIỆN NGOAI TRU
        Dim So_tin_chi_toi_thieu As Double = 0
        Dim strDanhSachNoGiayTo As String = ""
        Dim strDanhSachNoHocPhi As String = ""

        ' The minimum comes from the first program row for the student's ID_dt; with no such row
        ' it stays 0 and the credit check cannot fail. This read must happen before
        ' KiemTraHocPhanChuaTichLuy, which replaces dtCTDT's filter.
        dtCTDT.DefaultView.RowFilter = "ID_dt=" & objDiemTHSV.ID_dt.ToString
        If dtCTDT.DefaultView.Count > 0 Then So_tin_chi_toi_thieu = dtCTDT.DefaultView(0).Item("So_tin_chi")
        ' Exempted credits count toward the minimum: 120 accumulated plus 6 exempted against 130
        ' required gives 126 < 130, so the shortfall message is built, though it quotes only the
        ' 120 accumulated.
        If objDiemTHSV.Tong_so_hoc_trinh_tich_luy + objDiemTHSV.Tong_so_hoc_trinh_mien_hoc < So_tin_chi_toi_thieu Then
            ' Regulations 43 and 81 word the unit as credits (tín chỉ); any other regulation words
            ' it as study units (học trình).
            If QuyChe.Quy_che = Enum_QuyChe.QuyChe_43 Or QuyChe.Quy_che = Enum_QuyChe.QuyChe_81 Then
                status = "Số tín chỉ đã tích lũy là " & objDiemTHSV.Tong_so_hoc_trinh_tich_luy.ToString & " chưa đủ " & So_tin_chi_toi_thieu.ToString & " tín chỉ theo quy định"
            Else
                status = "Số học trình đã tích lũy là " & objDiemTHSV.Tong_so_hoc_trinh_tich_luy.ToString & " chưa đủ " & So_tin_chi_toi_thieu.ToString & " học trình theo quy định"
            End If
        End If
        ' Three branches pick the average to compare: regulations 43/81 with flag 0 compare
        ' TBCHT_Tot_nghiep and skip the check when the threshold is 0 or less; any regulation with
        ' flag 1 compares TBCHT_Tot_nghiep10; other regulations with flag 0 compare
        ' TBCHT_Tot_nghiep with no threshold guard. The average message is set first, so it leads
        ' the result.
        If (QuyChe.Quy_che = Enum_QuyChe.QuyChe_43 Or QuyChe.Quy_che = Enum_QuyChe.QuyChe_81) And QuyChe.Xep_loai_tot_nghiep_theo_thang_diem = 0 Then
            If objDiemTHSV.TBCHT_Tot_nghiep < QuyChe.TBCHT_xet_tot_nghiep And QuyChe.TBCHT_xet_tot_nghiep > 0 Then
                strLyDo = "Điểm TBC tốt nghiệp: " + objDiemTHSV.TBCHT_Tot_nghiep.ToString + " không đạt theo quy định là: " + QuyChe.TBCHT_xet_tot_nghiep.ToString
            End If
        ElseIf objDiemTHSV.TBCHT_Tot_nghiep10 < QuyChe.TBCHT_xet_tot_nghiep And QuyChe.Xep_loai_tot_nghiep_theo_thang_diem = 1 Then
            strLyDo = "Điểm TBC tốt nghiệp: " + objDiemTHSV.TBCHT_Tot_nghiep10.ToString + " không đạt theo quy định là: " + QuyChe.TBCHT_xet_tot_nghiep.ToString
        ElseIf objDiemTHSV.TBCHT_Tot_nghiep < QuyChe.TBCHT_xet_tot_nghiep And QuyChe.Xep_loai_tot_nghiep_theo_thang_diem = 0 Then
            strLyDo = "Điểm TBC tốt nghiệp: " + objDiemTHSV.TBCHT_Tot_nghiep.ToString + " không đạt theo quy định là: " + QuyChe.TBCHT_xet_tot_nghiep.ToString
        End If
        ' Checked only when the summary marks the graduation module as applicable to this student.
        If objDiemTHSV.Xet_hoc_phan_tot_nghiep = True And objDiemTHSV.Dat_hoc_phan_tot_nghiep = False Then
            status_hoc_phan_no = "Chưa đạt học phần tốt nghiệp hoặc khóa luận"
        End If
        ' Danh_sach_hoc_phan_no is already computed in the summary record; here it is only
        ' prefixed with "Nợ học phần: ".
        Danh_sach_mon_chua_co_diem = objDiemTHSV.Danh_sach_hoc_phan_no
        ' Holds the list of required modules with no grade row (and, for one unit code, short
        ' elective groups), not tuition; tuition is checked separately near the end.
        strDanhSachNoHocPhi = KiemTraHocPhanChuaTichLuy(objDiemTHSV.ID_sv, objDiemTHSV.ID_dt, dtDiemHocPhan, dtCTDT)
        ' Certificate and document checks run only when the regulation switches them on; otherwise
        ' their tables are not touched.
        If QuyChe.Xet_no_chung_chi = 1 Then
            strDanhSachNoChungChi = KiemTraNoChungChi(objDiemTHSV.ID_sv, objDiemTHSV.ID_dt, dtDanhSachNoChungChi, dtDanhSachNoChungChiHetHieuLuc)
        End If
        If QuyChe.Xet_no_giay_to = 1 Then
            strDanhSachNoGiayTo = KiemTraNoGiayTo(objDiemTHSV.ID_sv, dtDanhSachNoGiayTo)
        End If
        ' Each block below appends its reason after a "; " separator, or starts the string if it
        ' is still empty; the order of these blocks fixes the order of reasons in the output.
        If status <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; " + status
            Else
                strLyDo = status
            End If
        End If
        If status_hoc_phan_no <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; " + status_hoc_phan_no
            Else
                strLyDo = status_hoc_phan_no
            End If
        End If
        If Danh_sach_mon_chua_co_diem <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; Nợ học phần: " + Danh_sach_mon_chua_co_diem
            Else
                strLyDo = "Nợ học phần: " + Danh_sach_mon_chua_co_diem
            End If
        End If
        If strDanhSachNoHocPhi <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; " + strDanhSachNoHocPhi
            Else
                strLyDo = strDanhSachNoHocPhi
            End If
        End If
        If strDanhSachNoChungChi <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; " + strDanhSachNoChungChi
            Else
                strLyDo = strDanhSachNoChungChi
            End If
        End If
        If strDanhSachNoGiayTo <> "" Then
            If strLyDo <> "" Then
                strLyDo += "; " + strDanhSachNoGiayTo
            Else
                strLyDo = strDanhSachNoGiayTo
            End If
        End If
        ' The thesis-correction check applies only for this unit code together with mID_he 31; in
        ' every other case dtDanhSachNoSuaChuaLuanVan is not read.
        If Don_vi_su_dung = "DHDAINAM" And mID_he = 31 Then
            strDanhSachNoSuaChuaLuanVan = KiemTraNoSuaChuaLuanVan(objDiemTHSV.ID_sv, dtDanhSachNoSuaChuaLuanVan)
            If strDanhSachNoSuaChuaLuanVan <> "" Then
                If strLyDo <> "" Then
                    strLyDo += "; " + strDanhSachNoSuaChuaLuanVan
                Else
                    strLyDo = strDanhSachNoSuaChuaLuanVan
                End If
            End If
        End If
        ' Passing Nothing skips the registration check; a view with no row for the student adds
        ' the reason. The caller's view keeps this student filter afterward.
        If dvDangKyXetTotNghiep IsNot Nothing Then
            dvDangKyXetTotNghiep.RowFilter = "ID_sv=" & objDiemTHSV.ID_sv.ToString
            If dvDangKyXetTotNghiep.Count = 0 Then
                If strLyDo <> "" Then
                    strLyDo += "; Sinh viên chưa đăng ký xét tốt nghiệp"
                Else
                    strLyDo = "Sinh viên chưa đăng ký xét tốt nghiệp"
                End If
            End If
        End If
        ' Only rows with a positive Thieu_thua count, and only the first such row's amount is
        ' reported even if the student has several.
        If dtDanhSachNoHocPhi IsNot Nothing Then
            dtDanhSachNoHocPhi.DefaultView.RowFilter = "Thieu_thua>0 AND ID_sv=" & objDiemTHSV.ID_sv.ToString
            If dtDanhSachNoHocPhi.DefaultView.Count > 0 Then
                If strLyDo <> "" Then
                    strLyDo += "; Sinh viên nợ học phí với số tiền: " + dtDanhSachNoHocPhi.DefaultView(0).Item("Thieu_thua").ToString
                Else
                    strLyDo = "Sinh viên nợ học phí với số tiền: " + dtDanhSachNoHocPhi.DefaultView(0).Item("Thieu_thua").ToString
                End If
            End If
        End If
        Return strLyDo
    End Function
    ''' <summary>
    ''' Lists the certificate types owed for the student within the program, then adds at most one
    ''' expired certificate, from the first row for the student in the expired table regardless of
    ''' program. Rows A and B plus an expired C give "Nợ chứng chỉ: A; B; chứng chỉ: C đã hết hạn
    ''' đến ngày ...". The expired table may be Nothing or empty; the first table is used directly.
    ''' </summary>
    Private Function KiemTraNoChungChi(ByVal ID_sv As Integer, ByVal ID_dt As Integer, _
                                     ByVal dtDanhSachNoChungChi As DataTable, ByVal dtDanhSachNoChungChiHetHieuLuc As DataTable) As String
        Dim result As String = ""
        dtDanhSachNoChungChi.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND ID_dt=" & ID_dt.ToString
        For i As Integer = 0 To dtDanhSachNoChungChi.DefaultView.Count - 1
            If result.Trim = "" Then
                result = "Nợ chứng chỉ: " & dtDanhSachNoChungChi.DefaultView(i).Item("Loai_chung_chi").ToString
            Else
                result += "; " & dtDanhSachNoChungChi.DefaultView(i).Item("Loai_chung_chi").ToString
            End If
        Next
        If dtDanhSachNoChungChiHetHieuLuc IsNot Nothing AndAlso dtDanhSachNoChungChiHetHieuLuc.Rows.Count > 0 Then
            dtDanhSachNoChungChiHetHieuLuc.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString
            If dtDanhSachNoChungChiHetHieuLuc.DefaultView.Count > 0 Then
                If result.Trim = "" Then
                    result = "Nợ chứng chỉ: " & dtDanhSachNoChungChiHetHieuLuc.DefaultView(0).Item("Loai_chung_chi").ToString & " đã hết hạn đến ngày " & dtDanhSachNoChungChiHetHieuLuc.DefaultView(0).Item("Den_ngay").ToString
                Else
                    result += "; chứng chỉ: " & dtDanhSachNoChungChiHetHieuLuc.DefaultView(0).Item("Loai_chung_chi").ToString & " đã hết hạn đến ngày " & dtDanhSachNoChungChiHetHieuLuc.DefaultView(0).Item("Den_ngay").ToString
                End If
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' Any row for the student in the correction table yields one fixed message; the row contents
    ''' are not inspected.
    ''' </summary>
    Private Function KiemTraNoSuaChuaLuanVan(ByVal ID_sv As Integer, _
                                     ByVal dtDanhSachNoSuaChuaLuanVan As DataTable) As String
        Dim result As String = ""
        dtDanhSachNoSuaChuaLuanVan.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString
        If dtDanhSachNoSuaChuaLuanVan.DefaultView.Count > 0 Then
            result = "Chưa có biên bản hoàn thành sau sửa chữa luận văn"
        End If
        Return result
    End Function
    ''' <summary>
    ''' Lists every Ten_giay_to in the student's rows after a single "Nợ giấy tờ: " prefix, e.g. "Nợ
    ''' giấy tờ: X; Y"; no rows gives an empty string.
    ''' </summary>
    Private Function KiemTraNoGiayTo(ByVal ID_sv As Integer, ByVal dtDanhSachNoGiayTo As DataTable) As String
        Dim result As String = ""
        dtDanhSachNoGiayTo.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString
        For i As Integer = 0 To dtDanhSachNoGiayTo.DefaultView.Count - 1
            If result.Trim = "" Then
                result = "Nợ giấy tờ: " & dtDanhSachNoGiayTo.DefaultView(i).Item("Ten_giay_to").ToString
            Else
                result += "; " & dtDanhSachNoGiayTo.DefaultView(i).Item("Ten_giay_to").ToString
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Same positive-Thieu_thua filter as the tuition step of XetDieuKienTotNghiepRaTruong but with
    ''' its own prefix; reports only the first matching row's amount.
    ''' </summary>
    Private Function KiemTraNoHocPhi(ByVal ID_sv As Integer, ByVal dtDanhSachNoHocPhi As DataTable) As String
        Dim result As String = ""
        dtDanhSachNoHocPhi.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND Thieu_thua>0"
        If dtDanhSachNoHocPhi.DefaultView.Count > 0 Then
            result = "Nợ học phí số tiền: " + dtDanhSachNoHocPhi.DefaultView(0).Item("Thieu_thua").ToString
        End If
        Return result
    End Function
    ''' <summary>
    ''' Rows whose Ly_do is an empty string are excluded; the first remaining row's reason is
    ''' returned.
    ''' </summary>
    Private Function KiemTraNoKhac(ByVal ID_sv As Integer, ByVal dtDanhSachNoKhac As DataTable) As String
        Dim result As String = ""
        dtDanhSachNoKhac.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND Ly_do<>''"
        If dtDanhSachNoKhac.DefaultView.Count > 0 Then
            result = "Nợ khác với lý do: " + dtDanhSachNoKhac.DefaultView(0).Item("Ly_do").ToString
        End If
        Return result
    End Function
    ''' <summary>
    ''' Treats every row for the student in each view as a failed module, so the views passed in
    ''' must already be limited to failing results. Theory failures come first: theory rows A, B and
    ''' practical row C give "Chưa đạt điểm thi lý thuyết môn: A; B; Chưa đạt điểm thi thực hành
    ''' môn: C".
    ''' </summary>
    Private Function KiemTraHocPhanDiemLythuyetVaThuchanhChuaDat(ByVal ID_sv As Integer, ByVal dvDiemHocPhanLT As DataView, ByVal dvDiemHocPhanTH As DataView) As String
        Dim result As String = ""
        Dim result_th As String = ""
        dvDiemHocPhanLT.RowFilter = "ID_sv=" & ID_sv.ToString
        dvDiemHocPhanTH.RowFilter = "ID_sv=" & ID_sv.ToString
        For i As Integer = 0 To dvDiemHocPhanLT.Count - 1
            If result.Trim = "" Then
                result = "Chưa đạt điểm thi lý thuyết môn: " & dvDiemHocPhanLT(i).Item("Ten_mon").ToString
            Else
                result += "; " & dvDiemHocPhanLT(i).Item("Ten_mon").ToString
            End If
        Next
        For i As Integer = 0 To dvDiemHocPhanTH.Count - 1
            If result_th.Trim = "" Then
                result_th = "Chưa đạt điểm thi thực hành môn: " & dvDiemHocPhanTH(i).Item("Ten_mon").ToString
            Else
                result_th += "; " & dvDiemHocPhanTH(i).Item("Ten_mon").ToString
            End If
        Next
        If result <> "" And result_th <> "" Then
            Return result & "; " & result_th
        ElseIf result <> "" Then
            Return result
        ElseIf result_th <> "" Then
            Return result_th
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Single-view form of the theory/practical check, but the prefix is repeated before every
    ''' module: rows A and B give "Chưa đạt điểm thi môn: A; Chưa đạt điểm thi môn: B". The view
    ''' keeps the student filter afterward.
    ''' </summary>
    Private Function KiemTraHocPhanDiemDiemThiChuaDat(ByVal ID_sv As Integer, ByVal dvDiemHocPhan As DataView) As String
        Dim result As String = ""
        dvDiemHocPhan.RowFilter = "ID_sv=" & ID_sv.ToString
        For i As Integer = 0 To dvDiemHocPhan.Count - 1
            If result.Trim = "" Then
                result = "Chưa đạt điểm thi môn: " & dvDiemHocPhan(i).Item("Ten_mon").ToString
            Else
                result += "; Chưa đạt điểm thi môn: " & dvDiemHocPhan(i).Item("Ten_mon").ToString
            End If
        Next
        If result <> "" Then
            Return result
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Reports required modules that have no grade row at all; a row counts even if its score is
    ''' failing, because step 1 only checks that one exists.
    ''' </summary>
    Private Function KiemTraHocPhanChuaTichLuy(ByVal ID_sv As Integer, ByVal ID_dt As Integer, _
                                               ByVal dtDiemHocPhan As DataTable, ByVal dtCTDT As DataTable) As String
        Dim result As String = ""
        Dim dtNhomTuChon As DataTable
        'STEP 1: KIỂM TRA NHỮNG HỌC PHẦN BẮT BUỘC TO KHỐI VÀ CÓ ĐỦ LUÔN
        dtCTDT.DefaultView.RowFilter = "Tu_chon=0 AND Khong_tinh_TBCHT=0 AND ID_dt=" & ID_dt.ToString
        For i As Integer = 0 To dtCTDT.DefaultView.Count - 1
            ' One filter per program module, so the work grows with program size, and the last
            ' filter set remains on dtDiemHocPhan's default view.
            dtDiemHocPhan.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND ID_dt=" & ID_dt.ToString & " AND ID_mon=" & dtCTDT.DefaultView(i).Item("ID_mon").ToString
            If dtDiemHocPhan.DefaultView.Count = 0 Then
                ' These three unit codes show module names; every other unit shows the Ky_hieu
                ' code.
                If mDon_vi_su_dung = "CDKTCNVNHQ" Or mDon_vi_su_dung = "HVYDHCTVN" Or mDon_vi_su_dung = "CDYTHT" Then
                    If result.Trim = "" Then
                        result = "Chưa có điểm học phần bắt buộc: " & dtCTDT.DefaultView(i).Item("Ten_mon").ToString
                    Else
                        result += "; " & dtCTDT.DefaultView(i).Item("Ten_mon").ToString
                    End If
                Else
                    If result.Trim = "" Then
                        result = "Chưa có điểm học phần bắt buộc: " & dtCTDT.DefaultView(i).Item("Ky_hieu").ToString
                    Else
                        result += "; " & dtCTDT.DefaultView(i).Item("Ky_hieu").ToString
                    End If
                End If
            End If
        Next
        ' Elective groups are checked only for this unit code.
        If mDon_vi_su_dung = "DHLDXH" Then
            dtCTDT.DefaultView.RowFilter = "Nhom_tu_chon>0 AND ID_dt=" & ID_dt.ToString
            ' Distinct (group, required count) pairs; if one group's rows disagree on
            ' So_mon_tu_chon, that group appears once per distinct count and is checked against
            ' each.
            dtNhomTuChon = dtCTDT.DefaultView.ToTable(True, "Nhom_tu_chon", "So_mon_tu_chon")
            For i As Integer = 0 To dtNhomTuChon.Rows.Count - 1
                ' Counts the student's modules in the group with TBCHP at or above
                ' QC.Diem_hoc_phan_dat; dtDiemHocPhan must carry Nhom_tu_chon and TBCHP columns
                ' for this filter to evaluate.
                dtDiemHocPhan.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND ID_dt=" & ID_dt.ToString & " AND Nhom_tu_chon=" & dtNhomTuChon.Rows(i).Item("Nhom_tu_chon").ToString & " AND TBCHP>=" & QC.Diem_hoc_phan_dat.ToString
                ' The required count is compared after string-to-number conversion: group 2
                ' needing 3 with 2 matching rows gives 2 < 3 and adds "Thiếu môn chưa tích lũy đủ
                ' nhóm tự chọn 2".
                If dtDiemHocPhan.DefaultView.Count < dtNhomTuChon.Rows(i).Item("So_mon_tu_chon").ToString Then
                    If result.Trim = "" Then
                        result = "Thiếu môn chưa tích lũy đủ nhóm tự chọn " & dtNhomTuChon.Rows(i).Item("Nhom_tu_chon").ToString
                    Else
                        result += "; Thiếu môn chưa tích lũy đủ nhóm tự chọn " & dtNhomTuChon.Rows(i).Item("Nhom_tu_chon").ToString
                    End If
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Variant for thesis eligibility: graduation, thesis and graduation-condition modules are left
    ''' out, and Ky_thu above 0 limits the check to modules planned for that semester or earlier.
    ''' Credits of each missing module are added to Tong_so_tin_chi_chua_hoc, which is never reset
    ''' here, so the caller should start it at 0.
    ''' </summary>
    Private Function KiemTraHocPhanChuaTichLuyXetLuanVan(ByVal ID_sv As Integer, ByVal ID_dt As Integer, _
                                               ByVal dtDiemHocPhan As DataTable, ByVal dtCTDT As DataTable, ByVal Ky_thu As Integer, ByRef Tong_so_tin_chi_chua_hoc As Integer) As String
        Dim result As String = ""
        ''STEP 1: KIỂM TRA NHỮNG HỌC PHẦN BẮT BUỘC TO KHỐI
        dtCTDT.DefaultView.RowFilter = "Tu_chon=0 AND Khong_tinh_TBCHT=0 AND Mon_tot_nghiep=0 AND Mon_khoa_luan=0 AND Mon_dk_tn=0 AND ID_dt=" & ID_dt.ToString
        ' Ky_thu 0 or below keeps all semesters; Ky_thu 4 appends " AND Ky_thu<=4" to the base
        ' filter.
        If Ky_thu > 0 Then
            dtCTDT.DefaultView.RowFilter = dtCTDT.DefaultView.RowFilter & " AND Ky_thu<=" & Ky_thu.ToString
        End If
        For i As Integer = 0 To dtCTDT.DefaultView.Count - 1
            dtDiemHocPhan.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString & " AND ID_dt=" & ID_dt.ToString & " AND ID_mon=" & dtCTDT.DefaultView(i).Item("ID_mon").ToString
            If dtDiemHocPhan.DefaultView.Count = 0 Then
                ' Unlike KiemTraHocPhanChuaTichLuy, only two unit codes show module names here.
                If mDon_vi_su_dung = "CDKTCNVNHQ" Or mDon_vi_su_dung = "HVYDHCTVN" Then
                    If result.Trim = "" Then
                        result = "Chưa có điểm học phần bắt buộc: " & dtCTDT.DefaultView(i).Item("Ten_mon").ToString
                    Else
                        result += "; " & dtCTDT.DefaultView(i).Item("Ten_mon").ToString
                    End If
                Else
                    If result.Trim = "" Then
                        result = "Chưa có điểm học phần bắt buộc: " & dtCTDT.DefaultView(i).Item("Ky_hieu").ToString
                    Else
                        result += "; " & dtCTDT.DefaultView(i).Item("Ky_hieu").ToString
                    End If
                End If
                ' Missing modules worth 3 and 2 add 5 to the caller's total.
                Tong_so_tin_chi_chua_hoc += dtCTDT.DefaultView(i).Item("So_hoc_trinh").ToString
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns the highest Muc_xu_ly among the student's rows, or 0 when the table is empty or has
    ''' no row for the student; levels below 0 never replace the starting 0. Levels 1, 3, 2 give 3.
    ''' </summary>
    Public Function MucKyLuatCaoNhat(ByVal dtKL As DataTable, ByVal ID_sv As Integer) As Integer
        Dim Muc_xu_ly As Integer = 0
        If dtKL.Rows.Count > 0 Then
            dtKL.DefaultView.RowFilter = "ID_sv=" & ID_sv.ToString
            If dtKL.DefaultView.Count > 0 Then
                For i As Integer = 0 To dtKL.DefaultView.Count - 1
                    ' Muc_xu_ly is compared after conversion from its string form, so the column
                    ' must hold numeric text.
                    If Muc_xu_ly <= dtKL.DefaultView(i).Item("Muc_xu_ly").ToString Then
                        Muc_xu_ly = dtKL.DefaultView(i).Item("Muc_xu_ly")
                    End If
                Next
            End If
        End If
        Return Muc_xu_ly
    End Function
    ''' <summary>
    ''' Adds 1e-7 before rounding so a value on a midpoint rounds up: Math.Round uses
    ''' round-half-to-even, so 2.5 at 0 digits alone gives 2, while 2.5000001 gives 3. Any value
    ''' within 1e-7 below a midpoint also rounds up.
    ''' </summary>
    Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
        Return Math.Round(val + 0.0000001, digits)
    End Function
    ''' <summary>
    ''' Turns an academic-year range and a term into a semester ordinal from the first four
    ''' characters of each year string: if the end's leading number is 2 more than the start's,
    ''' Tong_so_nam is 3, so Hoc_ky 1 gives semester 5 and any other term 6. Either string empty
    ''' returns 0; leading characters that are not a number make CInt throw.
    ''' </summary>
    Private Function ConvertKy_thu(ByVal Nam_hoc_dau As String, ByVal Nam_hoc_cuoi As String, ByVal Hoc_ky As Integer) As Integer
        Dim Tong_so_nam As Integer = 0
        Dim Ky_thu As Integer = 0
        If Nam_hoc_cuoi <> "" And Nam_hoc_dau <> "" Then
            Tong_so_nam = CInt(Microsoft.VisualBasic.Left(Nam_hoc_cuoi, 4)) - CInt(Microsoft.VisualBasic.Left(Nam_hoc_dau, 4)) + 1
            ' Zero years happens only when the end year is one less than the start; it is treated
            ' as the first year, giving semester 1 or 2.
            If Tong_so_nam = 0 Then
                Tong_so_nam = 1
                If Hoc_ky = 1 Then
                    Ky_thu = 1
                Else
                    Ky_thu = 2
                End If
            Else
                ' Any Hoc_ky other than 1 is taken as the even term of the year.
                If Hoc_ky = 1 Then Ky_thu = Tong_so_nam * 2 - 1 Else Ky_thu = Tong_so_nam * 2
            End If
        End If
        Return Ky_thu
    End Function
    ''' <summary>
    ''' Writes each pair as "key=value" followed by CRLF in the dictionary's enumeration order; an
    ''' empty dictionary gives an empty string. A Nothing value makes ToString throw, and the
    ''' Finally block still disposes the enumerator.
    ''' </summary>
    Private Function ConvertDulieu(ByVal data As IDictionary(Of String, String)) As String
        Dim result As String = ""
        Dim iter As IEnumerator(Of KeyValuePair(Of String, String)) = Nothing
        Dim objPair As KeyValuePair(Of String, String)
        Try
            iter = data.GetEnumerator
            Do While iter.MoveNext
                objPair = iter.Current()
                result = result & objPair.Key & "=" & objPair.Value.ToString & vbCrLf
            Loop
        Finally
            If iter IsNot Nothing Then
                iter.Dispose()
            End If
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Appends one XepLoaiChungChi per row to dsXepLoaiChungChi without clearing it, so calling
    ''' twice duplicates entries. Columns ID_xep_hang and Xep_hang fill ID_xep_loai and Xep_loai,
    ''' and only Xep_hang_en is converted with ToString.
    ''' </summary>
    Private Sub Load_XepLoaiChungChi()
        Dim obj As New DiemHocVu_DAL
        Dim dt As DataTable = obj.Load_XepLoaiChungChi
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim xeploai As New XepLoaiChungChi()
            xeploai.ID_xep_loai = dt.Rows(i).Item("ID_xep_hang")
            xeploai.Tu_diem = dt.Rows(i).Item("Tu_diem")
            xeploai.Den_diem = dt.Rows(i).Item("Den_diem")
            xeploai.Xep_loai = dt.Rows(i).Item("Xep_hang")
            xeploai.Xep_loai_en = dt.Rows(i).Item("Xep_hang_en").ToString
            dsXepLoaiChungChi.Add(xeploai)
        Next
    End Sub
    ''' <summary>
    ''' Appends one DiemQuyDoi per row to dsDiemQuyDoi without clearing it, so repeated calls
    ''' duplicate entries; each field is taken from the column of the same name.
    ''' </summary>
    Private Sub Load_DiemQuyDoi()
        Dim obj As New DiemHocVu_DAL
        Dim dt As DataTable = obj.Load_DiemQuyDoi
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim xeploai As New DiemQuyDoi()
            xeploai.ID_xep_loai = dt.Rows(i).Item("ID_xep_loai")
            xeploai.Xep_loai = dt.Rows(i).Item("Xep_loai")
            xeploai.Diem_chu = dt.Rows(i).Item("Diem_chu")
            xeploai.Diem_chu = dt.Rows(i).Item("Diem_chu")
            xeploai.Tu_diem = dt.Rows(i).Item("Tu_diem")
            xeploai.Den_diem = dt.Rows(i).Item("Den_diem")
            xeploai.Tich_luy = dt.Rows(i).Item("Tich_luy")
            xeploai.Diem_so = dt.Rows(i).Item("Diem_so")
            dsDiemQuyDoi.Add(xeploai)
        Next
    End Sub
#End Region
End Class
End Namespace
