' Copies one student's per-course scores from a filtered grade view into the course columns of a
' summary row. Fill_Diem_HocPhan filters dvDiemHocPhan down to that student and program. It
' applies optional per-unit changes to each course row, writes the score on the chosen scale into
' a column named from the course id and credit count, and then appends or replaces with the course
' note. The grade view and the optional last-sitting view keep the RowFilter it sets, and its
' score changes are written back into their tables.
Namespace Business
Partial Public Class DiemTongHop

#Region " Private Function "
    ''' <summary>
    ''' Thang_diem picks the output: 0 is TBCHP, 1 is Diem_so, 2 is Diem_chu, and 3 writes several
    ''' columns. Any other value writes no score, but the note step after the Select still runs.
    ''' dvDiemHocPhan must have the ID_sv, ID_dt, ID_mon, So_hoc_trinh, Ghi_chu_hp, Hoc_lai and
    ''' Khong_tinh_TBCHT columns used in the filters.
    ''' </summary>
    Private Sub Fill_Diem_HocPhan(ByVal row As DataRow, ByVal dvDiemHocPhan As DataView, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Khong_hien_thi_hp_hoc_lai As Boolean = False, Optional ByVal Hien_thi_cac_lan_diem As Boolean = False, Optional ByVal dvDiemLanCuoi As DataView = Nothing)
        Dim Ghi_chu_hp1 As String
        Dim tencot As String

        Dim ID_mon As Integer
        Dim So_hoc_trinh As Double

        ' The view's existing RowFilter is replaced, not combined. Rows noted HU and rows with
        ' zero or negative credits are always dropped. Only this row's ID_sv and ID_dt pairing
        ' stays in view.
        If Khong_hien_thi_hp_hoc_lai Then
            ' Không hiển thị điểm học phần chưa tính vào Diem_trung_binh_chung_hoc_tap và Trung_binh_chung_hoc_tap và Hoc_phan_hoc_lai
            dvDiemHocPhan.RowFilter = "Ghi_chu_hp<>'HU' AND Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & " AND ID_dt=" & row("ID_dt").ToString
        Else
            dvDiemHocPhan.RowFilter = "Ghi_chu_hp<>'HU' AND So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & " AND ID_dt=" & row("ID_dt").ToString
        End If
        ' Unless the caller asks for them, rows flagged as not counted in the cumulative average
        ' are hidden by appending to the filter just built.
        If Not Hien_thi_diem_hp_khong_tinh_tbc Then
            With dvDiemHocPhan
                .RowFilter &= "AND Khong_tinh_TBCHT=0"
            End With
        End If
        ' With no matching rows, the summary row is left untouched.
        If dvDiemHocPhan.Count > 0 Then
            Dim i As Integer
            For i = 0 To dvDiemHocPhan.Count - 1
                ID_mon = dvDiemHocPhan(i)("ID_mon")
                So_hoc_trinh = dvDiemHocPhan(i)("So_hoc_trinh")
                ' The column name joins the course id and credit count, turning either decimal
                ' separator into an underscore. For example, ID_mon 12 with 2.5 credits gives
                ' "M12_2_5", and 3 credits gives "M12_3".
                tencot = "M" & ID_mon.ToString & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_")
                If Don_vi_su_dung = "ZALRELIO" Or Don_vi_su_dung = "BELVITIX" Then
                    If Not dvDiemLanCuoi Is Nothing Then
                        ' An empty TBCHP is skipped. A score below the pass mark is replaced
                        ' by this student's row for the same course in dvDiemLanCuoi, using the
                        ' first match. That view's RowFilter is overwritten for each course.
                        If CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" AndAlso CDbl(dvDiemHocPhan(i)("TBCHP").ToString) < QuyChe.Diem_hoc_phan_dat Then
                            ' This matches on student and course only, without ID_dt. A retake
                            ' recorded under another program can still supply the score.
                            dvDiemLanCuoi.RowFilter = "ID_sv=" & row("ID_sv").ToString & " AND ID_mon=" & ID_mon.ToString
                            If dvDiemLanCuoi.Count > 0 Then
                                ' The write goes into dvDiemHocPhan's table, so the replaced score
                                ' is the one used by every scale below.
                                dvDiemHocPhan(i)("TBCHP") = dvDiemLanCuoi(0)("TBCHP")
                            End If
                        End If
                    End If
                    If Don_vi_su_dung = "BELVITIX" Then
                        ' For BELVITIX, a score above 4 from a second or later sitting is capped
                        ' at 4, 1 and "D". The cap is written back into the source row, so every
                        ' scale below shows the capped value.
                        If CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" AndAlso CDbl(dvDiemHocPhan(i)("TBCHP")) > 4 And dvDiemHocPhan.Table.Columns.Contains("TBCHP1") AndAlso CDbl(dvDiemHocPhan(i)("So_lan_thi").ToString) >= 2 Then
                            dvDiemHocPhan(i)("TBCHP") = 4
                            dvDiemHocPhan(i)("Diem_so") = 1
                            dvDiemHocPhan(i)("Diem_chu") = "D"
                        End If
                    End If
                End If
                ' Courses with no matching column in the summary table are skipped without error.
                If row.Table.Columns.Contains(tencot) Then
                    Select Case Thang_diem
                        Case 0
                            If CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" Then
                                If dvDiemHocPhan.Table.Columns.Contains("Ghi_chu_hp1") Then
                                    ' When the Ghi_chu_hp1 column is absent, the variable stays
                                    ' Nothing. VB string comparison treats that as empty, so the
                                    ' "P" test below passes.
                                    Ghi_chu_hp1 = CStr(dvDiemHocPhan(i)("Ghi_chu_hp1").ToString)
                                End If
                                ' A course taken two or more times shows the first sitting and the
                                ' final score joined by a dash, as in TBCHP1 3.5 and TBCHP 6
                                ' giving "3.5-6" before rounding. This is skipped when Ghi_chu_hp1
                                ' is "P".
                                If Hien_thi_cac_lan_diem AndAlso dvDiemHocPhan.Table.Columns.Contains("TBCHP1") AndAlso CDbl(dvDiemHocPhan(i)("So_lan_thi").ToString) >= 2 And Ghi_chu_hp1 <> "P" Then
                                    row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP1"), QC.TBCHP_lam_tron).ToString & "-" & FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron).ToString
                                Else
                                    ' ALBETRO and OBVIVIA join every matching row into one cell,
                                    ' in view order, separated by "-". Other units keep only the
                                    ' last row's value. Either way, the row's cells should start
                                    ' empty, or old text stays as a prefix.
                                    If Don_vi_su_dung = "ALBETRO" Or Don_vi_su_dung = "OBVIVIA" Then
                                        If CStr(row(tencot).ToString) <> "" Then
                                            row(tencot) = row(tencot).ToString & "-" & FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                        Else
                                            row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                        End If
                                    Else
                                        row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                    End If
                                End If
                            End If
                        Case 1
                            ' Empty or negative Diem_so values leave the cell unchanged.
                            If CStr(dvDiemHocPhan(i)("Diem_so").ToString) <> "" AndAlso (CDbl(dvDiemHocPhan(i)("Diem_so").ToString) >= 0) Then
                                If Don_vi_su_dung = "ALBETRO" Or Don_vi_su_dung = "OBVIVIA" Then
                                    If CStr(row(tencot).ToString) <> "" Then
                                        row(tencot) = row(tencot).ToString & "-" & FormatSoThapPhan(dvDiemHocPhan(i)("Diem_so"), QC.TBCHP_lam_tron).ToString
                                    Else
                                        row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("Diem_so"), QC.TBCHP_lam_tron)
                                    End If
                                Else
                                    row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("Diem_so"), QC.TBCHP_lam_tron)
                                End If
                            End If
                        Case 2
                            ' Unlike cases 0 and 1, an empty Diem_chu is still written. For units
                            ' that don't join values, this clears any earlier value.
                            If Don_vi_su_dung = "ALBETRO" Or Don_vi_su_dung = "OBVIVIA" Then
                                If CStr(row(tencot).ToString) <> "" Then
                                    row(tencot) = row(tencot).ToString & "-" & CStr(dvDiemHocPhan(i)("Diem_chu").ToString)
                                Else
                                    row(tencot) = CStr(dvDiemHocPhan(i)("Diem_chu").ToString)
                                End If
                            Else
                                row(tencot) = CStr(dvDiemHocPhan(i)("Diem_chu").ToString)
                            End If
                        Case 3
                            ' ZALRELIO splits scores across tencot and tencot & "Lan1". The row
                            ' table must contain the "Lan1", "_4" and "_C" columns, or the
                            ' assignment throws.
                            If Don_vi_su_dung = "ZALRELIO" Then
                                ' With a first-sitting column, the main cell gets the latest TBCHP
                                ' and the Lan1 cell gets the first sitting. Each is written only
                                ' when it is non-empty.
                                If dvDiemHocPhan.Table.Columns.Contains("TBCHP1") Then
                                    If CStr(dvDiemHocPhan(i)("TBCHP1").ToString) <> "" Then
                                        row(tencot & "Lan1") = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP1"), QC.TBCHP_lam_tron)
                                    End If
                                    If CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" Then
                                        row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                    End If
                                Else
                                    row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                End If
                                ' When the first sitting already passed and the note is NC, a
                                ' higher later score is moved into the Lan1 cell and the main cell
                                ' is blanked. For example, TBCHP1 6 and TBCHP 8 put 8 in Lan1 and
                                ' leave the main cell empty.
                                If dvDiemHocPhan.Table.Columns.Contains("TBCHP1") AndAlso CStr(dvDiemHocPhan(i)("TBCHP1").ToString) <> "" AndAlso CDbl(dvDiemHocPhan(i)("TBCHP1")) >= QC.Diem_hoc_phan_dat Then
                                    If CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) = "NC" AndAlso CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" AndAlso CDbl(dvDiemHocPhan(i)("TBCHP")) > CDbl(dvDiemHocPhan(i)("TBCHP1")) Then
                                        row(tencot & "Lan1") = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                        row(tencot) = ""
                                    End If
                                End If
                                ' A P note gets the same move of a higher later score into Lan1,
                                ' with no pass check on the first sitting.
                                If CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) = "P" AndAlso dvDiemHocPhan.Table.Columns.Contains("TBCHP1") AndAlso CStr(dvDiemHocPhan(i)("TBCHP1").ToString) <> "" AndAlso CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" AndAlso CDbl(dvDiemHocPhan(i)("TBCHP")) > CDbl(dvDiemHocPhan(i)("TBCHP1")) Then
                                    row(tencot & "Lan1") = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                    row(tencot) = ""
                                End If
                            Else
                                If CStr(dvDiemHocPhan(i)("TBCHP").ToString) <> "" Then
                                    row(tencot) = FormatSoThapPhan(dvDiemHocPhan(i)("TBCHP"), QC.TBCHP_lam_tron)
                                End If
                            End If

                            ' The 4-point and letter columns are filled for every unit on this
                            ' scale. The letter is written even when empty.
                            If CStr(dvDiemHocPhan(i)("Diem_so").ToString) <> "" AndAlso (CDbl(dvDiemHocPhan(i)("Diem_so").ToString) >= 0) Then row(tencot & "_4") = FormatSoThapPhan(dvDiemHocPhan(i)("Diem_so"), QC.TBCHP_lam_tron)
                            row(tencot & "_C") = CStr(dvDiemHocPhan(i)("Diem_chu").ToString)
                            ' Các Ghi_chu_hp đặc biệt thì ghi vào Diem_so , Diem_chu
                            If CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) = "M" Then
                                row(tencot & "_4") = "M"
                                row(tencot & "_C") = "M"
                            End If
                    End Select
                    ' Gán Ghi_chu_hp đặc biệt vào cột điểm tương ứng. VD: Ghi_chu_hp='M' thì gán 'M' vào cột điểm của học phần
                    If CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) = "M" Then
                        row(tencot) = dvDiemHocPhan(i)("Ghi_chu_hp").ToString
                    ElseIf Don_vi_su_dung = "ZALRELIO" And CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) = "P" Then
                        If Ghi_chu_diem And CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) <> "" Then
                            row(tencot & "Lan1") = row(tencot & "Lan1").ToString & "-" & dvDiemHocPhan(i)("Ghi_chu_hp").ToString
                        End If
                    ElseIf Ghi_chu_diem And CStr(dvDiemHocPhan(i)("Ghi_chu_hp").ToString) <> "" Then
                        row(tencot) = row(tencot).ToString & "-" & dvDiemHocPhan(i)("Ghi_chu_hp").ToString
                    End If
                End If
            Next
        End If
    End Sub
#End Region
End Class
End Namespace
