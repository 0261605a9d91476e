' Folds one course-result DataRow at a time into a running per-student DiemTongHopSinhVien, so the
' same object has to be passed for every row of a student and start from zeroed totals.
' Fill_TongHopDiem_Chung works out the pass mark for the row, updates the weighted score sums, the
' retake, re-study and owed-course counters and the owed-course lists, and then writes the
' accumulation result back into the row's Tich_luy column. The other two methods add separate
' subtotals: one for scholarship, split between major and ordinary courses, and one for retake and
' re-study credits checked at graduation. All three read their thresholds from QC or QuyChe and
' branch on the unit code held by the class.
Imports System.Data.OleDb
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.Business.ExportData
Imports adocore = GarviLin.MarkCore.Business.MarkData
Namespace Business
Partial Public Class DiemTongHop

    ''' <summary>
    ''' Works out the pass mark, rounds TBCHP, and only then runs the comparisons, so every test
    ''' below sees the rounded score. Needs columns such as Mon_tot_nghiep, Mon_dk_tn,
    ''' Mon_khoa_luan, So_lan_thi, Diem_chu, Ghi_chu_hp, So_hoc_trinh, TBCHP, Diem_so and
    ''' Khong_tinh_TBCHT, and writes to Tich_luy.
    ''' </summary>
    Private Sub Fill_TongHopDiem_Chung(ByVal objDiemTHSV As Entity.DiemTongHopSinhVien, ByVal row As System.Data.DataRow)
        Try
            Dim diem_he_4, diem_thi, diem_thi_thuc_hanh, TBCHP, so_hoc_trinh, so_hoc_trinh_thuc_hanh As Double
            Dim ghi_chu_hp, diem_chu As String
            Dim chuyen_nganh_dat, no_hp As Boolean
            chuyen_nganh_dat = False
            no_hp = False
            ghi_chu_hp = ""
            diem_chu = ""
            Dim so_lan_thi As Integer = 1
            Dim la_mon_tot_nghiep_dk_tn_khoa_luan As Boolean = False
            Dim Tich_luy As Boolean = False
            ' If any one of the three flags is set, the course counts as a graduation-type course,
            ' which later picks the graduation pass mark and the graduation rounding rule.
            If CBool(row("Mon_tot_nghiep").ToString()) Or CBool(row("Mon_dk_tn")) Or CBool(row("Mon_khoa_luan")) Then
                la_mon_tot_nghiep_dk_tn_khoa_luan = True
            End If
            ' An empty attempt count is left at 1 and treated as a first attempt.
            If row("So_lan_thi").ToString() <> "" Then
                so_lan_thi = CInt(row("So_lan_thi"))
            End If
            Dim diem_dat_mon As Double
            ' The pass mark is chosen in order: certificate courses first, then major courses,
            ' then the default. Only the major branch sets chuyen_nganh_dat, which feeds the major
            ' owed-credit total.
            If row.Table.Columns.Contains("Mon_chung_chi") AndAlso row("Mon_chung_chi").ToString <> "" AndAlso CBool(row("Mon_chung_chi").ToString) Then
                diem_dat_mon = QuyChe.Diem_hoc_phan_dat_chung_chi
            Else
                If row.Table.Columns.Contains("Mon_chuyen_nganh") AndAlso row("Mon_chuyen_nganh").ToString <> "" AndAlso CBool(row("Mon_chuyen_nganh").ToString) Then
                    diem_dat_mon = QC.Diem_hoc_phan_dat_chuyen_nganh
                    chuyen_nganh_dat = True
                Else
                    diem_dat_mon = QC.Diem_hoc_phan_dat
                End If
            End If

            diem_chu = row("Diem_chu").ToString()

            ' If the chosen threshold is configured as 0, the default pass mark is used instead.
            If diem_dat_mon = 0 Then
                diem_dat_mon = QC.Diem_hoc_phan_dat
            End If

            ' Runs after the choice above, so a positive graduation pass mark overrides the
            ' certificate and major thresholds too.
            If la_mon_tot_nghiep_dk_tn_khoa_luan And QC.Diem_hp_tot_nghiep_dat > 0 Then
                diem_dat_mon = QC.Diem_hp_tot_nghiep_dat
            End If
            ghi_chu_hp = row("Ghi_chu_hp")
            ' The secondary note is only used when the primary note is empty.
            If ghi_chu_hp = "" AndAlso row.Table.Columns.Contains("Ghi_chu_hp1") AndAlso row("Ghi_chu_hp1").ToString <> "" Then
                ghi_chu_hp = row("Ghi_chu_hp1")
            End If
            ' Under Quy_che "34" any positive credit count is given weight 1, so the sums turn
            ' into plain per-course totals. For example, a 3-credit course with TBCHP 7 adds 7 to
            ' Tong_diem10 instead of 21.
            If QC.Quy_che = "34" AndAlso CDbl(row("So_hoc_trinh")) > 0 Then
                so_hoc_trinh = 1
            Else
                so_hoc_trinh = row("So_hoc_trinh")
            End If
            TBCHP = row("TBCHP")

            ' -1 marks a missing exam score. Every later exam-score test requires a value of at
            ' least 0, so a missing score never triggers a retake.
            If row.Table.Columns.Contains("Diem_thi") AndAlso row("Diem_thi").ToString() <> "" Then
                diem_thi = row("Diem_thi")
            Else
                diem_thi = -1
            End If
            If row.Table.Columns.Contains("Diem_thi_TH") AndAlso row("Diem_thi_TH").ToString() <> "" Then
                diem_thi_thuc_hanh = row("Diem_thi_TH")
            Else
                diem_thi_thuc_hanh = -1
            End If
            ' If the column is absent or empty, the practical credit count stays 0, so the theory
            ' share in the credit split below is the whole credit count.
            If row.Table.Columns.Contains("So_hoc_trinh_thuc_hanh") AndAlso row("So_hoc_trinh_thuc_hanh").ToString <> "" Then
                If row("So_hoc_trinh_thuc_hanh").ToString <> "" Then
                    so_hoc_trinh_thuc_hanh = row("So_hoc_trinh_thuc_hanh")
                End If
            End If

            If row("Diem_so").ToString() <> "" Then
                diem_he_4 = row("Diem_so")
            Else
                diem_he_4 = 0
            End If

            If la_mon_tot_nghiep_dk_tn_khoa_luan Then
                TBCHP = RoundUp(TBCHP, QuyChe.TBCHP_tot_nghiep_lam_tron)
            Else
                TBCHP = RoundUp(TBCHP, QuyChe.TBCHP_lam_tron)
            End If

            ' Unit DHMOHN decides accumulation by letter grade alone: any non-empty grade without
            ' an F. Every other unit compares the number with the pass mark; for example, TBCHP
            ' 5.0 against a pass mark of 5.0 is accumulated.
            Select Case Don_vi_su_dung
                Case "DHMOHN"
                    If diem_chu <> "" AndAlso Not diem_chu.Contains("F") Then
                        Tich_luy = True
                    End If
                Case Else
                    If TBCHP >= diem_dat_mon Then
                        Tich_luy = True
                    End If
            End Select
            ' Courses noted HU, M or P, courses outside the GPA and Mon_dk_tn courses add nothing
            ' to the GPA sums. Counted courses that are not accumulated are added to this term's
            ' owed-course count.
            If Not ghi_chu_hp = "HU" And Not ghi_chu_hp = "M" And Not ghi_chu_hp = "P" _
                    And Not CBool(row("Khong_tinh_TBCHT")) And Not CBool(row("Mon_dk_tn")) Then
                objDiemTHSV.Tong_so_mon = objDiemTHSV.Tong_so_mon + 1
                objDiemTHSV.Tong_so_mon_dang_ky_trong_ky = objDiemTHSV.Tong_so_mon_dang_ky_trong_ky + 1
                objDiemTHSV.Tong_diem10 = objDiemTHSV.Tong_diem10 + TBCHP * so_hoc_trinh
                objDiemTHSV.Tong_diem4 = objDiemTHSV.Tong_diem4 + diem_he_4 * so_hoc_trinh
                objDiemTHSV.Tong_so_hoc_trinh = objDiemTHSV.Tong_so_hoc_trinh + so_hoc_trinh
                If Tich_luy Then
                    objDiemTHSV.Tong_so_hoc_trinh_tich_luy = objDiemTHSV.Tong_so_hoc_trinh_tich_luy + so_hoc_trinh
                    objDiemTHSV.Tong_diem10_tich_luy = objDiemTHSV.Tong_diem10_tich_luy + TBCHP * so_hoc_trinh
                    objDiemTHSV.Tong_diem4_tich_luy = objDiemTHSV.Tong_diem4_tich_luy + diem_he_4 * so_hoc_trinh
                Else
                    objDiemTHSV.Tong_so_mon_no_trong_ky = objDiemTHSV.Tong_so_mon_no_trong_ky + 1
                End If
            End If
            ' Exempt courses only add to the exempt credit total and are never part of the GPA
            ' sums.
            If ghi_chu_hp = "M" And Not CBool(row("Khong_tinh_TBCHT")) Then
                objDiemTHSV.Tong_so_hoc_trinh_mien_hoc = objDiemTHSV.Tong_so_hoc_trinh_mien_hoc + so_hoc_trinh
            End If
            If Not ghi_chu_hp = "HU" And Not ghi_chu_hp = "M" And Not ghi_chu_hp = "P" And Not ghi_chu_hp = "HT" Then
                ' A failed course must be re-studied when it is noted K or when the attempt count
                ' is a multiple of So_lan_thi_lai+1. With So_lan_thi_lai = 1, failing on attempt 2
                ' forces re-study, while failing on attempt 1 counts as a retake exam below.
                If (TBCHP < diem_dat_mon Or diem_chu = "F") And (row("Ghi_chu_hp").ToString() = "K" Or (so_lan_thi Mod (QC.So_lan_thi_lai + 1) = 0)) Then
                    no_hp = True
                End If
                If ((TBCHP < diem_dat_mon Or diem_chu = "F") And Not no_hp) Then
                    objDiemTHSV.Tong_so_mon_thi_lai = objDiemTHSV.Tong_so_mon_thi_lai + 1
                    objDiemTHSV.Tong_so_hoc_trinh_thi_lai = objDiemTHSV.Tong_so_hoc_trinh_thi_lai + so_hoc_trinh
                Else
                    ' For these two units, a course not counted above can still count as a retake
                    ' exam when its theory exam score is below Diem_thi_dat. For practical or
                    ' mixed courses, a practical exam score below its own threshold also counts.
                    If (Don_vi_su_dung = "CDYTHT" Or Don_vi_su_dung = "CDDTWHD") Then
                        If QC.Diem_thi_dat > 0 AndAlso diem_thi >= 0 AndAlso diem_thi < QC.Diem_thi_dat Then
                            objDiemTHSV.Tong_so_mon_thi_lai = objDiemTHSV.Tong_so_mon_thi_lai + 1
                            objDiemTHSV.Tong_so_hoc_trinh_thi_lai = objDiemTHSV.Tong_so_hoc_trinh_thi_lai + so_hoc_trinh
                        Else
                            If (row("Mon_thuc_hanh").ToString <> "" AndAlso CBool(row("Mon_thuc_hanh").ToString())) Or (row("Mon_ly_thuyet_thuc_hanh").ToString <> "" AndAlso CBool(row("Mon_ly_thuyet_thuc_hanh").ToString())) Then
                                If QC.Diem_thi_thuc_hanh_dat > 0 AndAlso diem_thi_thuc_hanh >= 0 AndAlso diem_thi_thuc_hanh < QC.Diem_thi_thuc_hanh_dat Then
                                    objDiemTHSV.Tong_so_mon_thi_lai = objDiemTHSV.Tong_so_mon_thi_lai + 1
                                    objDiemTHSV.Tong_so_hoc_trinh_thi_lai = objDiemTHSV.Tong_so_hoc_trinh_thi_lai + so_hoc_trinh
                                End If
                            End If
                        End If
                    End If
                End If
                ' A failure after more than one attempt lowers the classification, except for
                ' exempt, NC, non-GPA or Mon_dk_tn courses.
                If ((TBCHP < diem_dat_mon Or diem_chu = "F") AndAlso so_lan_thi > 1) And Not ghi_chu_hp = "M" And Not ghi_chu_hp = "NC" And Not CBool(row("Khong_tinh_TBCHT")) And Not CBool(row("Mon_dk_tn")) Then
                    objDiemTHSV.Tong_so_mon_thi_lai_ha_xep_loai = objDiemTHSV.Tong_so_mon_thi_lai_ha_xep_loai + 1
                End If
                If no_hp AndAlso Not ghi_chu_hp = "M" AndAlso Not ghi_chu_hp = "NC" Then
                    objDiemTHSV.Tong_so_mon_hoc_lai = objDiemTHSV.Tong_so_mon_hoc_lai + 1
                    objDiemTHSV.Tong_so_hoc_trinh_hoc_lai = objDiemTHSV.Tong_so_hoc_trinh_hoc_lai + so_hoc_trinh
                End If
                ' Each failed, non-exempt course is appended as "name=score; ". The course name is
                ' used when the Ten_mon column exists, otherwise the course code.
                If (TBCHP < diem_dat_mon Or diem_chu = "F") And Not ghi_chu_hp = "M" Then
                    If row.Table.Columns.Contains("Ten_mon") Then
                        objDiemTHSV.Danh_sach_hoc_phan_no = objDiemTHSV.Danh_sach_hoc_phan_no + row("Ten_mon").ToString() + "=" + TBCHP.ToString() + "; "
                    Else
                        objDiemTHSV.Danh_sach_hoc_phan_no = objDiemTHSV.Danh_sach_hoc_phan_no + row("Ky_hieu").ToString() + "=" + TBCHP.ToString() + "; "
                    End If

                    ' The thesis-eligibility list also takes non-GPA and Mon_dk_tn courses when
                    ' mTinh_no_mon_chung_chi_xet_luan_van is set. Two units list course names here
                    ' and the rest list codes.
                    If (Not CBool(row("Khong_tinh_TBCHT")) And Not CBool(row("Mon_dk_tn"))) Or mTinh_no_mon_chung_chi_xet_luan_van Then
                        If mDon_vi_su_dung = "CDKTCNVNHQ" Or mDon_vi_su_dung = "HVYDHCTVN" Then
                            objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan + row("Ten_mon").ToString() + "=" + TBCHP.ToString() + "; "
                        Else
                            objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTHSV.Danh_sach_hoc_phan_no_xet_luanvan + row("Ky_hieu").ToString() + "=" + TBCHP.ToString() + "; "
                        End If
                    End If
                    objDiemTHSV.Tong_so_tin_chi_no = objDiemTHSV.Tong_so_tin_chi_no + so_hoc_trinh
                End If
                If (chuyen_nganh_dat AndAlso (TBCHP < diem_dat_mon Or diem_chu = "F")) And Not ghi_chu_hp = "M" Then
                    objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh = objDiemTHSV.Tong_so_tin_chi_no_chuyen_nganh + so_hoc_trinh
                End If
                ' For a passed mixed course, the theory and practical credits are checked
                ' separately. A failed theory exam adds total credits minus practical credits, and
                ' a failed practical exam adds the practical credits.
                If row.Table.Columns.Contains("Mon_ly_thuyet_thuc_hanh") Then
                    If row("Mon_ly_thuyet_thuc_hanh").ToString <> "" AndAlso CBool(row("Mon_ly_thuyet_thuc_hanh")) Then
                        If TBCHP >= diem_dat_mon Then
                            If diem_thi >= 0 AndAlso diem_thi < QuyChe.Diem_thi_dat Then
                                objDiemTHSV.Tong_so_tc_hoc_lai_LT = objDiemTHSV.Tong_so_tc_hoc_lai_LT + so_hoc_trinh - so_hoc_trinh_thuc_hanh
                            End If
                            If diem_thi_thuc_hanh >= 0 AndAlso diem_thi_thuc_hanh < QC.Diem_thi_thuc_hanh_dat Then
                                objDiemTHSV.Tong_so_tc_hoc_lai_TH = objDiemTHSV.Tong_so_tc_hoc_lai_TH + so_hoc_trinh_thuc_hanh
                            End If
                        End If
                    End If
                End If
            End If
            ' Exempt courses are marked accumulated even though they never reach the accumulated
            ' sums above.
            If Tich_luy OrElse ghi_chu_hp = "M" Then
                row("Tich_luy") = True
            Else
                row("Tich_luy") = False
            End If
        Catch ex As Exception
            ' Anything already added to objDiemTHSV before the failure stays there, so a row that
            ' fails partway leaves its totals partly updated.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Adds unrounded TBCHP times credits to either the major or the ordinary subtotal, depending
    ''' only on the Mon_chuyen_nganh flag. There is no filtering by note or GPA flag here, unlike
    ''' Fill_TongHopDiem_Chung.
    ''' </summary>
    Private Sub Fill_TongHopDiem_HocBong_CDCNKTBL_Update(ByVal objDiemTHSV As Entity.DiemTongHopSinhVien, ByVal row As System.Data.DataRow)
        Dim la_mon_chuyen_nganh As Boolean
        la_mon_chuyen_nganh = False
        If row.Table.Columns.Contains("Mon_chuyen_nganh") AndAlso row("Mon_chuyen_nganh").ToString() <> "" AndAlso CBool(row("Mon_chuyen_nganh").ToString()) Then
            la_mon_chuyen_nganh = True
        Else
            la_mon_chuyen_nganh = False
        End If
        Dim so_hoc_trinh, diem As Double
        so_hoc_trinh = row("So_hoc_trinh")
        diem = row("TBCHP")
        If la_mon_chuyen_nganh Then
            objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh = objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh + so_hoc_trinh
            objDiemTHSV.Tong_diem_mon_chuyen_nganh10 = objDiemTHSV.Tong_diem_mon_chuyen_nganh10 + diem * so_hoc_trinh
        Else
            objDiemTHSV.Tong_so_hoc_trinh_mon_thuong = objDiemTHSV.Tong_so_hoc_trinh_mon_thuong + so_hoc_trinh
            objDiemTHSV.Tong_diem_mon_thuong10 = objDiemTHSV.Tong_diem_mon_thuong10 + diem * so_hoc_trinh
        End If
    End Sub
    ''' <summary>
    ''' Totals the credits a student had to re-study or retake for graduation review, judged on the
    ''' first-attempt score TBCHP1 and the attempt count. The rules depend on the unit and, for
    ''' DHSPHN2, on the academic year.
    ''' </summary>
    Private Sub Fill_TongHopDiem_HocPhanThiLaiVaHocLaiXetTotNghiep(ByVal objDiemTHSV As Entity.DiemTongHopSinhVien, ByVal row As System.Data.DataRow)
        Dim so_lan_thi As Integer = 1
        Dim diem_thi1, so_hoc_trinh As Double
        If row("So_lan_thi").ToString() <> "" Then
            so_lan_thi = CInt(row("So_lan_thi"))
        End If
        Dim TBCHP_lan_1 As Double
        ' Rows outside the GPA skip everything here, including the D-grade count.
        If Not CBool(row("Khong_tinh_TBCHT")) Then
            so_hoc_trinh = row("So_hoc_trinh")
            ' If Diem_thi1 is missing it stays 0, which in the final branch counts as below any
            ' positive Diem_thi_dat.
            If row.Table.Columns.Contains("Diem_thi1") AndAlso row("Diem_thi1").ToString() <> "" Then
                diem_thi1 = row("Diem_thi1")
            End If
            If row("TBCHP1").ToString() <> "" Then
                TBCHP_lan_1 = row("TBCHP1")
            End If
            ' A row is only considered when the first attempt failed or there was more than one
            ' attempt.
            If (row("TBCHP1").ToString() <> "" And TBCHP_lan_1 < QC.Diem_hoc_phan_dat) Or so_lan_thi > 1 Then
                If Don_vi_su_dung = "DHSPHN2" Then
                    ' The years are compared as strings, which orders "YYYY-YYYY" values by their
                    ' starting year. For example, "2012-2013" is not greater than "2013-2014", so
                    ' it takes the older rule, where note K or any repeat attempt counts as
                    ' re-study.
                    If Not row("Nam_hoc_hp").ToString > "2013-2014" Then
                        If row("Ghi_chu_hp").ToString() = "K" Or so_lan_thi > 1 Then
                            objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep = objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep + so_hoc_trinh
                        End If
                    Else
                        If (TBCHP_lan_1 < QC.Diem_hoc_phan_dat And (row("Ghi_chu_hp").ToString() = "K" Or so_lan_thi > QC.So_lan_thi_lai)) Then
                            objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep = objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep + so_hoc_trinh
                        End If
                    End If
                Else
                    ' For other units, re-study needs a failed first attempt plus either note K or
                    ' more attempts than So_lan_thi_lai+1. With So_lan_thi_lai = 1, that means a
                    ' third attempt.
                    If (TBCHP_lan_1 < QC.Diem_hoc_phan_dat AndAlso (row("Ghi_chu_hp").ToString() = "K" Or so_lan_thi > QC.So_lan_thi_lai + 1)) Then
                        objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep = objDiemTHSV.Tong_so_hoc_trinh_hoc_lai_xet_tot_nghiep + so_hoc_trinh
                        If Not row("Ghi_chu_hp").ToString() = "M" AndAlso Not row("Ghi_chu_hp").ToString() = "NC" AndAlso Not CBool(row("Mon_dk_tn")) Then
                            objDiemTHSV.Tong_so_mon_hoc_lai_ha_xep_loai09 = objDiemTHSV.Tong_so_mon_hoc_lai_ha_xep_loai09 + 1
                        End If
                    Else
                        ' Rows that do not count as re-study count as first-round retakes when the
                        ' first attempt failed and the row is not noted P, or when a repeat
                        ' attempt follows a failed first score or a failed first exam.
                        If (row("TBCHP1").ToString() <> "" And TBCHP_lan_1 < QC.Diem_hoc_phan_dat And row("Ghi_chu_hp").ToString() <> "P") Or (so_lan_thi > 1 And (TBCHP_lan_1 < QC.Diem_hoc_phan_dat Or diem_thi1 < QC.Diem_thi_dat)) Then
                            objDiemTHSV.Tong_so_hoc_trinh_thi_lai_lan1 = objDiemTHSV.Tong_so_hoc_trinh_thi_lai_lan1 + so_hoc_trinh
                            If Not row("Ghi_chu_hp").ToString() = "M" AndAlso Not row("Ghi_chu_hp").ToString() = "NC" AndAlso Not CBool(row("Mon_dk_tn")) Then
                                objDiemTHSV.Tong_so_mon_thi_lai_ha_xep_loai09 = objDiemTHSV.Tong_so_mon_thi_lai_ha_xep_loai09 + 1
                            End If
                        End If
                    End If
                End If
            End If
            ' D and D+ grades are counted for every row inside the GPA, whatever the retake
            ' outcome above.
            If row("Diem_chu").ToString() = "D" Or row("Diem_chu").ToString() = "D+" Then
                objDiemTHSV.Tong_so_mon_hoc_diem_D = objDiemTHSV.Tong_so_mon_hoc_diem_D + 1
            End If
        End If
    End Sub
End Class
End Namespace
