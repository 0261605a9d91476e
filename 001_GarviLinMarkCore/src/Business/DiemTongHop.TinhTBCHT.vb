' Aggregates one student's per-course grade rows into a DiemTongHopSinhVien, then turns the totals
' into averages, classifications and a ranking. The Fill_ methods each take one DataRow and mostly
' add to counters or credit-weighted sums on the shared objDiemTHSV, so each row should pass
' through them once. The Tinh_ methods then divide those sums by their credit totals, rounding to
' digit counts taken from QC. Rules specific to one unit are switched on Me.Don_vi_su_dung.
' Tinh_Xep_loai_hoc_tap reads averages already stored on the object, so it must run after they are
' computed.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
Imports GarviLin.Resource.DataTypeResource
Namespace Business
    Partial Public Class DiemTongHop
        ''' <summary>
        ''' Counts the failures that matter for scholarship review. Each check adds 1 to a course
        ''' counter and the row's credits to a credit counter, so one row can raise several counter
        ''' pairs.
        ''' </summary>
        Private Sub Fill_TongHopDiem_HocBong(ByVal objDiemTHSV As DiemTongHopSinhVien, ByVal row As DataRow)
            Dim Diem_thi As Double, Diem_thanh_phan_min As Double, Mon_thuc_hanh As Boolean = False, Mon_ly_thuyet_thuc_hanh As Boolean, Diem_thi_TH As Double
            Dim Mon_chuyen_nganh As Boolean = False
            Mon_ly_thuyet_thuc_hanh = False
            Dim Diem_hoc_phan_dat_xethocbong As Double
            ' Picks the course pass mark. Defence and physical-education courses are matched by
            ' code or by name and always get the standard mark. Other courses get the major-course
            ' mark only when the column exists and holds a true value.
            If row("Ky_hieu").ToString.Contains("GDQP") Or row("Ten_mon").ToString.Contains("quốc phòng") _
                Or row("Ky_hieu").ToString.Contains("GDTC") Or row("Ten_mon").ToString.Contains("thể chất") Then
                Diem_hoc_phan_dat_xethocbong = QC.Diem_hoc_phan_dat_xethocbong
            Else
                If row.Table.Columns.Contains("Mon_chuyen_nganh") AndAlso Not row("Mon_chuyen_nganh").ToString = "" AndAlso CBool(row("Mon_chuyen_nganh").ToString) Then
                    Diem_hoc_phan_dat_xethocbong = QC.Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh
                Else
                    Diem_hoc_phan_dat_xethocbong = QC.Diem_hoc_phan_dat_xethocbong
                End If
            End If
            ' For these two units the name test is ignored. The mark is re-chosen from the major
            ' flag alone, so a defence or physical-education course flagged as major gets the
            ' major mark.
            If Me.Don_vi_su_dung = "DHCNDMHN" Or Me.Don_vi_su_dung = "DHSPHN2" Then
                'Standard
                Diem_hoc_phan_dat_xethocbong = QC.Diem_hoc_phan_dat_xethocbong
                If row.Table.Columns.Contains("Mon_chuyen_nganh") AndAlso Not row("Mon_chuyen_nganh").ToString = "" AndAlso CBool(row("Mon_chuyen_nganh").ToString) Then
                    Diem_hoc_phan_dat_xethocbong = QC.Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh
                End If
            End If
            Dim SoTinChi As Double = row("So_hoc_trinh"), TBCHP As Double = row("TBCHP")
            Dim Diem_so As Double = row("Diem_so")
            ' A missing exam score becomes -1. Every later exam test requires a score of at least
            ' 0, so a course with no score is never counted as failing an exam.
            If Not row("Diem_thi").ToString = "" Then
                Diem_thi = row("Diem_thi")
            Else
                Diem_thi = -1
            End If
            If Not row("Diem_thi_TH").ToString = "" Then
                Diem_thi_TH = row("Diem_thi_TH")
            Else
                Diem_thi_TH = -1
            End If
            Diem_thanh_phan_min = row("Diem_thanh_phan_min")
            ' Empty flags keep their False defaults. A non-empty value is converted implicitly to
            ' Boolean.
            If Not row("Mon_thuc_hanh").ToString = "" Then
                Mon_thuc_hanh = row("Mon_thuc_hanh")
            End If
            If Not row("Mon_ly_thuyet_thuc_hanh").ToString = "" Then
                Mon_ly_thuyet_thuc_hanh = row("Mon_ly_thuyet_thuc_hanh")
            End If
            ' A threshold of 0 or less turns this check off. Example: mark 5.0, TBCHP 4.5 and 3
            ' credits add 1 course and 3 credits to the course-fail counters.
            If Not CBool(row("Khong_tinh_TBCHT").ToString) And TBCHP < Diem_hoc_phan_dat_xethocbong And Diem_hoc_phan_dat_xethocbong > 0 And (Not CBool(row("Khong_tinh_TBCHT").ToString) Or Me.Don_vi_su_dung = "DHCNDMHN") Then
                objDiemTHSV.Tong_so_mon_khong_dat_tbchp += 1
                objDiemTHSV.Tong_so_hoc_trinh_khong_dat_tbchp += SoTinChi
            End If
            ' Applies a second test to major courses against the major mark. It counts only when
            ' the first test did not already count the row, so the same course is not added twice.
            If Not CBool(row("Khong_tinh_TBCHT").ToString) And Not row("Mon_chuyen_nganh").ToString = "" AndAlso CBool(row("Mon_chuyen_nganh")) Then
                'CDC
                If TBCHP < QC.Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh And QC.Diem_hoc_phan_dat_xethocbong_mon_chuyen_nganh > 0 And Not (TBCHP < Diem_hoc_phan_dat_xethocbong And Diem_hoc_phan_dat_xethocbong > 0) Then
                    objDiemTHSV.Tong_so_mon_khong_dat_tbchp += 1
                    objDiemTHSV.Tong_so_hoc_trinh_khong_dat_tbchp += SoTinChi
                End If
            End If

            ' Exam-fail test for theory-only courses. Practical and mixed courses are left to the
            ' checks below.
            If Not CBool(row("Khong_tinh_TBCHT").ToString) And Diem_thi < QC.Diem_thi_dat_xethocbong And Diem_thi >= 0 And QC.Diem_thi_dat_xethocbong > 0 And Not Mon_thuc_hanh And Not Mon_ly_thuyet_thuc_hanh Then
                objDiemTHSV.Tong_so_mon_khong_dat_thi += 1
                objDiemTHSV.Tong_so_hoc_trinh_khong_dat_thi += SoTinChi
            End If
            ' Mixed theory/practice courses need both scores present, and at least one of them
            ' below the exam mark.
            If Not CBool(row("Khong_tinh_TBCHT").ToString) And (Diem_thi < QC.Diem_thi_dat_xethocbong Or Diem_thi_TH < QC.Diem_thi_dat_xethocbong) And Diem_thi_TH >= 0 And Diem_thi >= 0 And QC.Diem_thi_dat_xethocbong > 0 And Mon_ly_thuyet_thuc_hanh Then
                'Mon_ly_thuyet_thuc_hanh
                If Me.Don_vi_su_dung = "DHLDXH" Then
                    ' At this unit the course fails only if the average of the two parts, rounded
                    ' up to one decimal, is still below the mark. Example: mark 5, theory 4 and
                    ' practice 7 average 5.5, so the course is not counted. Other units count it
                    ' because one part is below the mark.
                    If RoundUp((Diem_thi + Diem_thi_TH) / 2, 1) < QC.Diem_thi_dat_xethocbong Then
                        objDiemTHSV.Tong_so_mon_khong_dat_thi += 1
                        objDiemTHSV.Tong_so_hoc_trinh_khong_dat_thi += SoTinChi
                    End If
                Else
                    objDiemTHSV.Tong_so_mon_khong_dat_thi += 1
                    objDiemTHSV.Tong_so_hoc_trinh_khong_dat_thi += SoTinChi
                End If
            End If
            ' Runs on its own, with a fixed cutoff of 4. It does not look at Khong_tinh_TBCHT or
            ' the QC marks, so it can add to the same counters the block above already increased.
            If Me.Don_vi_su_dung = "HVYDHCTVN" Then
                'Mon_ly_thuyet_thuc_hanh
                If Mon_ly_thuyet_thuc_hanh Then
                    If (Diem_thi_TH < 4 And Diem_thi_TH >= 0) Or (Diem_thi < 4 And Diem_thi >= 0) Then
                        objDiemTHSV.Tong_so_mon_khong_dat_thi += 1
                        objDiemTHSV.Tong_so_hoc_trinh_khong_dat_thi += SoTinChi
                    End If
                End If
            End If
            ' A negative minimum component score is skipped, and so is a zero or negative QC mark.
            If Not CBool(row("Khong_tinh_TBCHT").ToString) And Diem_thanh_phan_min < QC.Diem_kiem_tra_dat_xethocbong And Diem_thanh_phan_min >= 0 And QC.Diem_kiem_tra_dat_xethocbong > 0 Then
                objDiemTHSV.Tong_so_mon_khong_dat_kiem_tra += 1
                objDiemTHSV.Tong_so_hoc_trinh_khong_dat_kiem_tra += SoTinChi
            End If
        End Sub
        ''' <summary>
        ''' Adds credit-weighted totals for major courses on both scales, which
        ''' Tinh_TBCHT_mon_chuyen_nganh later divides. Example: TBCHP 8, Diem_so 3.5 and 3 credits
        ''' add 24, 10.5 and 3.
        ''' </summary>
        Private Sub Fill_TongHopDiem_MonChuyenNganh(ByVal objDiemTHSV As DiemTongHopSinhVien, ByVal row As DataRow)
            Dim SoTinChi As Double = row("So_hoc_trinh"), TBCHP As Double = row("TBCHP")
            Dim Diem_so As Double = row("Diem_so")
            If Not CBool(row("Khong_tinh_TBCHT")) Then
                If Not row("Mon_chuyen_nganh").ToString = "" AndAlso CBool(row("Mon_chuyen_nganh")) Then
                    'CDC(Mon_thuong or Mon_chuyen_nganh)
                    objDiemTHSV.Tong_diem_mon_chuyen_nganh10 += TBCHP * SoTinChi
                    objDiemTHSV.Tong_diem_mon_chuyen_nganh4 += Diem_so * SoTinChi
                    objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh += SoTinChi
                End If
            End If
        End Sub
        ''' <summary>
        ''' Sorts one row into regular, thesis, condition and graduation buckets. It records names
        ''' and scores for each bucket, and uses the Ghi_chu_hp value "M" to keep a row out of the
        ''' sums.
        ''' </summary>
        Private Sub Fill_TongHopDiem_TotNghiep(ByVal objDiemTHSV As DiemTongHopSinhVien, ByVal row As DataRow, ByVal Nam_hoc_cuoi As String)
            Dim mTen_mon_khoa_luan As String = ""
            Dim mGhi_chu_hoc_phan As String = ""
            mTen_mon_khoa_luan = row("Ten_mon").ToString
            mGhi_chu_hoc_phan = row("Ghi_chu_hp").ToString
            Dim SoTinChi As Double = row("So_hoc_trinh"), TBCHP As Double = row("TBCHP")
            Dim Diem_so As Double = row("Diem_so")
            If mGhi_chu_hoc_phan = "M" Then
                ' Writes the exclusion flag back onto the DataRow itself. Any later code that
                ' reads this row sees the row as excluded.
                row("Khong_tinh_TBCHT") = True
            End If
            If Not CBool(row("Khong_tinh_TBCHT")) Then
                ' A regular course is one that is not thesis, condition or graduation. Only a
                ' passed regular course, with TBCHP at or above Diem_hoc_phan_dat, enters the
                ' regular-course sums.
                If Not CBool(row("Mon_khoa_luan")) And Not CBool(row("Mon_dk_tn")) And Not CBool(row("Mon_tot_nghiep")) Then
                    'Mon_thuong
                    If TBCHP >= QC.Diem_hoc_phan_dat Then
                        objDiemTHSV.Tong_diem_mon_thuong10 += TBCHP * SoTinChi
                        objDiemTHSV.Tong_diem_mon_thuong4 += Diem_so * SoTinChi
                        objDiemTHSV.Tong_so_hoc_trinh_mon_thuong += SoTinChi
                    End If
                End If
            End If
            'Mon_khoa_luan
            If CBool(row("Mon_khoa_luan")) And Not (mGhi_chu_hoc_phan = "M") Then
                objDiemTHSV.Tong_diem_mon_khoa_luan10 += TBCHP * SoTinChi
                objDiemTHSV.Tong_diem_mon_khoa_luan4 += Diem_so * SoTinChi
                objDiemTHSV.Tong_so_hoc_trinh_mon_khoa_luan += SoTinChi
                ' These fields are overwritten by each thesis row, so the last such row processed
                ' wins.
                objDiemTHSV.TBCHT10_mon_khoa_luan = TBCHP
                objDiemTHSV.TBCHT4_mon_khoa_luan = Diem_so
                objDiemTHSV.Ten_mon_khoa_luan = mTen_mon_khoa_luan
                objDiemTHSV.Xet_hoc_phan_tot_nghiep = True
                ' Passing only ever sets this flag to True, never back to False. One passing
                ' thesis or graduation row is enough.
                If TBCHP >= QC.Diem_hp_tot_nghiep_dat Then
                    objDiemTHSV.Dat_hoc_phan_tot_nghiep = True
                End If
            End If

            'Mon_dk_tn (mon_dieu_kien)
            If CBool(row("Mon_dk_tn")) Then
                If mGhi_chu_hoc_phan <> "M" Then
                    'DK4
                    objDiemTHSV.Tong_diem_mon_dieu_kien10 += TBCHP * SoTinChi
                    objDiemTHSV.Tong_diem_mon_dieu_kien4 += Diem_so * SoTinChi
                    objDiemTHSV.Tong_so_hoc_trinh_mon_dieu_kien += SoTinChi
                End If
                ' Fills up to three name/score slots in order. A fourth or later row overwrites
                ' slot 3. Slots are filled even for "M" rows, although those rows stay out of the
                ' sums.
                If objDiemTHSV.Ten_mon_DK1 = "" Then
                    objDiemTHSV.Ten_mon_DK1 = mTen_mon_khoa_luan
                    objDiemTHSV.TBCHP_Mon_DK1 = TBCHP
                Else
                    If objDiemTHSV.Ten_mon_DK2 = "" Then
                        objDiemTHSV.Ten_mon_DK2 = mTen_mon_khoa_luan
                        objDiemTHSV.TBCHP_Mon_DK2 = TBCHP
                    Else
                        objDiemTHSV.Ten_mon_DK3 = mTen_mon_khoa_luan
                        objDiemTHSV.TBCHP_Mon_DK3 = TBCHP
                    End If
                End If
                'End DK4
            End If

            If CBool(row("Mon_tot_nghiep")) Then
                'CDC
                If mGhi_chu_hoc_phan <> "M" Then
                    objDiemTHSV.Tong_diem_mon_tot_nghiep10 += TBCHP * SoTinChi
                    objDiemTHSV.Tong_diem_mon_tot_nghiep4 += Diem_so * SoTinChi
                    objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep += SoTinChi
                End If
                'End CDC
                objDiemTHSV.Xet_hoc_phan_tot_nghiep = True
                If TBCHP >= QC.Diem_hp_tot_nghiep_dat Then
                    objDiemTHSV.Dat_hoc_phan_tot_nghiep = True
                End If
                'Add hoc phan tot nghiep 
                If objDiemTHSV.Ten_mon_TN1 = "" Then
                    objDiemTHSV.Ten_mon_TN1 = mTen_mon_khoa_luan
                    objDiemTHSV.TBCHP_Mon_TN1 = TBCHP
                Else
                    If objDiemTHSV.Ten_mon_TN2 = "" Then
                        objDiemTHSV.Ten_mon_TN2 = mTen_mon_khoa_luan
                        objDiemTHSV.TBCHP_Mon_TN2 = TBCHP
                    Else
                        objDiemTHSV.Ten_mon_TN3 = mTen_mon_khoa_luan
                        objDiemTHSV.TBCHP_Mon_TN3 = TBCHP
                    End If
                End If
            End If
            ' Splits graduation courses into theory and practical sums by the Mon_thuc_hanh flag.
            If CBool(row("Mon_tot_nghiep")) And Not CBool(row("Mon_thuc_hanh")) And Not (mGhi_chu_hoc_phan = "M") Then
                objDiemTHSV.Tong_diem_mon_tot_nghiep_LT10 += TBCHP * SoTinChi
                objDiemTHSV.Tong_diem_mon_tot_nghiep_LT4 += Diem_so * SoTinChi
                objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_LT += SoTinChi
            End If
            If CBool(row("Mon_tot_nghiep")) And CBool(row("Mon_thuc_hanh")) And Not (mGhi_chu_hoc_phan = "M") Then
                objDiemTHSV.Tong_diem_mon_tot_nghiep_TH10 += TBCHP * SoTinChi
                objDiemTHSV.Tong_diem_mon_tot_nghiep_TH4 += Diem_so * SoTinChi
                objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_TH += SoTinChi
            End If
            If CBool(row("Mon_tot_nghiep")) AndAlso Not (mGhi_chu_hoc_phan = "M") Then
                ' The string count is converted for the numeric comparison. More than one attempt
                ' counts as a retake against the graduation classification.
                If Not row("So_lan_thi").ToString = "" AndAlso row("So_lan_thi").ToString > 1 Then
                    objDiemTHSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai += 1
                End If
            End If
        End Sub

        ''' <summary>
        ''' Full-course averages: credit-weighted sums divided by total credits, rounded by QC.
        ''' Example: Tong_diem10 240 over 30 credits gives 8.0, and a scholarship bonus of 0.2 makes
        ''' 8.2. With zero credits nothing is changed.
        ''' </summary>
        Private Sub Tinh_TBCHT_toan_khoa(ByVal objDiemTHSV As DiemTongHopSinhVien, Xet_hoc_bong As Boolean)
            If objDiemTHSV.Tong_so_hoc_trinh > 0 Then
                objDiemTHSV.TBCHT4 = RoundUp(objDiemTHSV.Tong_diem4 / objDiemTHSV.Tong_so_hoc_trinh, QC.TBCHT_lam_tron_thang4)
                objDiemTHSV.TBCHT10 = RoundUp(objDiemTHSV.Tong_diem10 / objDiemTHSV.Tong_so_hoc_trinh, QC.TBCHT_lam_tron)
                objDiemTHSV.TBCHT10 += objDiemTHSV.Diem_thuong_xet_hoc_bong
                Select Case Me.Don_vi_su_dung
                    Case "DHDAINAM"
                        objDiemTHSV.TBCHT10 = objDiemTHSV.TBCHT10 + objDiemTHSV.Diem_thuong_toan_khoa
                        ' At this unit, after the full-course bonus, a value passing
                        ' Check_lamTron_95 is rounded with LamTron_95 and a note is written to
                        ' Ghi_chu.
                        If QuyChe.Check_lamTron_95(objDiemTHSV.TBCHT10) Then
                            objDiemTHSV.TBCHT10 = QuyChe.LamTron_95(objDiemTHSV.TBCHT10)
                            objDiemTHSV.Ghi_chu = "Làm tròn điểm lên 0.05"
                        End If
                    Case "CDCNKTBL_Update"
                        ' Replaces TBCHT10, including the bonus just added, with the helper's
                        ' average of two group averages.
                        If Xet_hoc_bong Then Tinh_TBCHT_HocBong_CDCNKTBL_Update(objDiemTHSV)
                End Select
            End If
        End Sub
        ''' <summary>
        ''' Looks up the classification on both scales from TBCHT4 and TBCHT10. It may then lower
        ''' both by one level when the demotion rules return a note.
        ''' </summary>
        Private Sub Tinh_Xep_loai_hoc_tap(ByVal objDiemTHSV As DiemTongHopSinhVien, ByVal Ha_bac_xep_loai As Boolean)
            Dim Diem_hoc_vu As New DiemHocVu(mID_he, "")
            Dim ghi_chu_ha_xep_loai As String
            Dim xep_loai_thangdiem10 As New Xeploaihoctap_thangdiem10, Xeploaihoctap_thangdiem4 As New XepLoaiHocTap
            Xeploaihoctap_thangdiem4 = dsXepLoaiHocTap.XepLoaiHocTapThang4(objDiemTHSV.TBCHT4)
            xep_loai_thangdiem10 = dsXepLoaiHocTap10.XepLoaiHocTapThang10(objDiemTHSV.TBCHT10)

            ' Gathers the demotion inputs under fixed keys for HaBacXepHangTotNghiepTheoQuyChe.
            Dim dsHaBacXepLoai As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
            dsHaBacXepLoai.Add("Muc_xu_ly_ky_luat", objDiemTHSV.Muc_xu_ly_ky_luat)
            dsHaBacXepLoai.Add("Phan_tram_hoc_lai_xet_tot_nghiep", objDiemTHSV.Phan_tram_hoc_lai_xet_tot_nghiep)
            dsHaBacXepLoai.Add("Phan_tram_thi_lai_xet_tot_nghiep", objDiemTHSV.Phan_tram_thi_lai_xet_tot_nghiep)
            dsHaBacXepLoai.Add("SoMon_ThiLai_HocLai_Hatotnghiep", objDiemTHSV.SoMon_ThiLai_HocLai_Hatotnghiep)
            dsHaBacXepLoai.Add("Tong_so_mon_hoc_diem_D", objDiemTHSV.Tong_so_mon_hoc_diem_D)
            If Ha_bac_xep_loai Then
                ghi_chu_ha_xep_loai = Diem_hoc_vu.HaBacXepHangTotNghiepTheoQuyChe(dsHaBacXepLoai)
            End If
            ' When demotion was not requested the note stays Nothing, which Visual Basic treats as
            ' equal to "", so no demotion happens. A non-empty note replaces any earlier Ghi_chu,
            ' such as the rounding note.
            If ghi_chu_ha_xep_loai <> "" Then
                Xeploaihoctap_thangdiem4 = dsXepLoaiHocTap.HaBacXepLoaiThang4(Xeploaihoctap_thangdiem4)
                xep_loai_thangdiem10 = dsXepLoaiHocTap10.HaBacXepLoaiThang10(xep_loai_thangdiem10)
                objDiemTHSV.Ghi_chu = ghi_chu_ha_xep_loai
            End If
            ' A negative ID means no classification matched, and the previous values on the object
            ' are kept.
            If Xeploaihoctap_thangdiem4.ID_xep_loai >= 0 Then
                objDiemTHSV.ID_xep_loai4 = Xeploaihoctap_thangdiem4.ID_xep_loai : objDiemTHSV.Xep_loai4 = Xeploaihoctap_thangdiem4.Xep_loai : objDiemTHSV.Xep_loai4_en = Xeploaihoctap_thangdiem4.Xep_loai_en
            End If
            If xep_loai_thangdiem10.ID_xep_loai >= 0 Then
                objDiemTHSV.ID_xep_loai10 = xep_loai_thangdiem10.ID_xep_loai : objDiemTHSV.Xep_loai10 = xep_loai_thangdiem10.Xep_loai : objDiemTHSV.Xep_loai10_en = xep_loai_thangdiem10.Xep_loai_en
            End If
        End Sub
        ''' <summary>
        ''' Cumulative averages over accumulated credits. For graduation both scales use the
        ''' graduation rounding digits; otherwise each scale uses its own setting.
        ''' </summary>
        Private Sub Tinh_TBCHT_tich_luy(ByVal objDiemTHSV As DiemTongHopSinhVien, ByVal Tot_nghiep As Boolean)
            If objDiemTHSV.Tong_so_hoc_trinh_tich_luy > 0 Then
                If Tot_nghiep Then
                    objDiemTHSV.TBCHT4_tich_luy = RoundUp(objDiemTHSV.Tong_diem4_tich_luy / objDiemTHSV.Tong_so_hoc_trinh_tich_luy, QC.TBCHT_tot_nghiep_lam_tron)
                    objDiemTHSV.TBCHT10_tich_luy = RoundUp(objDiemTHSV.Tong_diem10_tich_luy / objDiemTHSV.Tong_so_hoc_trinh_tich_luy, QC.TBCHT_tot_nghiep_lam_tron)
                Else
                    objDiemTHSV.TBCHT4_tich_luy = RoundUp(objDiemTHSV.Tong_diem4_tich_luy / objDiemTHSV.Tong_so_hoc_trinh_tich_luy, QC.TBCHT_lam_tron_thang4)
                    objDiemTHSV.TBCHT10_tich_luy = RoundUp(objDiemTHSV.Tong_diem10_tich_luy / objDiemTHSV.Tong_so_hoc_trinh_tich_luy, QC.TBCHT_lam_tron)
                End If
                'ID_xep_loai
                Dim idx4 As Integer = dsXepLoaiHocTap.Tim_idx(objDiemTHSV.TBCHT4_tich_luy)
                Dim idx10 As Integer = dsXepLoaiHocTap10.Tim_idx(objDiemTHSV.TBCHT10_tich_luy)
                ' A negative index means the average fell outside every band, and that scale's
                ' fields are left unchanged.
                If idx4 >= 0 Then objDiemTHSV.ID_xep_loai_tich_luy4 = dsXepLoaiHocTap(idx4).ID_xep_loai : objDiemTHSV.Xep_loai_tich_luy4 = dsXepLoaiHocTap(idx4).Xep_loai : objDiemTHSV.Xep_loai_tich_luy4_en = dsXepLoaiHocTap(idx4).Xep_loai_en
                If idx10 >= 0 Then objDiemTHSV.ID_xep_loai_tich_luy10 = dsXepLoaiHocTap10(idx10).ID_xep_loai : objDiemTHSV.Xep_loai_tich_luy10 = dsXepLoaiHocTap10(idx10).Xep_loai : objDiemTHSV.Xep_loai_tich_luy10_en = dsXepLoaiHocTap10(idx10).Xep_loai_en
                ' Regulations 43 and 81, with the scale setting at 0, rank by the scale-10
                ' average. Every other case ranks by the scale-4 average.
                If (QC.Quy_che = 43 Or QC.Quy_che = 81) And QC.Xet_canh_bao_va_xep_hang_theo_thang_diem = 0 Then
                    objDiemTHSV.ID_xep_hang = dsXepHangHocLuc.IDXepHangHocLuc(objDiemTHSV.TBCHT10_tich_luy)
                    objDiemTHSV.Xep_hang = dsXepHangHocLuc.TenXepHangHocLuc(objDiemTHSV.TBCHT10_tich_luy)
                Else
                    objDiemTHSV.ID_xep_hang = dsXepHangHocLuc.IDXepHangHocLuc(objDiemTHSV.TBCHT4_tich_luy)
                    objDiemTHSV.Xep_hang = dsXepHangHocLuc.TenXepHangHocLuc(objDiemTHSV.TBCHT4_tich_luy)
                End If
                ' The training year is derived from accumulated credits and the average credits
                ' per year.
                objDiemTHSV.Nam_dao_tao = dsXepHangNamDaoTao.TinhNamDaoTao(objDiemTHSV.Tong_so_hoc_trinh_tich_luy, mSo_tin_chi_trung_binh_nam, QuyChe.Quy_che)
            End If
        End Sub
        ''' <summary>
        ''' Averages the major-course and regular-course scale-10 averages. The regular one is
        ''' stored in TBCHT4_mon_chuyen_nganh. Example: 8.0 and 7.0 give 7.5. A field whose credit
        ''' total is zero keeps its existing value and still enters the mean.
        ''' </summary>
        Private Sub Tinh_TBCHT_HocBong_CDCNKTBL_Update(ByVal objDiemTHSV As DiemTongHopSinhVien)
            If objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh > 0 Then objDiemTHSV.TBCHT10_mon_chuyen_nganh = RoundUp(objDiemTHSV.Tong_diem_mon_chuyen_nganh10 / objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh, QC.TBCHT_lam_tron)
            If objDiemTHSV.Tong_so_hoc_trinh_mon_thuong > 0 Then objDiemTHSV.TBCHT4_mon_chuyen_nganh = RoundUp(objDiemTHSV.Tong_diem_mon_thuong10 / objDiemTHSV.Tong_so_hoc_trinh_mon_thuong, QC.TBCHT_lam_tron)
            objDiemTHSV.TBCHT10 = RoundUp((objDiemTHSV.TBCHT10_mon_chuyen_nganh + objDiemTHSV.TBCHT4_mon_chuyen_nganh) / 2, QC.TBCHT_lam_tron)
        End Sub
        ''' <summary>
        ''' Divides the sums built by Fill_TongHopDiem_TotNghiep. With no regular-course credits the
        ''' fields are left unchanged.
        ''' </summary>
        Private Sub Tinh_TBCHT_mon_thuong(ByVal objDiemTHSV As DiemTongHopSinhVien)
            If objDiemTHSV.Tong_so_hoc_trinh_mon_thuong > 0 Then
                objDiemTHSV.TBCHT4_mon_thuong = RoundUp(objDiemTHSV.Tong_diem_mon_thuong4 / objDiemTHSV.Tong_so_hoc_trinh_mon_thuong, QC.TBCHT_lam_tron_thang4)
                objDiemTHSV.TBCHT10_mon_thuong = RoundUp(objDiemTHSV.Tong_diem_mon_thuong10 / objDiemTHSV.Tong_so_hoc_trinh_mon_thuong, QC.TBCHT_lam_tron)
            End If
        End Sub

        ''' <summary>
        ''' Divides the sums built by Fill_TongHopDiem_MonChuyenNganh, and skips the division when
        ''' there are no major-course credits.
        ''' </summary>
        Private Sub Tinh_TBCHT_mon_chuyen_nganh(ByVal objDiemTHSV As DiemTongHopSinhVien)
            If objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh > 0 Then
                objDiemTHSV.TBCHT4_mon_chuyen_nganh = RoundUp(objDiemTHSV.Tong_diem_mon_chuyen_nganh4 / objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh, QC.TBCHT_lam_tron_thang4)
                objDiemTHSV.TBCHT10_mon_chuyen_nganh = RoundUp(objDiemTHSV.Tong_diem_mon_chuyen_nganh10 / objDiemTHSV.Tong_so_hoc_trinh_mon_chuyen_nganh, QC.TBCHT_lam_tron)
            End If
        End Sub

    End Class
End Namespace
