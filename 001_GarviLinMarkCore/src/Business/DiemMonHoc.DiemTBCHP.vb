' Computes one student's course grade for a given exam attempt by building formula strings,
' filling a dictionary of named values, and passing both to CalcEngine.TinhDiem. First, each
' checked component score goes into the dictionary under its cleaned symbol, and either a flat
' weighted formula or a per-group formula is assembled from those symbols. Next, the exam scores
' for the attempt are chosen, and the course type (theory plus practice, practice only, or theory
' only) together with QC.Quy_che picks one candidate formula. A curriculum formula or
' mCong_thuc_tinh_diem_TBCHP can override that choice. The result then passes through per-unit
' adjustments, -1 sentinel handling, scale conversion and rounding, and is returned with the
' formula text and its data.
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity

Namespace Business
Partial Public Class DiemMonHoc

    Public Function DiemTBCHP(ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objDiem As Entity.Diem, ByVal dsThanhPhan As Entity.ThanhPhanDiem, ByVal Cong_thuc_tinh_diem_ctdt As String, ByVal Mon_tot_nghiep As Boolean, ByVal Mon_dieu_kien_tot_nghiep As Boolean, Optional ByVal Tinh_khong_du_dk_thi As Boolean = False) As Entity.DiemHocPhan

        Dim DiemTPTungNhom As Double = 0
        Dim DiemHocPhan As Entity.DiemHocPhan
        ' -1 is the "no score" sentinel for both exam scores, and many later checks compare
        ' against it exactly.
        Dim DiemThiLT As Double = -1
        Dim DiemThiTH As Double = -1
        Dim Du_lieu_tinh_diem As String, Cong_thuc_tren_excel As String
        Dim TBCHP As Double = -1
        Dim DiemHPThuyetMinh As Double = -1
        Dim TongSoThanhPhanSuDung As Integer = 0
        Dim TongtyleThanhPhan As Double = 0, TongDiemNhom As Double = 0, TongTyleNhom As Double = 0
        Dim Diem_truoc_khi_lam_tron As Double = -1

        Cong_thuc_tren_excel = ""
        Dim Cong_thuc_tinh_diem_ly_thuyet As String = "", Cong_thuc_tinh_diem_co_tp As String = "", Cong_thuc_tinh_diem_khong_co_tp As String = "", Cong_thuc_tinh_diem_mac_dinh As String = ""

        Dim dsHeSoBienTapDuLieuDiem_ As New Dictionary(Of String, Object)
        Dim dsTylenhom As New Dictionary(Of String, Object)
        Dim objCalc As New CalcEngine.CalcEngine

        Dim Formula_TP As String = ""
        Dim Formula_Nhom As String = ""
        Dim Formula_CT_Diem_TK As String = ""
        Dim TBC_Nhom_Can_gui As String = ""
        Dim TBC_Thi_Can_gui As String = ""
        Dim Ghi_chu_thi_lan As String = ""
        Dim Ghi_chu_ket_qua As String = ""
        Dim Cam_thi_ly_thuyet As Boolean = False

        ' A student scored without exam eligibility starts with a theory score of 0 rather than
        ' -1, so the formulas below still produce a value.
        If Tinh_khong_du_dk_thi Then DiemThiLT = 0

        '1/ Tinh diem cac thanh phan
        For i As Integer = 0 To dsThanhPhan.Count - 1
            ' Unchecked components are ignored entirely: they add no value, no weight and no group
            ' weight.
            If dsThanhPhan(i).Checked Then
                Ghi_chu_thi_lan = dsThanhPhan(i).Ky_hieu.Trim
                ' The cleaned symbol becomes a variable name in the formula text, so two checked
                ' components whose symbols clean to the same text make Dictionary.Add throw on the
                ' duplicate key.
                Ghi_chu_thi_lan = RemoveDiacritics(Ghi_chu_thi_lan)

                ' The QC flag picks which of the two Diem_max lookups reads the component score; a
                ' negative result means the component has no usable score.
                If QC.Khong_tinh_diem_thanh_phan_rong <> 0 Then
                    Diem_Truoc_khi_lam_tron = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                Else
                    Diem_Truoc_khi_lam_tron = objDiem.dsDiemThanhPhan.Diem_max0(dsThanhPhan(i).ID_thanh_phan)
                End If

                If Diem_Truoc_khi_lam_tron >= 0 Then
                    dsHeSoBienTapDuLieuDiem_.Add(Ghi_chu_thi_lan, Diem_Truoc_khi_lam_tron)
                    dsHeSoBienTapDuLieuDiem_.Add("TyleTP" & Ghi_chu_thi_lan, dsThanhPhan(i).Ty_le)
                    ' Unless QC.Tinh_diem_chuyen_can is 1, components flagged Chuyen_can keep
                    ' their values in the dictionary but add nothing to Formula_TP or the totals.
                    ' Example: A with weight 20 and score 8 plus B with weight 30 and score 6
                    ' gives Formula_TP "A*TyleTPA+B*TyleTPB", TongtyleThanhPhan 50 and
                    ' TongDiemNhom 340.
                    If QC.Tinh_diem_chuyen_can = 1 Then
                        Formula_TP = Formula_TP & Ghi_chu_thi_lan & "*TyleTP" & Ghi_chu_thi_lan & "+"
                        TongtyleThanhPhan += dsThanhPhan(i).Ty_le
                        TongDiemNhom += dsThanhPhan(i).Ty_le * Diem_Truoc_khi_lam_tron
                        TongSoThanhPhanSuDung += 1
                    Else
                        If dsThanhPhan(i).Chuyen_can = False Then
                            Formula_TP = Formula_TP & Ghi_chu_thi_lan & "*TyleTP" & Ghi_chu_thi_lan & "+"
                            TongtyleThanhPhan += dsThanhPhan(i).Ty_le
                            TongDiemNhom += dsThanhPhan(i).Ty_le * Diem_Truoc_khi_lam_tron
                            TongSoThanhPhanSuDung += 1
                        End If
                    End If
                End If

                ' Each group's weight is recorded once, from the first checked component of that
                ' group, whether or not that component has a score.
                If dsTylenhom.ContainsKey("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString) = False Then
                    dsTylenhom.Add("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString, dsThanhPhan(i).Ty_le_nhom)
                    dsHeSoBienTapDuLieuDiem_.Add("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString, dsThanhPhan(i).Ty_le_nhom)
                End If
            End If
        Next
        If Formula_TP <> "" Then
            ' Drops the trailing "+" left by the concatenation loop.
            Formula_TP = Left(Formula_TP, Formula_TP.Length - 1)
        End If

        ' Group formulas are only built when there is no curriculum formula, because a curriculum
        ' formula replaces the default formula later anyway.
        If Cong_thuc_tinh_diem_ctdt = "" Then
            For Each KeyValue As KeyValuePair(Of String, Object) In dsTylenhom 'Tinh Diem cac nhom
                Formula_Nhom = ""
                TBC_Nhom_Can_gui = ""
                For i As Integer = 0 To dsThanhPhan.Count - 1
                    If dsThanhPhan(i).Checked Then
                        Ghi_chu_thi_lan = dsThanhPhan(i).Ky_hieu.Trim
                        Ghi_chu_thi_lan = RemoveDiacritics(Ghi_chu_thi_lan)
                        If KeyValue.Key = "TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString Then
                            If QC.Khong_tinh_diem_thanh_phan_rong <> 0 Then
                                Diem_Truoc_khi_lam_tron = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                            Else
                                Diem_Truoc_khi_lam_tron = objDiem.dsDiemThanhPhan.Diem_max0(dsThanhPhan(i).ID_thanh_phan)
                            End If
                            If Diem_Truoc_khi_lam_tron >= 0 Then
                                ' The divisor collects the weight of every scored component in the
                                ' group, including Chuyen_can ones left out of the numerator when
                                ' Tinh_diem_chuyen_can is not 1.
                                TBC_Nhom_Can_gui = TBC_Nhom_Can_gui & "TyleTP" & Ghi_chu_thi_lan & "+"
                                If QC.Tinh_diem_chuyen_can = 1 Then
                                    Formula_Nhom = Formula_Nhom & Ghi_chu_thi_lan & "*TyleTP" & Ghi_chu_thi_lan & "+"
                                Else
                                    If dsThanhPhan(i).Chuyen_can = False Then
                                        Formula_Nhom = Formula_Nhom & Ghi_chu_thi_lan & "*TyleTP" & Ghi_chu_thi_lan & "+"
                                    End If
                                End If
                            Else
                                Continue For
                            End If
                        End If
                    End If
                Next
                ' Every group's weight counts toward TongTyleNhom, even a group whose components
                ' all lack scores.
                TongTyleNhom += CDbl(KeyValue.Value)
                If Formula_Nhom <> "" Then
                    Formula_Nhom = Left(Formula_Nhom, Formula_Nhom.Length - 1)
                    TBC_Nhom_Can_gui = Left(TBC_Nhom_Can_gui, TBC_Nhom_Can_gui.Length - 1)
                    ' Gives a weighted mean inside the group. With A and B above in one group,
                    ' (8*20+6*30)/(20+30) = 6.8.
                    Formula_Nhom = "(" & Formula_Nhom & ")/(" & TBC_Nhom_Can_gui & ")"
                    ' For this unit, the group mean is evaluated immediately and replaced by its
                    ' rounded literal, so the outer formula holds a number instead of the group
                    ' expression.
                    If Don_vi_su_dung = "CDSPDB" Then
                        DiemTPTungNhom = objCalc.TinhDiem(Formula_Nhom, dsHeSoBienTapDuLieuDiem_)
                        Formula_Nhom = RoundUp(DiemTPTungNhom, 0)
                    End If
                    ' Each group's mean is multiplied by its TyleNhom variable, giving a sum that
                    ' is divided by TongTyleNhom further down.
                    Formula_CT_Diem_TK = Formula_CT_Diem_TK & "(" & Formula_Nhom & ")*" & KeyValue.Key & "+"
                End If
            Next
        End If

        If Formula_CT_Diem_TK <> "" Then Formula_CT_Diem_TK = Left(Formula_CT_Diem_TK, Formula_CT_Diem_TK.Length - 1)


        ' The per-attempt ban flag is read before the branches so that a banned theory exam can
        ' force DiemThiLT to 0 for theory-plus-practice courses.
        Cam_thi_ly_thuyet = objDiem.dsDiemThi.Cam_thi_ly_thuyet(Lan_thi)

        ' Selects which aggregate becomes the component average (TBCBP). It is component-weighted,
        ' e.g. 340/50 = 6.8, or group-weighted. If the total weight is zero, the formula stays
        ' empty.
        If QC.Tinh_theo_ty_le_thanh_phan <> 0 Then ' Tinh theo ty le thanh phan
            dsHeSoBienTapDuLieuDiem_.Add("TongTyleTP", TongtyleThanhPhan)
            If TongtyleThanhPhan > 0 And Formula_TP <> "" Then
                Cong_thuc_tren_excel = "(" & Formula_TP & ")/TongTyleTP"
            End If
        Else
            dsHeSoBienTapDuLieuDiem_.Add("TongTyleNhom", TongTyleNhom)
            dsHeSoBienTapDuLieuDiem_.Add("TongTyleTP", TongtyleThanhPhan)
            If TongTyleNhom > 0 And Formula_CT_Diem_TK <> "" Then
                Cong_thuc_tren_excel = "(" & Formula_CT_Diem_TK & ")/TongTyleNhom"
            End If
        End If

        ' Evaluated even when Cong_thuc_tren_excel is empty, so TBCBP takes whatever TinhDiem
        ' returns for an empty formula.
        Diem_truoc_khi_lam_tron = objCalc.TinhDiem(Cong_thuc_tren_excel, dsHeSoBienTapDuLieuDiem_)

        If Me.Don_vi_su_dung = "CDCNVHBG" Or Me.Don_vi_su_dung = "CDHH1" Or Me.Don_vi_su_dung = "CDCDKT" Or Me.Don_vi_su_dung = "CDVNSING" Or QC.Lam_tron_TBCBP_khi_tinh_diem_TBCHP = "1" Then
            Diem_truoc_khi_lam_tron = RoundUp(Diem_truoc_khi_lam_tron, QC.TBCBP_lam_tron)
        End If
        ' Added after the optional rounding, so every later formula that refers to TBCBP sees the
        ' rounded value.
        dsHeSoBienTapDuLieuDiem_.Add("TBCBP", Diem_truoc_khi_lam_tron)

        ' On a retake marked "NC", the retake score stands if it is at least the first attempt's
        ' score; otherwise the two are averaged. For example, a first score of 6 and a retake of 4
        ' give 5.
        If Lan_thi >= 2 Then
            If objDiem.dsDiemThi.Ghi_chu_thi_lan(Lan_thi) = "NC" Then
                If objDiem.dsDiemThi.Diem_thi_lan(Lan_thi) >= objDiem.dsDiemThi.Diem_thi_lan(1) Or Me.mDon_vi_su_dung = "HVYDHCTVN" Then
                    DiemThiLT = objDiem.dsDiemThi.Diem_thi_lan(Lan_thi)
                Else
                    DiemThiLT = (objDiem.dsDiemThi.Diem_thi_lan(Lan_thi) + objDiem.dsDiemThi.Diem_thi_lan(1)) / 2
                End If
            Else
                DiemThiLT = objDiem.dsDiemThi.Diem_thi_lan(Lan_thi)
            End If
        Else
            DiemThiLT = objDiem.dsDiemThi.Diem_thi_lan(Lan_thi)
        End If
        ' The note of the current attempt drives several overrides below ("R", "B", "K" and
        ' others).
        Ghi_chu_ket_qua = objDiem.dsDiemThi.Ghi_chu_thi_lan(Lan_thi)

        If Me.mDon_vi_su_dung = "DHYTOKYO" Then
            If Ghi_chu_ket_qua = "B" Then
                ' Scales the theory score to 85 percent, e.g. 8 becomes 6.8.
                DiemThiLT = DiemThiLT * 85 / 100
            End If
        End If

        ' The exam's share is 100 minus the weight already taken by components, e.g. 100 - 50 =
        ' 50. With no scored components the exam carries the full 100.
        If QC.Tinh_theo_ty_le_thanh_phan = 1 Then 'Tinh theo ty le thanh phan
            If TongSoThanhPhanSuDung > 0 Then
                dsHeSoBienTapDuLieuDiem_.Add("TyleThiLT", 100 - TongtyleThanhPhan)
            Else
                dsHeSoBienTapDuLieuDiem_.Add("TyleThiLT", 100)
            End If
        Else
            If TongSoThanhPhanSuDung > 0 Then
                dsHeSoBienTapDuLieuDiem_.Add("TyleThiLT", 100 - TongTyleNhom)
            Else
                dsHeSoBienTapDuLieuDiem_.Add("TyleThiLT", 100)
            End If
        End If

        dsHeSoBienTapDuLieuDiem_.Add("Thi_he_so", QC.Thi_he_so)
        dsHeSoBienTapDuLieuDiem_.Add("TBCBP_he_so", QC.TBCBP_he_so)
        dsHeSoBienTapDuLieuDiem_.Add("So_thanh_phan", TongSoThanhPhanSuDung)
        ' Theory-plus-practice branch: both exam scores and the credit counts are put into the
        ' dictionary before any formula refers to them.
        If objDiem.Mon_ly_thuyet_thuc_hanh Then
            If Cam_thi_ly_thuyet Then
                DiemThiLT = 0
            Else
                ' A missing theory score for this attempt is replaced by dsDiemThi.Diem_thi_max
                ' only when a practice score exists for the same attempt.
                If DiemThiLT = -1 And objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(Lan_thi) >= 0 Then
                    DiemThiLT = objDiem.dsDiemThi.Diem_thi_max
                End If
            End If
            dsHeSoBienTapDuLieuDiem_.Add("DiemThiLT", DiemThiLT)

            DiemThiTH = objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(Lan_thi)
            If DiemThiTH = -1 And objDiem.dsDiemThi.Diem_thi_lan(Lan_thi) >= 0 Then ' Mon khong cam thi ly thuyet
                DiemThiTH = objDiem.dsDiemThucHanh.Diem_thuc_hanh_max
            End If
            ' Plain mean of the two exam scores. If either is still -1, the sentinel enters the
            ' mean, but the formula selection below needs both to be non-negative.
            DiemHPThuyetMinh = (DiemThiLT + DiemThiTH) / 2
            dsHeSoBienTapDuLieuDiem_.Add("DiemThiTH", DiemThiTH)
            dsHeSoBienTapDuLieuDiem_.Add("TBCDiemThi", DiemHPThuyetMinh)
            dsHeSoBienTapDuLieuDiem_.Add("So_hoc_trinh", objDiem.So_hoc_trinh)
            dsHeSoBienTapDuLieuDiem_.Add("So_hoc_trinh_ly_thuyet", objDiem.So_hoc_trinh - objDiem.So_hoc_trinh_thuc_hanh)
            dsHeSoBienTapDuLieuDiem_.Add("So_hoc_trinh_thuc_hanh", objDiem.So_hoc_trinh_thuc_hanh)
            If QC.Tinh_theo_ty_le_thanh_phan <> 0 Then
                If Formula_TP <> "" Then
                    TBC_Thi_Can_gui = "(" & Formula_TP & "+DiemThiLT*TyleThiLT)/100"
                Else
                    TBC_Thi_Can_gui = "(DiemThiLT*TyleThiLT)/100"
                End If
            Else
                If Formula_CT_Diem_TK <> "" Then
                    TBC_Thi_Can_gui = "(" & Formula_CT_Diem_TK & "+DiemThiLT*TyleThiLT)/100"
                Else
                    TBC_Thi_Can_gui = "(DiemThiLT*TyleThiLT)/100"
                End If
            End If

            ' Credit-weighted blend: with 3 credits, 1 of them practical, the theory-side average
            ' counts 2/3 and the practice score 1/3.
            Cong_thuc_tinh_diem_ly_thuyet = "((" & TBC_Thi_Can_gui & ")*So_hoc_trinh_ly_thuyet+DiemThiTH*So_hoc_trinh_thuc_hanh)/So_hoc_trinh"
            Cong_thuc_tinh_diem_co_tp = "(" & If(Cong_thuc_tren_excel <> "", Cong_thuc_tren_excel, "TBCBP") & "*TBCBP_he_so+TBCDiemThi*Thi_he_so)/(TBCBP_he_so+Thi_he_so)"
            Cong_thuc_tinh_diem_khong_co_tp = "(TBCBP*TBCBP_he_so+TBCDiemThi*Thi_he_so)/(TBCBP_he_so+Thi_he_so)"
            If Me.mDon_vi_su_dung = "CDASEAN" Then
                Cong_thuc_tinh_diem_khong_co_tp = "((" & Cong_thuc_tren_excel & "+DiemThiTH)/2*TBCBP_he_so+DiemThiLT*Thi_he_so)/(TBCBP_he_so+Thi_he_so)"
            End If

            ' With either exam score missing, no default formula is chosen here, so TBCHP stays -1
            ' unless an override below sets it.
            If DiemThiLT >= 0 And DiemThiTH >= 0 Then

                ' Each listed QC.Quy_che code maps to one of the three candidate formulas. An
                ' unlisted code leaves the default formula empty.
                Select Case QC.Quy_che
                    Case 43, 25, 36, 15, 81, 82, 6125, 4864
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_ly_thuyet
                    Case 40, 14, 13
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_co_tp
                    Case 22, 91, 92, 34, 241, 242, 41, 42
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_khong_co_tp
                End Select
            End If
        ElseIf objDiem.Mon_thuc_hanh Then ' mon chi thuc hanh not mon_ly_thuyet_thuc_hanh 
            If QC.Tinh_theo_ty_le_thanh_phan <> 0 Then 'Tinh theo ty le thanh phan
                If TongtyleThanhPhan > 0 And Formula_TP <> "" Then
                    Cong_thuc_tinh_diem_mac_dinh = "(" & Formula_TP & ")/TongTyleTP"
                End If
            Else
                If TongTyleNhom > 0 And Formula_CT_Diem_TK <> "" Then
                    Cong_thuc_tinh_diem_mac_dinh = "(" & Formula_CT_Diem_TK & ")/TongTyleNhom"
                End If
            End If
            DiemThiTH = objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(Lan_thi)
            dsHeSoBienTapDuLieuDiem_.Add("DiemThiTH", DiemThiTH)
        Else 'Mon ly thuyet
            If Tinh_khong_du_dk_thi Then
                DiemThiLT = 0 'Tinh diem TBCHP cho nhung mon ko du DK thi
            End If

            dsHeSoBienTapDuLieuDiem_.Add("DiemThiLT", DiemThiLT)
            ' The theory-only default weighs components and the exam on a 0-100 weight scale. With
            ' the example totals and an exam of 7, (340+7*50)/100 = 6.9.
            If QC.Tinh_theo_ty_le_thanh_phan = 1 Then Cong_thuc_tinh_diem_ly_thuyet = "(" & Formula_TP & "+DiemThiLT*TyleThiLT)/100" Else Cong_thuc_tinh_diem_ly_thuyet = "(" & Formula_CT_Diem_TK & "+DiemThiLT*TyleThiLT)/100"
            Cong_thuc_tinh_diem_co_tp = "(TBCBP*TBCBP_he_so+DiemThiLT*Thi_he_so)/(TBCBP_he_so + Thi_he_so)"
            ' The component part here is a raw weighted sum, so the divisor multiplies TBCBP_he_so
            ' by TongTyleTP to bring it back to a mean.
            Cong_thuc_tinh_diem_khong_co_tp = "((" & If(Formula_TP <> "", Formula_TP, "0") & ")*TBCBP_he_so+DiemThiLT*Thi_he_so)/(TongTyleTP*TBCBP_he_so+Thi_he_so)"

            If DiemThiLT >= 0 Then


                Select Case QC.Quy_che
                    Case 43, 25, 36, 15, 81, 82, 6125, 4864
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_ly_thuyet
                    Case 40, 22, 13, 91, 92, 34, 241, 242, 41, 42
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_co_tp
                    Case 14
                        Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_khong_co_tp
                End Select
            End If
        End If

        ' Precedence for the formula: curriculum formula first, then mCong_thuc_tinh_diem_TBCHP
        ' "1"/"2"/"3", then the rule-code choice above.
        If Cong_thuc_tinh_diem_ctdt <> "" Then Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_ctdt
        If mCong_thuc_tinh_diem_TBCHP <> "" And Cong_thuc_tinh_diem_ctdt = "" Then
            If mCong_thuc_tinh_diem_TBCHP = "1" Then
                Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_ly_thuyet
            ElseIf mCong_thuc_tinh_diem_TBCHP = "2" Then
                Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_co_tp
            ElseIf mCong_thuc_tinh_diem_TBCHP = "3" Then
                Cong_thuc_tinh_diem_mac_dinh = Cong_thuc_tinh_diem_khong_co_tp
            End If
        End If

        If Cong_thuc_tinh_diem_mac_dinh <> "" Then
            TBCHP = objCalc.TinhDiem(Cong_thuc_tinh_diem_mac_dinh, dsHeSoBienTapDuLieuDiem_)
        End If

        ' A result note "R" sets the grade to the rounded theory score, overriding the formula.
        If Ghi_chu_ket_qua = "R" Then
            TBCHP = RoundUp(DiemThiLT, QC.TBCHP_lam_tron)
        End If
        If Cong_thuc_tinh_diem_ctdt = "" Then
            ' With no component scores at all, the grade falls back to the rounded theory score,
            ' or to the practice score for practice-only courses.
            If objDiem.dsDiemThanhPhan.Count = 0 Then
                If DiemThiTH < 0 Then TBCHP = RoundUp(DiemThiLT, QC.Thi_lam_tron)
                If objDiem.Mon_thuc_hanh Then TBCHP = DiemThiTH : Cong_thuc_tinh_diem_mac_dinh = "TBCHP=DiemThiTH"
            End If
        End If

        ' Per-unit adjustments run after the generic result and can replace it, cap it or clear
        ' it.
        Select Case mDon_vi_su_dung
            Case "DHKTYTHD"
                If objDiem.Mon_ly_thuyet_thuc_hanh Then
                    If DiemThiLT >= 0 And DiemThiTH >= 0 Then
                        ' This unit recomputes the grade directly instead of using the evaluated
                        ' formula: a credit-weighted exam mean scaled to the non-component share,
                        ' plus TongDiemNhom, all over 100.
                        TBCHP = (DiemThiLT * (objDiem.So_hoc_trinh - objDiem.So_hoc_trinh_thuc_hanh) + DiemThiTH * objDiem.So_hoc_trinh_thuc_hanh) / objDiem.So_hoc_trinh
                        TBCHP = (TBCHP * (100 - TongtyleThanhPhan) + TongDiemNhom) / 100
                        Cong_thuc_tinh_diem_mac_dinh = "((DiemThiLT * So_hoc_trinh_LT + DiemThiTH * So_hoc_trinh_TH) / objDiem.So_hoc_trinh) * (100 - TongTyleTP)) + TongDiemTP) / 100"
                    End If
                End If
            Case "DHSPHN"
                If Ghi_chu_ket_qua = "VC" Or Ghi_chu_ket_qua = "B" Or Ghi_chu_ket_qua = "+" Then TBCHP = RoundUp(DiemThiLT, QC.Thi_lam_tron)
                If objDiem.dsDiemThanhPhan.Count = 0 Then TBCHP = RoundUp(DiemThiLT, QC.Thi_lam_tron)
                If Ghi_chu_ket_qua = "K" Or Ghi_chu_ket_qua = "K1" Then TBCHP = 0

                If Lan_thi >= 2 And objDiem.dsDiemThi.Ghi_chu_thi_lan(Lan_thi) = "NC" Then
                    ' A retake marked "NC" is floored at 4 for this unit.
                    If TBCHP < 4 Then TBCHP = 4
                End If

            Case "DHKTNA"
                ' This check reads the member mLan_thi, not the Lan_thi argument.
                If mLan_thi > 1 And QC.Quy_che = 81 Then
                    If TBCHP > 6.5 Then
                        TBCHP = 6.5
                    End If

                End If

                If Ghi_chu_ket_qua = "R" Or Ghi_chu_ket_qua = "B" Or Ghi_chu_ket_qua = "BL" Then
                    TBCHP = RoundUp(DiemThiLT, QC.TBCHP_lam_tron)
                End If
            Case "DHNVHN"
                If objDiem.dsDiemThanhPhan.Count = 0 Then
                    TBCHP = -1
                End If

            Case "DHYTOKYO"
                ' Retakes are capped at 4 unless the first attempt's note is "P" or "P1" or the
                ' current note is "B". Later attempts and repeated courses are capped unless the
                ' note is "NC".
                If Lan_thi = 2 AndAlso objDiem.dsDiemThi.Ghi_chu_thi_lan(1) <> "P" And objDiem.dsDiemThi.Ghi_chu_thi_lan(1) <> "P1" AndAlso TBCHP > 4 And Ghi_chu_ket_qua <> "B" Then
                    TBCHP = 4
                ElseIf Lan_thi > 2 AndAlso TBCHP > 4 And Ghi_chu_ket_qua <> "NC" Then
                    TBCHP = 4
                End If
                If objDiem.Hoc_lai AndAlso TBCHP > 4 And Ghi_chu_ket_qua <> "NC" Then TBCHP = 4
            Case "CDVMU"
                If QC.Diem_thi_dat > 0 Then
                    If DiemThiLT < QC.Diem_thi_dat Then
                        'tinh diem CDVMU
                        TBCHP = 0
                    End If
                End If
            Case "DHCNVT"
                ' Nam_hoc is compared as text, so the cap depends on the year label sorting at or
                ' after the fixed label.
                If Lan_thi >= 2 AndAlso TBCHP > 7 AndAlso Nam_hoc >= "2021-2022" Then TBCHP = 6.9
            Case "DHLDXH"
                If Lan_thi >= 2 AndAlso TBCHP > 7 AndAlso QC.Quy_che = 81 Then TBCHP = 7
            Case "CDVDNA"
                If Mon_thuc_hanh AndAlso TBCHP = -1 AndAlso DiemThiTH >= 0 Then TBCHP = DiemThiTH
            Case "DHMOHN"
                If objDiem.Diem_thuong_mon > 0 Then
                    ' Bonus points are added and the total is clipped at 10.
                    TBCHP += objDiem.Diem_thuong_mon
                    If TBCHP > 10 Then
                        TBCHP = 10
                    End If
                End If
        End Select

        ' When the QC flag is set, a theory score of exactly 0 fails the course regardless of
        ' components.
        If QC.Diem_thi_liet = 1 AndAlso DiemThiLT = 0 Then TBCHP = 0

        ' With no scored components and no exam score of the relevant kind, the grade becomes the
        ' -1 "not computed" sentinel.
        If objDiem.Mon_thuc_hanh Then
            If TongSoThanhPhanSuDung = 0 And DiemThiTH = -1 Then
                TBCHP = -1
            End If
        Else
            If TongSoThanhPhanSuDung = 0 And DiemThiLT = -1 Then
                TBCHP = -1
            End If

        End If

        ' Note "K" turns a not-computed grade into 0.
        If Ghi_chu_ket_qua = "K" AndAlso TBCHP = -1 Then TBCHP = 0

        ' Converts a 100-point entry scale to 10 points, e.g. 85 becomes 8.5; the -1 sentinel is
        ' left alone.
        If Thang_nhap_diem = 100 AndAlso TBCHP <> -1 Then TBCHP = TBCHP / 10

        ' Rounding precision depends on whether the course is a graduation course; otherwise
        ' QC.TBCHP_lam_tron25 chooses QC.LamTron_25 over the normal rounding.
        If Mon_tot_nghiep Then
            TBCHP = RoundUp(TBCHP, QC.TBCHP_tot_nghiep_lam_tron)
        ElseIf QC.TBCHP_lam_tron25 = 1 Then
            TBCHP = QC.LamTron_25(TBCHP)
        Else
            TBCHP = RoundUp(TBCHP, QC.TBCHP_lam_tron)
        End If

        DiemHocPhan = New Entity.DiemHocPhan

        ' The chosen formula and the dictionary values are stored on the result next to the grade
        ' and the note.
        Du_lieu_tinh_diem = ConvertDulieu(Cong_thuc_tinh_diem_mac_dinh, dsHeSoBienTapDuLieuDiem_)
        DiemHocPhan.TBCHP = TBCHP
        DiemHocPhan.Ghi_chu_hp = Ghi_chu_ket_qua
        DiemHocPhan.Cong_thuc_tinh_diem = Cong_thuc_tinh_diem_mac_dinh
        DiemHocPhan.Du_lieu_tinh_diem = Du_lieu_tinh_diem
        Return DiemHocPhan

    End Function

End Class
End Namespace
