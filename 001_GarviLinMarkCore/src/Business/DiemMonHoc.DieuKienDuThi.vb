' Decides whether a student is barred from the final exam of a course, returning the reasons as
' text, and computes the partial average grade that decision uses. KhongDuDieuKienDuThi reads
' absences from the first attendance record and walks the checked grade components to count graded
' tests, weak tests and zero grades. It calls DiemTBCBP for the weighted average, compares each
' figure with thresholds on QC, and passes the reason strings to Lydo_KhongDuDieuKienDuThi.
' DiemTBCBP builds formula text from component symbols and weights and evaluates it with a
' parameter dictionary through CalcEngine. Several branches depend on the unit code in
' mDon_vi_su_dung or Don_vi_su_dung and on the formula in mCong_thuc_tinh_diem_TBCHP, which are
' set outside these methods.
Imports GarviLin.CalcEngine
Namespace Business
Partial Public Class DiemMonHoc

    ''' <summary>KhongDuDieuKienDuThi</summary>
    ''' <param name="dsThanhPhan"></param>
    ''' <param name="objDiem"></param>
    ''' <param name="Cong_thuc_tinh_diem_TBCBP"></param>
    ''' <param name="Mon_thuc_hanh"></param>
    ''' <param name="Mon_ly_thuyet_thuc_hanh"></param>
    ''' <returns>Chuỗi ký tự</returns>
    ''' <remarks></remarks>
    Public Function KhongDuDieuKienDuThi(ByVal dsThanhPhan As Entity.ThanhPhanDiem, ByVal objDiem As Entity.Diem, ByVal Cong_thuc_tinh_diem_TBCBP As String, ByVal Mon_thuc_hanh As Boolean, ByVal Mon_ly_thuyet_thuc_hanh As Boolean, ByRef Khong_thi_lan1 As Boolean) As String
        Try
            Dim Khong_duoc_thi, Diem_TBCBP_L, Lydo_khong_so_tiet_nghi, Lydo_thieu_bai_thuc_hanh, Lydo_Diem_chuyen_can, Lydo_Diem_khong, Lydo_Nghi_qua_nhieu, Lydo_khong_du_diem_kiem_tra, Lydo_Khong_du_bai_kiem_tra As String
            Dim So_tiet_nghi_lt, So_tiet_nghi_th, So_tiet_nghi_tthd As Double
            Dim Thieu_bai_thuc_hanh As Byte
            Dim Co_diem_khong, Loc_thi As Boolean
            Dim i, So_bai_kiem_tra As Integer
            Dim Ty_le_nghi As Double
            Dim Diem_qua_trinh, Diem_thanh_phan, Diem_chuyen_can, Diem_qua_trinh_TH, TB_tong_cac_diem_TP, tb_tong_cac_diem_TP_TH As Double
            Dim Du_diem_thanh_phan As Boolean
            Dim So_bai_diem_qua_trinh_kem, So_bai_kiem_tra_kem, So_bai_kiem_tra_TP_TH, So_tiet_nghi_TH_NGuyen, So_bai_thanh_phan As Integer
            Dim Lydo_Le_thi As String
            Dim chuoi_diem_thanh_phan As String

            ' Each reason starts empty, and it stays empty unless its check fires later in the
            ' method.
            Khong_duoc_thi = ""
            Lydo_khong_so_tiet_nghi = ""
            Diem_TBCBP_L = ""
            Lydo_thieu_bai_thuc_hanh = ""
            Lydo_Diem_chuyen_can = ""
            Lydo_Diem_khong = ""
            Lydo_Nghi_qua_nhieu = ""
            Lydo_khong_du_diem_kiem_tra = ""
            Lydo_Khong_du_bai_kiem_tra = ""
            Lydo_Le_thi = ""
            So_tiet_nghi_lt = 0
            So_tiet_nghi_tthd = 0
            Thieu_bai_thuc_hanh = 0
            Diem_chuyen_can = 0
            Du_diem_thanh_phan = False
            Co_diem_khong = False
            So_bai_kiem_tra_kem = 0
            So_bai_kiem_tra = 0
            Ty_le_nghi = 0
            Diem_thanh_phan = 0
            Loc_thi = False
            So_bai_diem_qua_trinh_kem = 0
            So_tiet_nghi_th = 0
            Diem_qua_trinh = 0
            Diem_qua_trinh_TH = 0
            tb_tong_cac_diem_TP_TH = 0
            TB_tong_cac_diem_TP = 0
            So_tiet_nghi_TH_NGuyen = 0
            chuoi_diem_thanh_phan = ""

            ' Only the first attendance record is read. With no records every absence percentage
            ' stays 0, so no absence reason can fire.
            If objDiem.dsDiemDanh.Count > 0 Then
                ' The denominator depends on the unit. CDHH1 uses theory periods, CDDTWHD and
                ' CDCDKT use So_tiet, and every other unit uses theory plus practice. For example,
                ' 9 absences over 30+15 periods give 20.
                If objDiem.dsDiemDanh(0).So_tiet_nghi > 0 And (objDiem.So_tiet_ly_thuyet > 0 Or objDiem.So_tiet_thuc_hanh > 0) Then
                    Select Case mDon_vi_su_dung
                        Case "CDHH1"
                            If objDiem.So_tiet_ly_thuyet > 0 Then
                                So_tiet_nghi_lt = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi / objDiem.So_tiet_ly_thuyet * 100, 2)
                            Else
                                ' Without theory periods the absence is measured against the practice periods.
                                So_tiet_nghi_lt = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi / objDiem.So_tiet_thuc_hanh * 100, 2)
                            End If
                        Case "CDDTWHD", "CDCDKT"
                            So_tiet_nghi_lt = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi / objDiem.So_tiet * 100, 2)
                        Case Else
                            So_tiet_nghi_lt = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi / (objDiem.So_tiet_ly_thuyet + objDiem.So_tiet_thuc_hanh) * 100, 2)
                    End Select

                End If

                ' The practice percentage is first taken from the overall absence count, for
                ' example 6 of 20 practice periods gives 30. The next block overwrites it when a
                ' practice-only absence count exists.
                If objDiem.dsDiemDanh(0).So_tiet_nghi > 0 And objDiem.So_tiet_thuc_hanh > 0 Then
                    So_tiet_nghi_tthd = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi / objDiem.So_tiet_thuc_hanh * 100, 2)
                End If
                If objDiem.dsDiemDanh(0).So_tiet_nghi_TH > 0 And objDiem.So_tiet_thuc_hanh > 0 Then
                    So_tiet_nghi_TH_NGuyen = objDiem.dsDiemDanh(0).So_tiet_nghi_TH
                    So_tiet_nghi_tthd = RoundUp(objDiem.dsDiemDanh(0).So_tiet_nghi_TH / objDiem.So_tiet_thuc_hanh * 100, 2)
                End If

                ' This is stored as a Byte flag so it can be combined with the QC rule further
                ' down.
                If objDiem.dsDiemDanh(0).Thieu_bai_thuc_hanh Then
                    Thieu_bai_thuc_hanh = 1
                End If

            End If

            ' Only checked components count, and theory and practice components fill separate
            ' counters. When a TBCHP formula of two or more characters is set, a component whose
            ' symbol does not occur in it (a plain substring test) gets -1 and is skipped.
            ' Otherwise its best grade from Diem_max is used.
            For i = 0 To dsThanhPhan.Count - 1

                If dsThanhPhan(i).Checked And Not dsThanhPhan(i).Thuc_hanh Then
                    If mCong_thuc_tinh_diem_TBCHP <> "" AndAlso mCong_thuc_tinh_diem_TBCHP.Length > 1 Then
                        If mCong_thuc_tinh_diem_TBCHP.Contains(dsThanhPhan(i).Ky_hieu) Then
                            Diem_qua_trinh = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                            So_bai_thanh_phan += 1
                        Else
                            Diem_qua_trinh = -1
                        End If
                    Else
                        Diem_qua_trinh = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                        So_bai_thanh_phan += 1
                    End If

                    ' A negative value still counted in So_bai_thanh_phan but is not counted here,
                    ' so the gap between the two counts is the number of formula components with
                    ' no usable grade.
                    If Diem_qua_trinh >= 0 Then
                        TB_tong_cac_diem_TP += Diem_qua_trinh
                        So_bai_diem_qua_trinh_kem += 1
                        So_bai_kiem_tra += 1
                        ' The flag takes the QC rule value instead of True, so a zero grade only
                        ' matters when that rule is on.
                        If Diem_qua_trinh = 0 Then
                            Co_diem_khong = QC.Khong_co_diem_khong
                        End If

                        If Diem_qua_trinh >= 0 And Diem_qua_trinh < QC.Diem_kiem_tra_dat Then
                            So_bai_kiem_tra_kem = So_bai_kiem_tra_kem + 1
                        End If
                        ' If several components are marked as attendance, the last one wins.
                        ' Loc_thi records that an attendance grade exists for the checks below.
                        If dsThanhPhan(i).Chuyen_can Then
                            Diem_chuyen_can = Diem_qua_trinh
                            Loc_thi = True
                        End If
                        ' Builds text such as "GK: 6; CK: 4; " for the DHMOHN message at the end.
                        chuoi_diem_thanh_phan += dsThanhPhan(i).Ky_hieu & ": " & Diem_qua_trinh.ToString & "; "
                    End If
                End If

                If dsThanhPhan(i).Checked And dsThanhPhan(i).Thuc_hanh Then

                    If mCong_thuc_tinh_diem_TBCHP <> "" AndAlso mCong_thuc_tinh_diem_TBCHP.Length > 1 Then
                        If mCong_thuc_tinh_diem_TBCHP.Contains(dsThanhPhan(i).Ky_hieu) Then
                            Diem_qua_trinh_TH = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                        Else
                            Diem_qua_trinh_TH = -1
                        End If
                    Else
                        Diem_qua_trinh_TH = objDiem.dsDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                    End If


                    If Diem_qua_trinh_TH >= 0 Then
                        So_bai_kiem_tra_TP_TH = So_bai_kiem_tra_TP_TH + 1
                        tb_tong_cac_diem_TP_TH += Diem_qua_trinh_TH
                    End If

                End If
            Next
            ' Removes the trailing "; " left by the last component.
            If chuoi_diem_thanh_phan <> "" Then
                chuoi_diem_thanh_phan = Left(chuoi_diem_thanh_phan, chuoi_diem_thanh_phan.Length - 2)
            End If
            ' For example, 3 components in scope with only 2 graded set the flag to the QC rule
            ' value.
            If So_bai_kiem_tra > 0 And So_bai_kiem_tra < So_bai_thanh_phan Then
                Du_diem_thanh_phan = QC.Du_diem_thanh_phan
            End If

            ' This is the share of weak tests, for example 1 weak of 4 gives 25. With no graded
            ' test, 0/0 is NaN in Double division, every comparison with it is false, and the
            ' later checks also require So_bai_kiem_tra > 0.
            Ty_le_nghi = (So_bai_kiem_tra_kem / So_bai_kiem_tra) * 100
            ' A result of -1 from DiemTBCBP means no formula was evaluated. The rounding step then
            ' applies the QC rounding rule.
            Diem_thanh_phan = DiemTBCBP(dsThanhPhan, objDiem.dsDiemThanhPhan, Cong_thuc_tinh_diem_TBCBP)
            Diem_thanh_phan = QC.DiemLamTronLen(Diem_thanh_phan, QC.TBCBP_lam_tron)

            ' Practice courses compare the practice absence percentage with the practice
            ' threshold. Other courses use the general threshold, and DHKTNA bars at exactly the
            ' threshold (>=) where others need strictly more. With a threshold of 20, an absence
            ' of 20 bars a student only under DHKTNA.
            If Mon_thuc_hanh AndAlso QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 Then
                If So_tiet_nghi_tthd > QC.Phan_tram_so_tiet_nghi_thuc_hanh And QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 Then
                    Lydo_khong_so_tiet_nghi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi_thuc_hanh.ToString & "% số tiết đối với học phần thực hành"
                End If
            Else
                Select Case Don_vi_su_dung
                    Case "DHKTNA"
                        If So_tiet_nghi_lt >= QC.Phan_tram_so_tiet_nghi And QC.Phan_tram_so_tiet_nghi > 0 Then
                            Lydo_khong_so_tiet_nghi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi.ToString & "% số tiết"
                        End If
                    Case Else
                        If So_tiet_nghi_lt > QC.Phan_tram_so_tiet_nghi And QC.Phan_tram_so_tiet_nghi > 0 Then
                            Lydo_khong_so_tiet_nghi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi.ToString & "% số tiết"
                        End If
                End Select
            End If

            ' This runs whenever a practice-only absence count exists, whatever the course type.
            ' It overwrites any absence reason set above.
            If QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 And So_tiet_nghi_TH_NGuyen > 0 Then
                If So_tiet_nghi_tthd > QC.Phan_tram_so_tiet_nghi_thuc_hanh And QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 Then
                    Lydo_khong_so_tiet_nghi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi_thuc_hanh.ToString & "% số tiết thực hành"
                End If
            End If


            ' CDDTWHD courses that mix theory and practice use two plain averages instead of the
            ' weighted one. For example, theory grades 6 and 8 give 7. Each failing side adds its
            ' own part to the message.
            If Don_vi_su_dung = "CDDTWHD" AndAlso Mon_ly_thuyet_thuc_hanh Then
                Dim Diem_TBCBP_LT_NUM As Double = RoundUp(TB_tong_cac_diem_TP / So_bai_diem_qua_trinh_kem, 2)
                If Diem_TBCBP_LT_NUM < QC.Diem_TBCBP_Dat Then
                    Diem_TBCBP_L = "Điểm TBCBP lý thuyết " & Diem_TBCBP_LT_NUM & "<" & QC.Diem_TBCBP_Dat
                End If
                Dim Diem_TBCBP_TH_NUM As Double = RoundUp(tb_tong_cac_diem_TP_TH / So_bai_kiem_tra_TP_TH, 2)
                If Diem_TBCBP_TH_NUM < QC.Diem_TBCBP_Dat Then
                    If Diem_TBCBP_L <> "" Then
                        Diem_TBCBP_L = Diem_TBCBP_L & "; Điểm TBCBP thực hành " & Diem_TBCBP_TH_NUM & "<" & QC.Diem_TBCBP_Dat
                    Else
                        Diem_TBCBP_L = "Điểm TBCBP thực hành " & Diem_TBCBP_TH_NUM & "<" & QC.Diem_TBCBP_Dat
                    End If

                End If
            Else
                ' The >= 0 test keeps the -1 "no formula" result from counting as a failing
                ' average.
                If Diem_thanh_phan >= 0 And QC.Diem_TBCBP_Dat > 0 And Diem_thanh_phan < QC.Diem_TBCBP_Dat Then
                    Diem_TBCBP_L = "Điểm TBCBP " & Diem_thanh_phan & "<" & QC.Diem_TBCBP_Dat
                End If
            End If

            ' Both the QC rule and the flag taken from the attendance record must be set.
            If QC.Thieu_bai_thuc_hanh And Thieu_bai_thuc_hanh Then
                Lydo_thieu_bai_thuc_hanh = "Thiếu bài thực hành"
            End If

            ' For DHKTYTHD mixed courses, a low practice exam grade replaces the missing-practice
            ' reason with a message showing the grade.
            If Mon_ly_thuyet_thuc_hanh And mDon_vi_su_dung = "DHKTYTHD" Then
                If QC.Diem_thi_thuc_hanh_dat > 0 AndAlso objDiem.dsDiemThucHanh.Diem_thuc_hanh_max < QC.Diem_thi_thuc_hanh_dat Then
                    Lydo_thieu_bai_thuc_hanh = "Điểm thi thực hành " & objDiem.dsDiemThucHanh.Diem_thuc_hanh_max.ToString & " nhỏ hơn " & QC.Diem_thi_thuc_hanh_dat.ToString
                End If
            End If
            ' Needs an attendance component that was graded, and at least one graded test.
            If Loc_thi = True And Diem_chuyen_can >= 0 And So_bai_kiem_tra > 0 And Diem_chuyen_can < QC.Diem_chuyen_can Then
                Lydo_Diem_chuyen_can = "Điểm chuyên cần < " & QC.Diem_chuyen_can.ToString
            End If

            If Co_diem_khong And So_bai_kiem_tra > 0 Then
                Lydo_Diem_khong = "Điểm thành phần =0"
            End If
            ' For example, with Phan_tram_diem_thanh_phan_dat at 70 the limit is 30, so 2 weak
            ' tests of 5 (40) fire this reason.
            If Ty_le_nghi > (100 - QC.Phan_tram_diem_thanh_phan_dat) And So_bai_kiem_tra > 0 AndAlso QC.Phan_tram_diem_thanh_phan_dat > 0 Then
                Lydo_Nghi_qua_nhieu = "Số TP không đạt điểm từ 5 trở lên lớn hơn " & (100 - QC.Phan_tram_diem_thanh_phan_dat).ToString & "%"
            End If

            ' A single weak test is enough to add this reason.
            If So_bai_kiem_tra_kem > 0 And So_bai_kiem_tra > 0 Then
                Lydo_khong_du_diem_kiem_tra = "Điểm thành phần không đạt, phải >= " & QC.Diem_kiem_tra_dat.ToString
            End If

            If QC.Du_diem_thanh_phan AndAlso Du_diem_thanh_phan Then

                Lydo_Khong_du_bai_kiem_tra = "Không đủ bài kiểm tra"
            End If
            ' Unit-specific rules. CDDLHN uses a fixed attendance cutoff of 5 on practice courses.
            ' DHDAINAM under rule 81 adds no reason; it only sets the ByRef Khong_thi_lan1 to True
            ' and never resets it.
            Select Case mDon_vi_su_dung
                Case "CDDLHN"
                    If Loc_thi = True And Diem_chuyen_can < 5 AndAlso Mon_thuc_hanh Then
                        Lydo_Le_thi = "Điểm chuyên cần <5"
                    End If
                Case "DHDAINAM"
                    If QC.Quy_che = 81 Then
                        If Khong_thi_lan1 = False Then
                            If So_bai_kiem_tra > 0 Then

                                If (Loc_thi And Diem_chuyen_can < 5) Or Co_diem_khong Then
                                    Khong_thi_lan1 = True
                                End If
                            End If

                        End If
                    End If

                Case "DHMOHN"

            End Select

            ' All nine reasons are passed together, including those that stayed empty.
            Khong_duoc_thi = Lydo_KhongDuDieuKienDuThi(Lydo_khong_so_tiet_nghi, Diem_TBCBP_L, Lydo_thieu_bai_thuc_hanh, Lydo_Diem_chuyen_can, Lydo_Diem_khong, Lydo_Nghi_qua_nhieu, Lydo_khong_du_diem_kiem_tra, Lydo_Khong_du_bai_kiem_tra, Lydo_Le_thi)

            ' DHMOHN shows the component grades in parentheses after the reasons, for example
            ' "(GK: 6; CK: 4)".
            If mDon_vi_su_dung = "DHMOHN" Then
                If Khong_duoc_thi <> "" Then
                    Khong_duoc_thi = Khong_duoc_thi & " (" & chuoi_diem_thanh_phan & ")"
                End If
            End If
            Return Khong_duoc_thi

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tính điểm trung bình chung bộ phận
    ''' </summary>
    ''' <param name="dsThanhPhan"></param>
    ''' <param name="objDiemThanhPhan"></param>
    ''' <param name="Cong_thuc_tinh_diem_ctdt"></param>
    ''' <returns>Kiểu số thực</returns>
    ''' <remarks></remarks>
    Public Function DiemTBCBP(ByVal dsThanhPhan As Entity.ThanhPhanDiem, ByVal objDiemThanhPhan As Entity.DiemThanhPhan, ByVal Cong_thuc_tinh_diem_ctdt As String) As Double
        Dim Cong_thuc, Ky_hieu_TP, PTTP, PTT_Nhom, PTTP_Nhom, Ty_le_TP_Nhom As String
        ' Maps formula variable names to values: each component symbol to its best grade,
        ' "TyleTP"+symbol to its weight, "TyleNhom"+group to the group weight, and one total added
        ' at the end.
        Dim tham_so As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
        Dim Diem_thanh_phan As Double
        Dim ds_nhom As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
        Dim i, j As Integer
        Dim Obj_Cal As CalcEngine.CalcEngine
        Dim value, Tong_PTT_NHom As Double
        Dim kvp As KeyValuePair(Of String, Object)
        Ky_hieu_TP = ""
        value = 0
        Obj_Cal = New CalcEngine.CalcEngine
        Cong_thuc = ""
        PTTP = ""
        PTT_Nhom = ""

        ' First pass. Symbols are trimmed and stripped of diacritics so they can serve as variable
        ' names. Dictionary.Add throws if two graded components end up with the same symbol.
        For i = 0 To dsThanhPhan.Count - 1
            If dsThanhPhan(i).Checked Then

                Ky_hieu_TP = dsThanhPhan(i).Ky_hieu.Trim
                Ky_hieu_TP = RemoveDiacritics(Ky_hieu_TP)
                value = objDiemThanhPhan.Diem_max(dsThanhPhan(i).ID_thanh_phan)
                If value >= 0 Then
                    tham_so.Add(Ky_hieu_TP, value)
                    tham_so.Add("TyleTP" & Ky_hieu_TP, dsThanhPhan(i).Ty_le)
                    ' When Tinh_diem_chuyen_can is 1, attendance components join the flat formula
                    ' and its weight total. Otherwise they are left out, although their values are
                    ' still in tham_so.
                    If QC.Tinh_diem_chuyen_can = 1 Then

                        PTTP = PTTP & Ky_hieu_TP & "*TyleTP" & Ky_hieu_TP & "+"
                        Tong_PTT_NHom += dsThanhPhan(i).Ty_le
                    Else
                        If dsThanhPhan(i).Chuyen_can = False Then
                            PTTP = PTTP & Ky_hieu_TP & "*TyleTP" & Ky_hieu_TP & "+"
                            Tong_PTT_NHom += dsThanhPhan(i).Ty_le
                        End If
                    End If

                    ' Each group's weight is registered once, from the first graded component in
                    ' that group.
                    If Not ds_nhom.ContainsKey("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString) Then
                        ds_nhom.Add("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString, dsThanhPhan(i).Ty_le_nhom)
                        tham_so.Add("TyleNhom" & dsThanhPhan(i).Nhom_thanh_phan.ToString, dsThanhPhan(i).Ty_le_nhom)
                    End If

                End If
            End If
        Next
        ' Group formulas are built only when no explicit formula is given. A group with A (weight
        ' 40) and B (weight 60) and group weight 30 yields
        ' "((A*TyleTPA+B*TyleTPB)/(TyleTPA+TyleTPB))*TyleNhom1+".
        If Cong_thuc_tinh_diem_ctdt = "" Then
            For Each kvp In ds_nhom
                PTTP_Nhom = ""
                Ty_le_TP_Nhom = ""
                For j = 0 To dsThanhPhan.Count - 1
                    If dsThanhPhan(j).Checked Then
                        Ky_hieu_TP = dsThanhPhan(j).Ky_hieu.Trim
                        Ky_hieu_TP = RemoveDiacritics(Ky_hieu_TP)
                        If kvp.Key = "TyleNhom" & dsThanhPhan(j).Nhom_thanh_phan.ToString Then
                            value = objDiemThanhPhan.Diem_max(dsThanhPhan(j).ID_thanh_phan)
                            value = objDiemThanhPhan.Diem_max(dsThanhPhan(j).ID_thanh_phan)
                            If value >= 0 Then
                                ' The group's weight sum uses the same inclusion rule as its
                                ' numerator, so the weights divide the same terms.
                                If QC.Tinh_diem_chuyen_can = 1 OrElse dsThanhPhan(j).Chuyen_can = False Then Ty_le_TP_Nhom = Ty_le_TP_Nhom & "TyleTP" & Ky_hieu_TP & "+"
                                If QC.Tinh_diem_chuyen_can = 1 Then

                                    PTTP_Nhom = PTTP_Nhom & Ky_hieu_TP & "*TyleTP" & Ky_hieu_TP & "+"

                                Else
                                    If dsThanhPhan(j).Chuyen_can = False Then
                                        PTTP_Nhom = PTTP_Nhom & Ky_hieu_TP & "*TyleTP" & Ky_hieu_TP & "+"

                                    End If
                                End If

                            End If


                        End If


                    End If

                Next
                ' Groups with no included component are skipped, so their weight stays out of the
                ' denominator. Diem_thanh_phan is reused here as the running sum of included group
                ' weights.
                If PTTP_Nhom <> "" Then
                    Diem_thanh_phan = Diem_thanh_phan + CDbl(kvp.Value)
                    PTTP_Nhom = Left(PTTP_Nhom, PTTP_Nhom.Length - 1)
                    Ty_le_TP_Nhom = Left(Ty_le_TP_Nhom, Ty_le_TP_Nhom.Length - 1)
                    PTTP_Nhom = "(" & PTTP_Nhom & ")/(" & Ty_le_TP_Nhom & ")"
                    PTT_Nhom = PTT_Nhom & "(" & PTTP_Nhom & ")*" & kvp.Key & "+"
                End If

            Next
        End If
        ' -1 is returned when no formula gets built.
        Dim sum As Double
        sum = -1
        ' The QC switch picks the flat formula over the group formula. For example, A=8 (weight
        ' 40) and B=6 (weight 60) give (320+360)/100 = 6.8.
        If QC.Tinh_theo_ty_le_thanh_phan Then
            If Tong_PTT_NHom > 0 And PTTP <> "" Then
                PTTP = Left(PTTP, PTTP.Length - 1)
                Cong_thuc = "(" & PTTP & ")/TongTyleTP"
                tham_so.Add("TongTyleTP", Tong_PTT_NHom)
            End If
        Else
            If Diem_thanh_phan > 0 And PTT_Nhom <> "" Then
                PTT_Nhom = Left(PTT_Nhom, PTT_Nhom.Length - 1)
                Cong_thuc = "(" & PTT_Nhom & ")/TongTyleNhom"
                tham_so.Add("TongTyleNhom", Diem_thanh_phan)
            End If
        End If

        ' An explicit formula overrides both built ones but reuses the same tham_so, so its
        ' variables must be the diacritic-free symbols and the TyleTP/TyleNhom names.
        If Cong_thuc_tinh_diem_ctdt <> "" Then
            Cong_thuc = Cong_thuc_tinh_diem_ctdt
        End If
        If Cong_thuc <> "" Then

            ' The engine's result is returned as is. Any rounding happens in the caller.
            sum = Obj_Cal.TinhDiem(Cong_thuc, tham_so)

        End If
        Return sum
    End Function

End Class

End Namespace
