' Ranks a student's graduation result and builds the student's graduation record for DiemHocVu.
' One group of helpers picks a graduation band from the 10-point band list
' dsXepHangTotNghiepThangDiem10, either by score range or by band code or position. Two demotion
' helpers ask HaBacXepHangTotNghiepTheoQuyChe for a reason, and only when it returns one do they
' swap the band for the one supplied by the band list's HaBacXepHangTotNghiep. TinhDiemTotNghiep
' turns a DiemTongHopSinhVien into a DanhSachTotNghiep, choosing the averaging formula from
' QC.Quy_che and the Don_vi_su_dung code, and it writes the graduation averages back into its
' input.
Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SqlClient
Imports GarviLin.CalcEngine
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.Business
Namespace Business
Partial Public Class DiemHocVu

    ''' <summary>
    ''' Scans the bands in list order and takes the first whose half-open range [Tu_diem, Den_diem)
    ''' holds the score. With bands 7–8 and 8–9, a score of 8.0 picks 8–9, because the upper bound
    ''' is exclusive. If no band matches, for instance a score equal to the highest Den_diem, the
    ''' result is a new empty XepHangTotNghiepThangDiem10.
    ''' </summary>
    Private Function XepHangTotNghiepThang10(ByVal TBCHT_Tot_nghiep10 As Double) As XepHangTotNghiepThangDiem10
        Dim objXepHang As New XepHangTotNghiepThangDiem10
        For i As Integer = 0 To dsXepHangTotNghiepThangDiem10.Count - 1
            If dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep10 And dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Den_diem > TBCHT_Tot_nghiep10 Then
                objXepHang = dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i)
                Exit For
            End If
        Next
        Return objXepHang
    End Function
    ''' <summary>
    ''' Picks the first band in list order that qualifies and whose Tu_diem is at or below the
    ''' score. Only the lower bound is checked. The chosen band is written into the ByRef argument
    ''' and also returned, so with no match the caller gets back the band it passed in, unchanged.
    ''' </summary>
    Private Function XepHangTotNghiepThang10LoaiKha(ByVal TBCHT_Tot_nghiep10 As Double, ByRef objXepHangTotNghiep As XepHangTotNghiepThangDiem10, ByVal Ha_bac_tot_nghiep_no01_mon_tot_nghiep As Integer) As XepHangTotNghiepThangDiem10
        Dim objXepHang As New XepHangTotNghiepThangDiem10
        For i As Integer = 0 To dsXepHangTotNghiepThangDiem10.Count - 1
            ' A band qualifies by its 1-based position equalling the parameter, by code "K", or by
            ' a lowercased name containing "khá" anywhere. For example, a parameter of 3 qualifies
            ' the third band whatever its code. The clauses are joined with Or, so all three are
            ' always evaluated.
            If (i + 1) = Ha_bac_tot_nghiep_no01_mon_tot_nghiep Or dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Ma_xep_hang = "K" Or dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Xep_hang.ToLower.Contains("khá") Then
                If dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep10 Then
                    objXepHangTotNghiep = dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i)
                    Exit For
                End If
            End If
        Next
        Return objXepHangTotNghiep
    End Function
    ''' <summary>
    ''' Works like the "K" variant, but a band qualifies only by its 1-based position or by code
    ''' "TBK". With no qualifying band at or below the score, the ByRef band passed in is returned
    ''' as is.
    ''' </summary>
    Private Function XepHangTotNghiepThang10LoaiTrungBinhKha(ByVal TBCHT_Tot_nghiep10 As Double, ByRef objXepHangTotNghiep As XepHangTotNghiepThangDiem10, ByVal Ha_bac_tot_nghiep_no02_mon_tot_nghiep As Integer) As XepHangTotNghiepThangDiem10
        Dim objXepHang As New XepHangTotNghiepThangDiem10
        For i As Integer = 0 To dsXepHangTotNghiepThangDiem10.Count - 1
            If (i + 1) = Ha_bac_tot_nghiep_no02_mon_tot_nghiep Or dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Ma_xep_hang = "TBK" Then
                If dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep10 Then
                    objXepHangTotNghiep = dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i)
                    Exit For
                End If
            End If
        Next
        Return objXepHangTotNghiep
    End Function
    ''' <summary>
    ''' Works like the "TBK" variant, with code "TB". The first qualifying band in list order whose
    ''' Tu_diem does not exceed the score wins.
    ''' </summary>
    Private Function XepHangTotNghiepThang10LoaiTrungBinh(ByVal TBCHT_Tot_nghiep10 As Double, ByRef objXepHangTotNghiep As XepHangTotNghiepThangDiem10, ByVal Ha_bac_tot_nghiep_no03_mon_tot_nghiep As Integer) As XepHangTotNghiepThangDiem10
        Dim objXepHang As New XepHangTotNghiepThangDiem10
        For i As Integer = 0 To dsXepHangTotNghiepThangDiem10.Count - 1
            If (i + 1) = Ha_bac_tot_nghiep_no03_mon_tot_nghiep Or dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Ma_xep_hang = "TB" Then
                If dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i).Tu_diem <= TBCHT_Tot_nghiep10 Then
                    objXepHangTotNghiep = dsXepHangTotNghiepThangDiem10.XepHangTotNghiep(i)
                    Exit For
                End If
            End If
        Next
        Return objXepHangTotNghiep
    End Function
    ''' <summary>
    ''' Demotion for the 4-point band list dsXepHangTotNghiep. A non-empty reason from
    ''' HaBacXepHangTotNghiepTheoQuyChe means the band comes from HaBacXepHangTotNghiep and the
    ''' reason is stored in its Ghi_chu. An empty reason returns the input band itself.
    ''' </summary>
    Private Function HaBacXepHangTotNghiepThang4(ByVal objXepHang As XepHangTotNghiep, ByVal objDuLieuXet As IDictionary(Of String, Object)) As XepHangTotNghiep
        Dim objXepHangTotNghiepChoSV As New XepHangTotNghiep
        Dim Ly_do_ha_bac As String
        Ly_do_ha_bac = HaBacXepHangTotNghiepTheoQuyChe(objDuLieuXet)
        If Ly_do_ha_bac <> "" Then
            objXepHangTotNghiepChoSV = dsXepHangTotNghiep.HaBacXepHangTotNghiep(objXepHang)
            objXepHangTotNghiepChoSV.Ghi_chu = Ly_do_ha_bac
        Else
            objXepHangTotNghiepChoSV = objXepHang
        End If
        Return objXepHangTotNghiepChoSV
    End Function
    ''' <summary>
    ''' Same flow as the 4-point version, but it uses the 10-point list's HaBacXepHangTotNghiep.
    ''' Because of that, the two helpers must be called with bands from their own scale.
    ''' </summary>
    Private Function HaBacXepHangTotNghiepThang10(ByVal objXepHang As XepHangTotNghiepThangDiem10, ByVal objDuLieuXet As IDictionary(Of String, Object)) As XepHangTotNghiepThangDiem10
        Dim objXepHangTotNghiepChoSV As New XepHangTotNghiepThangDiem10
        Dim Ly_do_ha_bac As String
        Ly_do_ha_bac = HaBacXepHangTotNghiepTheoQuyChe(objDuLieuXet)
        If Ly_do_ha_bac <> "" Then
            objXepHangTotNghiepChoSV = dsXepHangTotNghiepThangDiem10.HaBacXepHangTotNghiep(objXepHang)
            objXepHangTotNghiepChoSV.Ghi_chu = Ly_do_ha_bac
        Else
            objXepHangTotNghiepChoSV = objXepHang
        End If
        Return objXepHangTotNghiepChoSV
    End Function
    ''' <summary>
    ''' Returns an empty string when no demotion applies, and otherwise a one-line reason. Within a
    ''' regulation, each later satisfied check overwrites the earlier reason, so only the last one
    ''' survives. A threshold of 0 switches a check off. Because And evaluates both operands, each
    ''' dictionary key in a reached branch is read and converted even when its threshold is 0, so
    ''' those keys must be present and convertible.
    ''' </summary>
    Public Function HaBacXepHangTotNghiepTheoQuyChe(ByVal objDuLieuXet As IDictionary(Of String, Object)) As String
        Dim Ly_do_ha_bac As String = ""
        ' Regulations not listed in any Case get only the discipline check that follows the
        ' Select.
        Select Case QuyChe.Quy_che
            Case 25, 22, 40, 14, 13, 36, 43, 81, 82, 241, 242
                ' The percentage test is strict. With a threshold of 20, a retake share of 20 does
                ' not demote, while 25 gives "…25>20% …".
                If QuyChe.PtramHoctrinhThilai_Hatotnghiep > 0 And CDbl(objDuLieuXet("Phan_tram_thi_lai_xet_tot_nghiep")) > QuyChe.PtramHoctrinhThilai_Hatotnghiep Then
                    Ly_do_ha_bac = "Hạ 1 bậc xếp loại do " & CDbl(objDuLieuXet("Phan_tram_thi_lai_xet_tot_nghiep")).ToString & ">" & QuyChe.PtramHoctrinhThilai_Hatotnghiep.ToString & "% số học phần lần 1 thi lại"
                End If
                ' If both the retake and the re-study tests hold, this re-study reason replaces
                ' the retake reason.
                If QuyChe.Phantram_Hoctrinh_HocLai_Hatotnghiep > 0 And CDbl(objDuLieuXet("Phan_tram_hoc_lai_xet_tot_nghiep")) > QuyChe.Phantram_Hoctrinh_HocLai_Hatotnghiep Then
                    Ly_do_ha_bac = "Hạ 1 bậc xếp loại do " & CDbl(objDuLieuXet("Phan_tram_hoc_lai_xet_tot_nghiep")).ToString & ">" & QuyChe.Phantram_Hoctrinh_HocLai_Hatotnghiep.ToString & "% số học phần học lại"
                End If
            Case 91, 41
                ' Unlike the percentage rules, the count test uses >=. With a threshold of 2,
                ' exactly 2 retaken or re-studied subjects already demote.
                If QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep > 0 And CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")) >= QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep Then
                    Ly_do_ha_bac = "Hạ 1 bậc xếp loại do " & CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")).ToString & ">=" & QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep.ToString & " số học phần thi lại, học lại"
                End If
                ' For this unit only, any subject with a D grade demotes, and that reason
                ' overrides the count reason above.
                If Don_vi_su_dung = "CDSPND" Then
                    If CInt(objDuLieuXet("Tong_so_mon_hoc_diem_D")) > 0 Then
                        Ly_do_ha_bac = "Hạ 1 bậc xếp loại do có " & CInt(objDuLieuXet("Tong_so_mon_hoc_diem_D")).ToString & " môn bị điểm D hoặc D+"
                    End If
                End If
            Case 92, 34, 42
                If QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep > 0 And CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")) >= QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep Then
                    Ly_do_ha_bac = "Hạ 1 bậc xếp loại do " & CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")).ToString & ">=" & QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep.ToString & " số học phần thi lại, học lại"
                End If
            Case 6125
                If QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep > 0 And CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")) >= QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep Then
                    Ly_do_ha_bac = "Hạ 1 bậc xếp loại do " & CInt(objDuLieuXet("SoMon_ThiLai_HocLai_Hatotnghiep")).ToString & ">=" & QuyChe.SoMon_ThiLai_HocLai_Hatotnghiep.ToString & " số học phần thi lại, học lại"
                End If
        End Select
        ' Applies under every regulation and runs last, so a discipline level at or above the
        ' threshold replaces any earlier reason.
        If QuyChe.MucXuLy_KyLuat_HaLoaiTotNghiep > 0 And CInt(objDuLieuXet("Muc_xu_ly_ky_luat")) >= QuyChe.MucXuLy_KyLuat_HaLoaiTotNghiep Then
            Ly_do_ha_bac = "Hạ 1 bậc xếp loại do bị kỷ luật từ mức cảnh cáo trở lên"
        End If
        Return Ly_do_ha_bac
    End Function
    ''' <summary>
    ''' Copies identity, regular-subject averages and subject scores and names. It then sets
    ''' TBCHT_Toan_khoa and the two graduation averages according to the regulation. Both averages
    ''' are copied back onto objDiemTHSV, so the caller's input is changed as well as the returned
    ''' record.
    ''' </summary>
    Private Function TinhDiemTotNghiep(ByVal objDiemTHSV As DiemTongHopSinhVien) As DanhSachTotNghiep
        Try
            Dim objDiemTotNghiep As New DanhSachTotNghiep
            objDiemTotNghiep.ID_sv = objDiemTHSV.ID_sv
            objDiemTotNghiep.TBCHT_Mon_thuong = objDiemTHSV.TBCHT10_mon_thuong
            objDiemTotNghiep.TBCHT4_Mon_thuong = objDiemTHSV.TBCHT4_mon_thuong
            ' Exempted credits are added to the accumulated credits except for this unit. For
            ' example, 120 accumulated and 10 exempt give 130, or 120 for DHTBD.
            If Don_vi_su_dung = "DHTBD" Then
                objDiemTotNghiep.Tong_so_tin_chi_tich_luy = objDiemTHSV.Tong_so_hoc_trinh_tich_luy
            Else
                objDiemTotNghiep.Tong_so_tin_chi_tich_luy = objDiemTHSV.Tong_so_hoc_trinh_tich_luy + objDiemTHSV.Tong_so_hoc_trinh_mien_hoc
            End If
            Select Case QC.Quy_che
                Case 22, 40
                    objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT10
                    ' The 4-point value is the plain mean of the 4-point regular and
                    ' graduation-subject averages. For example, 3.0 and 3.4 give 3.2 before
                    ' RoundUp to QC.TBCHT_tot_nghiep_lam_tron.
                    objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT4_mon_thuong + objDiemTHSV.TBCHT4_mon_tot_nghiep) / 2, QC.TBCHT_tot_nghiep_lam_tron)
                    objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong + objDiemTHSV.TBCHT10_mon_tot_nghiep) / 2, QC.TBCHT_tot_nghiep_lam_tron)
                Case 14
                    objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT10
                    If objDiemTHSV.TBCHT10_mon_khoa_luan > 0 Then
                        ' With a thesis score, regular and thesis are weighted 3:2. Both fields
                        ' come from 10-point inputs, so TBCHT_Tot_nghiep holds a 10-point value
                        ' here. For example, 7 and 8 give (21+16)/5 = 7.4.
                        objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_khoa_luan * 2) / 5, QC.TBCHT_tot_nghiep_lam_tron)
                        objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_khoa_luan * 2) / 5, QC.TBCHT_tot_nghiep_lam_tron)
                    Else
                        ' Without a thesis, the weights are regular 3, practical 2 and theory 1,
                        ' over 6. For example, 7, 8 and 6 give 43/6 ≈ 7.17 before rounding.
                        objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_tot_nghiep_TH * 2 + objDiemTHSV.TBCHT10_mon_tot_nghiep_LT) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                        objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_tot_nghiep_TH * 2 + objDiemTHSV.TBCHT10_mon_tot_nghiep_LT) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                    End If
                Case 92, 42
                    objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT10
                    If objDiemTHSV.TBCHT10_mon_khoa_luan > 0 Then
                        objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_khoa_luan * 2) / 5, QC.TBCHT_tot_nghiep_lam_tron)
                        objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_khoa_luan * 2) / 5, QC.TBCHT_tot_nghiep_lam_tron)
                    Else
                        ' For this unit, when Bac_dao_tao contains "QS", the three graduation
                        ' subjects count once each. For example, regular 7 with 6, 8 and 9 gives
                        ' (21+23)/6 ≈ 7.33.
                        If Don_vi_su_dung = "CDCNQP" And QuyChe.Bac_dao_tao.Contains("QS") Then
                            objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHP_Mon_TN1 + objDiemTHSV.TBCHP_Mon_TN2 + objDiemTHSV.TBCHP_Mon_TN3) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                            objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHP_Mon_TN1 + objDiemTHSV.TBCHP_Mon_TN2 + objDiemTHSV.TBCHP_Mon_TN3) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                        Else
                            objDiemTotNghiep.TBCHT_Tot_nghiep = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_tot_nghiep_TH * 2 + objDiemTHSV.TBCHT10_mon_tot_nghiep_LT) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                            objDiemTotNghiep.TBCHT_Tot_nghiep10 = RoundUp((objDiemTHSV.TBCHT10_mon_thuong * 3 + objDiemTHSV.TBCHT10_mon_tot_nghiep_TH * 2 + objDiemTHSV.TBCHT10_mon_tot_nghiep_LT) / 6, QC.TBCHT_tot_nghiep_lam_tron)
                        End If

                    End If
                ' In this branch, TBCHT_Toan_khoa is set only for the listed codes or DHKTNA, and
                ' otherwise keeps DanhSachTotNghiep's default. The graduation averages are the
                ' accumulated averages, taken without RoundUp.
                Case Else
                    If QC.Quy_che = "43" Or QC.Quy_che = "81" Then
                        objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT4_tich_luy
                    ElseIf QC.Quy_che = "25" Or QC.Quy_che = "82" Or QC.Quy_che = "34" Then
                        objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT10
                    End If
                    ' Overrides whatever the regulation check above assigned.
                    If Don_vi_su_dung = "DHKTNA" Then
                        objDiemTotNghiep.TBCHT_Toan_khoa = objDiemTHSV.TBCHT10
                    End If
                    objDiemTotNghiep.TBCHT_Tot_nghiep = objDiemTHSV.TBCHT4_tich_luy
                    objDiemTotNghiep.TBCHT_Tot_nghiep10 = objDiemTHSV.TBCHT10_tich_luy
                    ' For this unit, the overall averages replace the accumulated ones and the
                    ' input's Ghi_chu becomes Ly_do.
                    If Don_vi_su_dung = "DHDAINAM" Then
                        objDiemTotNghiep.TBCHT_Tot_nghiep = objDiemTHSV.TBCHT4
                        objDiemTotNghiep.TBCHT_Tot_nghiep10 = objDiemTHSV.TBCHT10
                        objDiemTotNghiep.Ly_do = objDiemTHSV.Ghi_chu
                    End If
            End Select
            ' Writes the results back so that later steps reading objDiemTHSV see the same
            ' graduation averages as the returned record.
            objDiemTHSV.TBCHT_Tot_nghiep = objDiemTotNghiep.TBCHT_Tot_nghiep
            objDiemTHSV.TBCHT_Tot_nghiep10 = objDiemTotNghiep.TBCHT_Tot_nghiep10

            objDiemTotNghiep.TBCHT_Mon_TN = objDiemTHSV.TBCHT10_mon_tot_nghiep
            objDiemTotNghiep.TBCHT_Mon_TN_LT = objDiemTHSV.TBCHT10_mon_tot_nghiep_LT
            objDiemTotNghiep.TBCHT_Mon_TN_TH = objDiemTHSV.TBCHT10_mon_tot_nghiep_TH
            objDiemTotNghiep.TBCHT_Nam_cuoi = objDiemTHSV.TBCHT10_mon_nam_cuoi
            objDiemTotNghiep.TBCHP_Mon_khoa_luan = objDiemTHSV.TBCHT10_mon_khoa_luan
            objDiemTotNghiep.Ten_mon_khoa_luan = objDiemTHSV.Ten_mon_khoa_luan
            objDiemTotNghiep.TBCHP_Mon_TN1 = objDiemTHSV.TBCHP_Mon_TN1
            objDiemTotNghiep.TBCHP_Mon_TN2 = objDiemTHSV.TBCHP_Mon_TN2
            objDiemTotNghiep.TBCHP_Mon_TN3 = objDiemTHSV.TBCHP_Mon_TN3
            objDiemTotNghiep.Ten_mon_TN1 = objDiemTHSV.Ten_mon_TN1
            objDiemTotNghiep.Ten_mon_TN2 = objDiemTHSV.Ten_mon_TN2
            objDiemTotNghiep.Ten_mon_TN3 = objDiemTHSV.Ten_mon_TN3
            objDiemTotNghiep.TBCHP_Mon_DK1 = objDiemTHSV.TBCHP_Mon_DK1
            objDiemTotNghiep.TBCHP_Mon_DK2 = objDiemTHSV.TBCHP_Mon_DK2
            objDiemTotNghiep.TBCHP_Mon_DK3 = objDiemTHSV.TBCHP_Mon_DK3
            objDiemTotNghiep.Ten_mon_DK1 = objDiemTHSV.Ten_mon_DK1
            objDiemTotNghiep.Ten_mon_DK2 = objDiemTHSV.Ten_mon_DK2
            objDiemTotNghiep.Ten_mon_DK3 = objDiemTHSV.Ten_mon_DK3

            ' Both fields start empty in every record this method builds.
            objDiemTotNghiep.Dieu_kien_xet = ""
            objDiemTotNghiep.Du_lieu_xet = ""
            objDiemTotNghiep.CreateUserName = objDiemTHSV.UserName
            Return objDiemTotNghiep
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
