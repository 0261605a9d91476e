' Decides a student's results from grade data. XetCapChungChi turns certificate course rows into
' credit-weighted averages on two scales, collects failure reasons and picks a certificate
' classification. DuDieuKienDoAnKhoaLuan and DuDieuKienThiTotNghiep test summary figures against
' configured thresholds for thesis and graduation-exam eligibility. DemSoLanCanhBao counts
' academic warnings and their consecutive runs, and the three XepHangTotNghiep functions map a
' 4-point average onto graduation rank bands. Results come back either as String-to-String
' dictionaries, with numeric values converted on Add, or as rank objects from dsXepHangTotNghiep;
' shared class state read here includes dsXepLoaiChungChi, dsXepHangTotNghiep, QC and the
' institution code Don_vi_su_dung, which switches several rules.
Imports GarviLin.MarkCore.Data
Imports GarviLin.MarkCore.Entity
Imports GarviLin.CalcEngine

Namespace Business
    Partial Public Class DiemHocVu

        ''' <summary>
        ''' Works out one student's certificate result from rows carrying TBCHP, Diem_so,
        ''' Ghi_chu_hp, So_hoc_trinh, Tu_chon and Ten_mon. Rows marked "M" are exempt: they are
        ''' counted, but kept out of averages and debts. Tung_hoc_phan turns on per-course failure
        ''' checks and Tinh_TBC_cac_mon the average check. Xet_thanng_diem10 picks TBCHP or Diem_so
        ''' (whose mean is reported as TBCHT4) as the score that is judged.
        ''' </summary>
        Private Function XetCapChungChi(ByVal dvDiemHPChungChi As DataView, _
                                        ByVal Tung_hoc_phan As Boolean, _
                                        ByVal Tinh_TBC_cac_mon As Boolean, _
                                        ByVal Diem_TBC_dat As Double, _
                                        ByVal Diem_HP_dat As Double, _
                                        ByVal Xet_thanng_diem10 As Boolean, _
                                        ByVal Tong_so_tin_chi_xet As Integer) As IDictionary(Of String, String)
            ' Tong_cong_tich_luy / Tong_so_tin_chi give the TBCHP mean and Tong_cong_tich_luy_TBC
            ' / Tong_cong_tich_luy_TBC4 the Diem_so mean. Both denominators grow at the same
            ' places, so they are always equal. Tong_so_tin_chi_tich_luy counts only credits of
            ' passed courses.
            Dim TBCHP, Tong_cong_tich_luy, Tong_cong_tich_luy_TBC, Tong_cong_tich_luy_TBC4, Tong_so_tin_chi, Tong_so_tin_chi_tich_luy, Diem_so, So_tin_chi, DiemTBHK, XL As Double
            Dim ID_xep_loai, dem_chung_chi As Integer
            Dim Ly_do, Ghi_chu, Noi_dung_hoc_phan, Xep_hang As String
            Dim Tu_chon As Boolean = False
            Dim dsXet As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Ly_do = "" : Noi_dung_hoc_phan = ""

            For i As Integer = 0 To dvDiemHPChungChi.Count - 1
                TBCHP = CDbl(dvDiemHPChungChi(i)("TBCHP"))
                Diem_so = CDbl(dvDiemHPChungChi(i)("Diem_so"))
                Ghi_chu = dvDiemHPChungChi(i)("Ghi_chu_hp").ToString
                So_tin_chi = CDbl(dvDiemHPChungChi(i)("So_hoc_trinh"))
                Tu_chon = CBool(dvDiemHPChungChi(i)("Tu_chon"))
                If Ghi_chu = "M" Then
                    dem_chung_chi += 1 'Tu_chon vẫn được xét cấp chứng chỉ
                Else
                    ' For DHLDXH an elective whose TBCHP is 0 stays out of both averages, so an
                    ' elective not taken does not pull them down; the passed-credit test below
                    ' still runs for every non-exempt row.
                    If Don_vi_su_dung = "DHLDXH" Then
                        If (Tu_chon And TBCHP > 0) Or Not Tu_chon Then
                            ' Example: rows of 3 credits at 8.0 and 2 credits at 6.5 sum to 24 +
                            ' 13 = 37 over 5 credits, a mean of 7.4 before rounding; with
                            ' Diem_HP_dat of 5, both add to 5 passed credits.
                            Tong_cong_tich_luy += TBCHP * So_tin_chi
                            Tong_so_tin_chi += So_tin_chi
                            Tong_cong_tich_luy_TBC += Diem_so * So_tin_chi
                            Tong_cong_tich_luy_TBC4 += So_tin_chi
                        End If
                    Else
                        Tong_cong_tich_luy += TBCHP * So_tin_chi
                        Tong_so_tin_chi += So_tin_chi
                        Tong_cong_tich_luy_TBC += Diem_so * So_tin_chi
                        Tong_cong_tich_luy_TBC4 += So_tin_chi
                    End If
                    If TBCHP >= Diem_HP_dat Then Tong_so_tin_chi_tich_luy += So_tin_chi 'Dem tich luy

                End If
                ' Failed courses are listed as "Nợ HP " followed by comma-separated names. The
                ' score tested is TBCHP on the 10-point scale and Diem_so otherwise, and exempt
                ' rows are never listed. For DHLDXH on the 10-point scale, electives are not
                ' listed either.
                If Xet_thanng_diem10 Then
                    If Don_vi_su_dung = "DHLDXH" Then
                        If Tung_hoc_phan And TBCHP < Diem_HP_dat And Ghi_chu <> "M" And Not Tu_chon Then
                            If Ly_do = "" Then Ly_do = "Nợ HP " & dvDiemHPChungChi(i)("Ten_mon").ToString Else Ly_do += "," & dvDiemHPChungChi(i)("Ten_mon").ToString
                        End If
                    Else
                        If Tung_hoc_phan And TBCHP < Diem_HP_dat And Ghi_chu <> "M" Then
                            If Ly_do = "" Then Ly_do = "Nợ HP " & dvDiemHPChungChi(i)("Ten_mon").ToString Else Ly_do += "," & dvDiemHPChungChi(i)("Ten_mon").ToString
                        End If
                    End If
                Else
                    If Tung_hoc_phan And Diem_so < Diem_HP_dat And Ghi_chu <> "M" Then
                        If Ly_do = "" Then Ly_do = "Nợ HP " & dvDiemHPChungChi(i)("Ten_mon").ToString Else Ly_do += "," & dvDiemHPChungChi(i)("Ten_mon").ToString
                    End If
                End If
                ' For DHSPHN2 the summary has one numbered line per row, exempt rows included,
                ' giving name, credits and TBCHP, with lines joined by CRLF and numbers taken from
                ' row position i + 1. Other units get only the names of rows with TBCHP above 0,
                ' joined by "; ".
                If Don_vi_su_dung = "DHSPHN2" Then
                    If Noi_dung_hoc_phan = "" Then
                        Noi_dung_hoc_phan &= "Môn " & (i + 1).ToString & ". " & dvDiemHPChungChi(i)("Ten_mon").ToString & " (" & So_tin_chi.ToString & " tín chỉ)"
                        If Xet_thanng_diem10 Then
                            Noi_dung_hoc_phan &= " : " & TBCHP.ToString & " điểm"
                        Else
                            Noi_dung_hoc_phan &= " : " & TBCHP.ToString & " điểm"
                        End If
                    Else
                        Noi_dung_hoc_phan &= vbCrLf & "Môn " & (i + 1).ToString & ". " & dvDiemHPChungChi(i)("Ten_mon").ToString & " (" & So_tin_chi.ToString & " tín chỉ)"
                        If Xet_thanng_diem10 Then
                            Noi_dung_hoc_phan &= " : " & TBCHP.ToString & " điểm"

                        Else
                            Noi_dung_hoc_phan &= " : " & TBCHP.ToString & " điểm"

                        End If
                    End If
                Else
                    If TBCHP > 0 Then
                        If Noi_dung_hoc_phan = "" Then
                            Noi_dung_hoc_phan &= dvDiemHPChungChi(i)("Ten_mon").ToString

                        Else
                            Noi_dung_hoc_phan &= "; " & dvDiemHPChungChi(i)("Ten_mon").ToString
                        End If
                    End If
                End If


            Next
            ' Zero credits (no rows, or only exempt or skipped rows) leave the average at 0
            ' instead of the NaN that 0 / 0 gives for Double.
            If Tong_so_tin_chi > 0 Then
                DiemTBHK = QC.DiemTBCHT_lam_tron(Tong_cong_tich_luy / Tong_so_tin_chi)
            Else
                DiemTBHK = 0
            End If
            If Tong_cong_tich_luy_TBC4 > 0 Then
                XL = QC.DiemTBCHT_lam_tron(Tong_cong_tich_luy_TBC / Tong_cong_tich_luy_TBC4)
            Else
                XL = 0
            End If
            ' The average check uses the same scale as the classification below, and appends to
            ' any course-debt reasons with "; ".
            If Tinh_TBC_cac_mon Then
                If Xet_thanng_diem10 Then
                    If DiemTBHK < Diem_TBC_dat Then
                        If Ly_do <> "" Then Ly_do &= "; TBC chưa đạt" Else Ly_do = "TBC chưa đạt"
                    End If
                Else
                    If XL < Diem_TBC_dat Then
                        If Ly_do <> "" Then Ly_do &= "; TBC chưa đạt" Else Ly_do = "TBC chưa đạt"
                    End If
                End If
            End If
            ' A positive Tong_so_tin_chi_xet demands at least that many passed credits; a value of
            ' 0 or less turns the check off.
            If Tong_so_tin_chi_xet > 0 Then
                If Tong_so_tin_chi_tich_luy < Tong_so_tin_chi_xet Then
                    If Ly_do = "" Then Ly_do = "Chưa hoàn thành đủ tổng số tín chỉ là " & Tong_so_tin_chi_xet.ToString Else Ly_do &= ", Chưa hoàn thành đủ tổng số tín chỉ là " & Tong_so_tin_chi_xet.ToString
                End If

            End If
            ' When every row is exempt, "M" replaces whatever reasons were gathered, including the
            ' unmet-credit one. An empty view keeps its reasons, such as a 0 average below
            ' Diem_TBC_dat.
            If dem_chung_chi = dvDiemHPChungChi.Count And dvDiemHPChungChi.Count > 0 Then Ly_do = "M" 'Miên tính TBC
            ' An exempt result gets ID 0 and no rank. Any reason forces the classification looked
            ' up for score 0, so only a reason-free student is ranked by the average on the chosen
            ' scale.
            If Ly_do = "M" Then
                ID_xep_loai = 0 : Xep_hang = ""
            ElseIf Ly_do <> "" Then
                ID_xep_loai = dsXepLoaiChungChi.IDXepLoaiChungChi(0) : Xep_hang = dsXepLoaiChungChi.l(0)
            Else
                'Cap chung chi theo thang diem 10, nguoc lai thi dung thang 4 de cap chung chi
                If Xet_thanng_diem10 Then
                    ID_xep_loai = dsXepLoaiChungChi.IDXepLoaiChungChi(DiemTBHK) : Xep_hang = dsXepLoaiChungChi.l(DiemTBHK)
                Else
                    ID_xep_loai = dsXepLoaiChungChi.IDXepLoaiChungChi(XL) : Xep_hang = dsXepLoaiChungChi.l(XL)
                End If
            End If
            ' Doubles and Integers are converted to String on Add. The key Tong_so_tin_chi carries
            ' passed credits, not the credit total of all rows.
            dsXet.Add("Tong_so_tin_chi", Tong_so_tin_chi_tich_luy)
            dsXet.Add("TBCHT", DiemTBHK)
            dsXet.Add("TBCHT4", XL)

            dsXet.Add("Ly_do", Ly_do)
            dsXet.Add("ID_xep_loai", ID_xep_loai)
            dsXet.Add("Xep_hang", Xep_hang)
            dsXet.Add("Noi_dung_hoc_phan", Noi_dung_hoc_phan)
            Return dsXet
        End Function
        ''' <summary>
        ''' Tests thesis eligibility against DieuKienDoAnKhoaLuan. A criterion is active only when
        ''' its threshold is above 0, and a failed criterion clears Dieu_kien_dat without stopping
        ''' later checks. Dieu_kien_xet gathers the active criteria as text such as "TBCHT10&gt;=x;
        ''' " and Du_lieu the student's matching figures. Only a student who passes every active
        ''' criterion gets the thesis result together with that text and data; anyone else gets
        ''' Khong with empty strings.
        ''' </summary>
        Private Function DuDieuKienDoAnKhoaLuan(ByVal objDiemTHSV As DiemTongHopSinhVien,
                                                ByVal DiemRL_toan_khoa As Double,
                                                ByVal DieuKienDoAnKhoaLuan As DoAnKhoaLuan,
                                                ByVal Tong_so_tin_chi_chua_hoc As Double) As IDictionary(Of String, String)
            Dim Ket_qua_xet As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim Du_lieu As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim Dieu_kien_xet As String = ""
            Dim Dieu_kien_dat = True
            ' Setting either credit-debt allowance replaces the no-outstanding-course rule, so the
            ' allowance checks below decide instead. This assignment writes to the condition
            ' object that was passed in.
            If DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_do_an_khoa_luan > 0 Or DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan > 0 Then DieuKienDoAnKhoaLuan.Khong_no_hoc_phan_do_an_khoa_luan = False 'multi
            If DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan > 0 Then
                If objDiemTHSV.TBCHT10 < DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT10>=" & DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan.ToString & "; "
                Du_lieu.Add("TBCHT10", objDiemTHSV.TBCHT10.ToString)
            End If
            If DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan_chuyen_nganh > 0 Then
                If objDiemTHSV.TBCHT10_mon_chuyen_nganh < DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan_chuyen_nganh Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT10_mon_chuyen_nganh>=" & DieuKienDoAnKhoaLuan.TBCHT10_do_an_khoa_luan_chuyen_nganh.ToString & "; "
                Du_lieu.Add("TBCHT10_mon_chuyen_nganh", objDiemTHSV.TBCHT10_mon_chuyen_nganh.ToString)
            End If
            If DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan > 0 Then
                If objDiemTHSV.TBCHT4 < DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT4>=" & DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan.ToString & "; "
                Du_lieu.Add("TBCHT4", objDiemTHSV.TBCHT4.ToString)
            End If
            If DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan_chuyen_nganh > 0 Then
                If objDiemTHSV.TBCHT4_mon_chuyen_nganh < DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan_chuyen_nganh Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT4_mon_chuyen_nganh>=" & DieuKienDoAnKhoaLuan.TBCHT4_do_an_khoa_luan_chuyen_nganh.ToString & "; "
                Du_lieu.Add("TBCHT4_mon_chuyen_nganh", objDiemTHSV.TBCHT4_mon_chuyen_nganh.ToString)
            End If
            If DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_do_an_khoa_luan > 0 Then
                ' Owed credits plus not-yet-studied credits must stay within the allowance. For
                ' example, 4 owed plus 3 unstudied makes 7, which fails an allowance of 6. Du_lieu
                ' records only the owed part.
                If objDiemTHSV.Tong_so_tin_chi_no + Tong_so_tin_chi_chua_hoc > DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_do_an_khoa_luan Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_tin_chi_duoc_no_do_an_khoa_luan<=" & DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_do_an_khoa_luan.ToString & "; "
                Du_lieu.Add("Tong_so_tin_chi_duoc_no_do_an_khoa_luan", objDiemTHSV.Tong_so_tin_chi_no.ToString)
            End If
            If DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan > 0 Then
                ' The major-course allowance counts owed major credits alone, without
                ' Tong_so_tin_chi_chua_hoc.
                If objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh > DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan<=" & DieuKienDoAnKhoaLuan.Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan.ToString & "; "
                Du_lieu.Add("Tong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan", objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh.ToString)
            End If
            If DieuKienDoAnKhoaLuan.So_tin_chi_dat_do_an_khoa_luan > 0 Then
                If objDiemTHSV.Tong_so_hoc_trinh_tich_luy < DieuKienDoAnKhoaLuan.So_tin_chi_dat_do_an_khoa_luan Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_tin_chi_dat_do_an_khoa_luan<=" & DieuKienDoAnKhoaLuan.So_tin_chi_dat_do_an_khoa_luan.ToString & "; "
                Du_lieu.Add("Tong_so_tin_chi_dat_do_an_khoa_luan", objDiemTHSV.Tong_so_hoc_trinh_tich_luy.ToString)
            End If
            If DieuKienDoAnKhoaLuan.So_tin_chi_thi_lai_do_an_khoa_luan > 0 Then

            End If
            If DieuKienDoAnKhoaLuan.Phan_tram_hoc_phan_chua_dat_do_an_khoa_luan > 0 Then

            End If
            ' Passing depends on Danh_sach_hoc_phan_no_xet_luanvan being empty, while the figure
            ' recorded is the sum of the retake and re-study course counts.
            If DieuKienDoAnKhoaLuan.Khong_no_hoc_phan_do_an_khoa_luan Then
                If objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan <> "" Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_mon_no=0; "
                Du_lieu.Add("Tong_so_mon_no", objDiemTHSV.Tong_so_mon_thi_lai + objDiemTHSV.Tong_so_mon_hoc_lai)
            End If
            ' DiemRL_toan_khoa comes from the caller, not from objDiemTHSV.
            If DieuKienDoAnKhoaLuan.Diem_ren_luyen_toan_khoa > 0 Then
                If DiemRL_toan_khoa < DieuKienDoAnKhoaLuan.Diem_ren_luyen_toan_khoa Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Diem_ren_luyen_toan_khoa>=" & DieuKienDoAnKhoaLuan.Diem_ren_luyen_toan_khoa.ToString & "; "
                Du_lieu.Add("Diem_ren_luyen_toan_khoa", DiemRL_toan_khoa)
            End If
            If DieuKienDoAnKhoaLuan.Muc_ky_luat_do_an_khoa_luan > 0 Then

            End If
            If Dieu_kien_dat Then
                Ket_qua_xet.Add("Ket_qua_xet", clsEnum.Ket_qua_xet.Do_an_khoa_luan)
                Ket_qua_xet.Add("Dieu_kien_xet", Dieu_kien_xet)
                Ket_qua_xet.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
            Else
                Ket_qua_xet.Add("Ket_qua_xet", clsEnum.Ket_qua_xet.Khong)
                Ket_qua_xet.Add("Dieu_kien_xet", "")
                Ket_qua_xet.Add("Du_lieu_xet", "")
            End If
            Return Ket_qua_xet
        End Function
        ''' <summary>
        ''' Uses the same scheme as the thesis check, here for graduation-exam eligibility. The
        ''' criteria are: no outstanding courses, the overall 10-point and 4-point averages, and the
        ''' overall and major debt allowances. A debt allowance again switches off the
        ''' no-outstanding-course rule, and a full pass returns Thi_tot_nghiep.
        ''' </summary>
        Private Function DuDieuKienThiTotNghiep(ByVal objDiemTHSV As DiemTongHopSinhVien,
                                                ByVal DieuKienThiTotNghiep As ThiTotNghiep,
                                                ByVal Tong_so_tin_chi_chua_hoc As Double) As IDictionary(Of String, String)
            Dim Ket_qua_xet As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim Du_lieu As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim Dieu_kien_xet As String = ""
            Dim Dieu_kien_dat = True
            If DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_thi_tot_nghiep > 0 Or DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep > 0 Then DieuKienThiTotNghiep.Khong_no_hoc_phan_thi_tot_nghiep = False 'multi

            If DieuKienThiTotNghiep.Khong_no_hoc_phan_thi_tot_nghiep Then
                If objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan <> "" Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_mon_no=0; "
                Du_lieu.Add("Tong_so_mon_no", objDiemTHSV.Tong_so_mon_thi_lai + objDiemTHSV.Tong_so_mon_hoc_lai)
            End If
            If DieuKienThiTotNghiep.TBCHT10_thi_tot_nghiep > 0 Then
                If objDiemTHSV.TBCHT10 < DieuKienThiTotNghiep.TBCHT10_thi_tot_nghiep Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT10>=" & DieuKienThiTotNghiep.TBCHT10_thi_tot_nghiep.ToString & "; "
                Du_lieu.Add("TBCHT10", objDiemTHSV.TBCHT10.ToString)
            End If
            If DieuKienThiTotNghiep.TBCHT4_thi_tot_nghiep > 0 Then
                If objDiemTHSV.TBCHT4 < DieuKienThiTotNghiep.TBCHT4_thi_tot_nghiep Then Dieu_kien_dat = False
                Dieu_kien_xet &= "TBCHT4>=" & DieuKienThiTotNghiep.TBCHT4_thi_tot_nghiep.ToString & "; "
                Du_lieu.Add("TBCHT4", objDiemTHSV.TBCHT4.ToString)
            End If
            If DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_thi_tot_nghiep > 0 Then
                ' As in the thesis check, not-yet-studied credits count against the overall
                ' allowance but not against the major one.
                If objDiemTHSV.Tong_so_tin_chi_no + Tong_so_tin_chi_chua_hoc > DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_thi_tot_nghiep Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_tin_chi_duoc_no_thi_tot_nghiep<=" & DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_thi_tot_nghiep.ToString & "; "
                Du_lieu.Add("Tong_so_tin_chi_duoc_no_thi_tot_nghiep", objDiemTHSV.Tong_so_tin_chi_no.ToString)
            End If
            If DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep > 0 Then
                If objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh > DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep Then Dieu_kien_dat = False
                Dieu_kien_xet &= "Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep<=" & DieuKienThiTotNghiep.Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep.ToString & "; "
                Du_lieu.Add("Tong_so_tin_chi_duoc_no_chuyen_nganh_thi_tot_nghiep", objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh.ToString)
            End If
            If DieuKienThiTotNghiep.Muc_ky_luat_thi_tot_nghiep > 0 Then

            End If
            If Dieu_kien_dat Then
                Ket_qua_xet.Add("Ket_qua_xet", clsEnum.Ket_qua_xet.Thi_tot_nghiep)
                Ket_qua_xet.Add("Dieu_kien_xet", Dieu_kien_xet)
                Ket_qua_xet.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
            Else
                Ket_qua_xet.Add("Ket_qua_xet", clsEnum.Ket_qua_xet.Khong)
                Ket_qua_xet.Add("Dieu_kien_xet", "")
                Ket_qua_xet.Add("Du_lieu_xet", "")
            End If
            Return Ket_qua_xet
        End Function
        ''' <summary>
        ''' Summarises a student's warning rows (Nam_hoc, Hoc_ky, TBC_ky_xet). The result gives the
        ''' row count, the longest consecutive run, the terms listed in per-year mode, and the
        ''' number of warnings whose term average is 0, all converted to String on Add.
        ''' </summary>
        Private Function DemSoLanCanhBao(ByVal dvCanhBao As DataView, ByVal Xet_theo_ky As Boolean) As IDictionary(Of String, String)
            DemSoLanCanhBao = New Dictionary(Of String, String)
            Dim dem_canh_bao_lien_tiep As Integer = 0 'Dem so lan nghi hoc lien tiep, time 2
            Dim dem_canh_bao_lien_tiep_max As Integer = 0
            Dim ky_lien_tiep As Integer = 0
            Dim Nam_hoc As String = ""
            Dim Ky_canh_bao_lien_tiep As String = ""
            Dim Dem_diem_hoc_ky_khong As Integer = 0
            ' Sorting changes the caller's DataView; the run logic below needs rows in
            ' year-then-term order.
            dvCanhBao.Sort = "Nam_hoc, Hoc_ky"
            Dim So_lan_canh_bao As Integer = dvCanhBao.Count
            If dvCanhBao.Count > 0 Then
                Nam_hoc = dvCanhBao(0)("Nam_hoc").ToString
                ' The key is the last four characters of Nam_hoc plus Hoc_ky, added as numbers
                ' through late-bound conversion. For a year ending in Y, term 2 gives Y + 2; term
                ' 1 of the next year, ending Y + 1, also gives Y + 2, so the two count as
                ' adjacent.
                ky_lien_tiep = Right(dvCanhBao(0)("Nam_hoc").ToString, 4) + CInt(dvCanhBao(0)("Hoc_ky"))
                dem_canh_bao_lien_tiep = 1
                If CDbl(dvCanhBao(0)("TBC_ky_xet").ToString) = 0 Then Dem_diem_hoc_ky_khong += 1
            End If
            For i As Integer = 1 To dvCanhBao.Count - 1 'Mot ky chi duoc mot lan no tuy vao so hoc phan
                ' In per-term mode, a row extends the run if it shares the previous row's year or
                ' its key equals the previous key. Otherwise the run so far is compared with the
                ' maximum and the run restarts at 1.
                If Xet_theo_ky Then
                    If (dvCanhBao(i)("Nam_hoc").ToString = Nam_hoc) Or (Right(dvCanhBao(i)("Nam_hoc").ToString, 4) + CInt(dvCanhBao(i)("Hoc_ky"))) = ky_lien_tiep Then
                        dem_canh_bao_lien_tiep += 1
                    Else
                        If dem_canh_bao_lien_tiep_max < dem_canh_bao_lien_tiep Then dem_canh_bao_lien_tiep_max = dem_canh_bao_lien_tiep
                        dem_canh_bao_lien_tiep = 1
                    End If
                Else
                    ' Per-year mode never resets the run: each row in the same year as the row
                    ' before adds one and is listed as "Kỳ term_year; ". For example, warnings in
                    ' terms 1 and 2 of one year and term 1 of the next give a run of 2, with only
                    ' term 2 listed.
                    If dvCanhBao(i)("Nam_hoc").ToString = Nam_hoc Then
                        Ky_canh_bao_lien_tiep &= "Kỳ " & dvCanhBao(i)("Hoc_ky").ToString & "_" & dvCanhBao(i)("Nam_hoc").ToString & "; "
                        dem_canh_bao_lien_tiep += 1
                    End If
                End If
                Nam_hoc = dvCanhBao(i)("Nam_hoc").ToString
                ky_lien_tiep = Right(dvCanhBao(i)("Nam_hoc").ToString, 4) + CInt(dvCanhBao(i)("Hoc_ky"))
                ' A term average of 0 is counted separately. Row 0 is tested in the block above
                ' before the loop.
                If CDbl(dvCanhBao(i)("TBC_ky_xet").ToString) = 0 Then Dem_diem_hoc_ky_khong += 1
            Next
            ' Closes the final run, which the loop compares only when a break occurs. With no rows
            ' every count stays 0; with one row the run is 1.
            If dem_canh_bao_lien_tiep_max < dem_canh_bao_lien_tiep Then dem_canh_bao_lien_tiep_max = dem_canh_bao_lien_tiep
            DemSoLanCanhBao.Add("So_lan_canh_bao", So_lan_canh_bao)
            DemSoLanCanhBao.Add("So_lan_canh_bao_lien_tiep", dem_canh_bao_lien_tiep_max) 'Theo ky
            DemSoLanCanhBao.Add("Ky_canh_bao_lien_tiep", Ky_canh_bao_lien_tiep)
            DemSoLanCanhBao.Add("Diem_hoc_ky_bang_khong", Dem_diem_hoc_ky_khong)
        End Function
        ''' <summary>
        ''' Returns the first band in dsXepHangTotNghiep with Tu_diem &lt;= score &lt; Den_diem, so
        ''' a boundary score belongs to the band that starts there: 3.2 with bands [2.5, 3.2) and
        ''' [3.2, 3.6) gives the second band. A score outside every band returns a new, empty
        ''' XepHangTotNghiep.
        ''' </summary>
        Private Function XepHangTotNghiepThang4(ByVal TBCHT_Tot_nghiep4 As Double) As XepHangTotNghiep
            XepHangTotNghiepThang4 = New XepHangTotNghiep
            For i As Integer = 0 To dsXepHangTotNghiep.Count - 1
                If dsXepHangTotNghiep.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep4 And dsXepHangTotNghiep.XepHangTotNghiep(i).Den_diem > TBCHT_Tot_nghiep4 Then
                    XepHangTotNghiepThang4 = dsXepHangTotNghiep.XepHangTotNghiep(i)
                    Exit For
                End If
            Next
        End Function
        ''' <summary>
        ''' Finds the first band coded "K" or whose name contains "khá" with Tu_diem at or below the
        ''' score, ignoring Den_diem. It writes that band into objXepHangTotNghiep and also returns
        ''' it. If no band qualifies, the caller's object comes back unchanged and the new object
        ''' assigned first is discarded; list order decides between several matching bands.
        ''' </summary>
        Private Function XepHangTotNghiepThang4LoaiKha(ByVal TBCHT_Tot_nghiep4 As Double, ByRef objXepHangTotNghiep As XepHangTotNghiep) As XepHangTotNghiep
            XepHangTotNghiepThang4LoaiKha = New XepHangTotNghiep
            For i As Integer = 0 To dsXepHangTotNghiep.Count - 1
                If dsXepHangTotNghiep.XepHangTotNghiep(i).Ma_xep_hang = "K" Or dsXepHangTotNghiep.XepHangTotNghiep(i).Xep_hang.ToLower.Contains("khá") Then
                    If dsXepHangTotNghiep.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep4 Then
                        objXepHangTotNghiep = dsXepHangTotNghiep.XepHangTotNghiep(i)
                        Exit For
                    End If
                End If
            Next
            Return objXepHangTotNghiep
        End Function
        ''' <summary>
        ''' Runs the same search for the band coded "TB" or whose name contains "bình". Any name
        ''' containing that text matches, so list order matters when several do.
        ''' </summary>
        Private Function XepHangTotNghiepThang4LoaiTrungBinh(ByVal TBCHT_Tot_nghiep4 As Double, ByRef objXepHangTotNghiep As XepHangTotNghiep) As XepHangTotNghiep
            XepHangTotNghiepThang4LoaiTrungBinh = New XepHangTotNghiep
            For i As Integer = 0 To dsXepHangTotNghiep.Count - 1
                If dsXepHangTotNghiep.XepHangTotNghiep(i).Ma_xep_hang = "TB" Or dsXepHangTotNghiep.XepHangTotNghiep(i).Xep_hang.ToLower.Contains("bình") Then
                    If dsXepHangTotNghiep.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep4 Then
                        objXepHangTotNghiep = dsXepHangTotNghiep.XepHangTotNghiep(i)
                        Exit For
                    End If
                End If
            Next
            Return objXepHangTotNghiep
        End Function

    End Class
End Namespace
