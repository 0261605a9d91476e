' Works out the module's section-score results for one score object (a Diem): it writes them into
' grid DataRows and saves them. The Fill_ methods copy the matching dsDiemHocPhan record into row
' columns. Fill_DiemThiLai sets a Thi_lai flag from the previous attempt's record, using rules
' that depend on Don_vi_su_dung. Locked_KhongduDieukienthi adds a locked zero-score exam entry to
' dsDiemThi. TinhDiemHocPhan loops over attempts, calls DiemTBCHP and then inserts, updates or
' deletes each stored record. All of them read shared class state such as the mMon_ flags, QuyChe
' and QC thresholds, mLan_hoc, mHoc_ky and mNam_hoc.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace Business
Partial Public Class DiemMonHoc
    ''' <summary>
    ''' Copies the dsDiemHocPhan record whose four keys match into dr. A negative index from Tim_idx
    ''' counts as no match, and then dr is left untouched.
    ''' </summary>
    Private Sub Fill_DiemHocPhan(ByVal dr As DataRow, ByVal objDiem As Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim Diem_dat_HP As Double
        Dim i As Integer
        'Fill Điểm trung bình môn học phần
        If mMon_chung_chi = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chung_chi
        ElseIf mMon_chuyen_nganh = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
        Else
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat
        End If

        i = objDiem.dsDiemHocPhan.Tim_idx(Lan_thi, Lan_hoc, Hoc_ky, Nam_hoc)
        If i >= 0 Then
            dr("TBCMH") = objDiem.dsDiemHocPhan(i).TBCHP
            dr("Diem_chu") = objDiem.dsDiemHocPhan(i).Diem_chu
            dr("Ghi_chu") = objDiem.dsDiemHocPhan(i).Ghi_chu_hp
            ' A negative Diem_so is not written, so the Diem_so column keeps whatever value it
            ' already had.
            If objDiem.dsDiemHocPhan(i).Diem_so >= 0 Then dr("Diem_so") = objDiem.dsDiemHocPhan(i).Diem_so
            dr("Cong_thuc_tinh_diem") = objDiem.dsDiemHocPhan(i).Cong_thuc_tinh_diem
            dr("Du_lieu_tinh_diem") = objDiem.dsDiemHocPhan(i).Du_lieu_tinh_diem
            ' The text column is built from the string form of the TBCMH value just stored, so it
            ' follows the same record.
            dr("TBCMH_chu") = Chuyen_Diem_Chu(dr("TBCMH").ToString)

            ' The row is locked only when both conditions hold: the note "R" and the unit code
            ' "DHSPHN".
            If objDiem.dsDiemHocPhan(i).Ghi_chu_hp = "R" And Don_vi_su_dung = "DHSPHN" Then
                dr("Locked") = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the parallel "2" columns from the matched record. Unlike Fill_DiemHocPhan, it writes
    ''' Diem_so unconditionally, negative values included.
    ''' </summary>
    Private Sub Fill_DiemHocPhan2(ByVal dr As DataRow, ByVal objDiem As Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim Diem_dat_HP As Double
        Dim i As Integer
        'Fill Điểm trung bình môn học phần
        If mMon_chung_chi = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chung_chi
        ElseIf mMon_chuyen_nganh = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
        Else
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat
        End If

        i = objDiem.dsDiemHocPhan.Tim_idx(Lan_thi, Lan_hoc, Hoc_ky, Nam_hoc)
        If i >= 0 Then
            dr("TBCMH2") = objDiem.dsDiemHocPhan(i).TBCHP
            dr("Diem_chu2") = objDiem.dsDiemHocPhan(i).Diem_chu
            dr("Diem_so2") = objDiem.dsDiemHocPhan(i).Diem_so

        End If
    End Sub
    ''' <summary>
    ''' Sets dr("Thi_lai") to 1 or 0. It judges the record of attempt Lan_thi - 1, so the first
    ''' attempt always ends with 0. Every unit branch exempts records noted "K" from the
    ''' section-score test.
    ''' </summary>
    Private Sub Fill_DiemThiLai(ByVal dr As DataRow, ByVal objDiem As Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim Diem_dat_HP As Double
        Dim Diem_dat_thi As Double
        Dim i As Integer
        Dim Don_vi_sd As String
        Diem_dat_thi = QuyChe.Diem_thi_dat
        'Fill Điểm thi lại
        If mMon_chung_chi = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chung_chi
        ElseIf mMon_chuyen_nganh = True Then
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
        Else
            Diem_dat_HP = QuyChe.Diem_hoc_phan_dat
        End If
        ' The default is written first, so the row holds 0 whenever no branch below sets 1.
        dr("Thi_lai") = 0
        If Lan_thi > 1 Then
            i = objDiem.dsDiemHocPhan.Tim_idx(Lan_thi - 1, Lan_hoc, Hoc_ky, Nam_hoc)
            If i >= 0 Then
                Don_vi_sd = Don_vi_su_dung

                If Don_vi_sd = "DHKTYTHD" Then
                    ' VB's And binds tighter than Or. The Mon_ly_thuyet_thuc_hanh requirement
                    ' therefore joins only the exam-score test, not the TBCHP test, and none of
                    ' the operands short-circuit.
                    If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or objDiem.dsDiemThi.Diem_thi_lan(1) < QuyChe.Diem_thi_dat And Mon_ly_thuyet_thuc_hanh = True) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                ElseIf Don_vi_sd = "HVYDHCTVN" Then
                    ' In this branch the exam and practical scores are compared against
                    ' Diem_dat_HP itself, not against Diem_dat_thi.
                    If ((objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or objDiem.dsDiemThi.Diem_thi_lan(1) < Diem_dat_HP Or objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) < Diem_dat_HP)) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                ElseIf Don_vi_sd = "DHYTOKYO" Then
                    If Mon_ly_thuyet_thuc_hanh Then
                        ' A practical score below 0 skips the practical comparison. Only a score
                        ' from 0 up to just under Diem_dat_thi triggers a resit.
                        If ((objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or objDiem.dsDiemThi.Diem_thi_lan(1) < Diem_dat_thi Or (objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) >= 0 And objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) < Diem_dat_thi))) _
                            And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                            dr("Thi_lai") = 1
                        End If
                    ElseIf Mon_thuc_hanh Then
                        If ((objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or (objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) >= 0 And objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) < Diem_dat_thi _
                               ))) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                            dr("Thi_lai") = 1
                        End If
                    Else
                        If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or objDiem.dsDiemThi.Diem_thi_lan(1) < Diem_dat_thi) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                            dr("Thi_lai") = 1
                        End If
                    End If
                ElseIf Don_vi_sd = "DHTBD" Then
                    ' This triggers only for a TBCHP strictly between the two bounds. With
                    ' hypothetical bounds 3 and 5, a TBCHP of 4 sets 1, while 2.5 or 5 leaves 0.
                    If (objDiem.dsDiemHocPhan(i).TBCHP > QC.Diem_hoc_phan_thi_lai_tu_DHTBD And objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                ElseIf Don_vi_sd = "DHCNDMHN" Then
                    ' Subjects flagged Mon_thuc_hanh never get a resit flag in this branch.
                    If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" And Mon_thuc_hanh = False Then
                        dr("Thi_lai") = 1
                    End If
                ElseIf Don_vi_sd = "CDYTHT" OrElse Don_vi_sd = "CDDTWHD" Then
                    If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                    ' Three independent checks follow, and any one of them can set the flag. Each
                    ' threshold test is skipped when its threshold is 0 or less.
                    If QuyChe.Diem_thi_dat > 0 And objDiem.dsDiemThi.Diem_thi_lan(1) < QuyChe.Diem_thi_dat And objDiem.dsDiemThi.Ghi_chu_thi_lan(1) <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                    If Mon_ly_thuyet_thuc_hanh = True Or Mon_thuc_hanh = True Then
                        If QuyChe.Diem_thi_thuc_hanh_dat > 0 And objDiem.dsDiemThucHanh.Diem_thuc_hanh_lan(1) < QuyChe.Diem_thi_thuc_hanh_dat Then
                            dr("Thi_lai") = 1
                        End If
                    End If
                Else
                    ' In the default rule, the exam check below reads attempt Lan_thi - 1 rather
                    ' than attempt 1. Exam notes "K" and "M" exempt a row even when its TBCHP is
                    ' failing.
                    If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP) And objDiem.dsDiemHocPhan(i).Ghi_chu_hp <> "K" Then
                        dr("Thi_lai") = 1
                    End If
                    If Mon_thuc_hanh = False Then
                        If (objDiem.dsDiemHocPhan(i).TBCHP < Diem_dat_HP Or (QuyChe.Diem_thi_dat > 0 AndAlso objDiem.dsDiemThi.Diem_thi_lan(Lan_thi - 1) < QuyChe.Diem_thi_dat)) _
                              And objDiem.dsDiemThi.Ghi_chu_thi_lan(Lan_thi - 1) <> "K" And objDiem.dsDiemThi.Ghi_chu_thi_lan(Lan_thi - 1) <> "M" Then
                            dr("Thi_lai") = 1
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when dr has no Diem_thi text and an approved dsDiemKhongThi entry exists. The new
    ''' DiemThi is appended to dsDiemThi even when the inner condition fails, and then it carries no
    ''' score.
    ''' </summary>
    Private Sub Locked_KhongduDieukienthi(ByVal dr As DataRow, ByVal objDiem As Diem, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Lan_thi As Integer)
        Dim i As Integer
        Dim objDiemthi As New DiemThi
        If dr("Diem_thi").ToString = "" Then
            i = objDiem.dsDiemKhongThi.Tim_idx(Lan_hoc, Hoc_ky, Nam_hoc)
            If i >= 0 Then
                If objDiem.dsDiemKhongThi(i).Duyet = True Then
                    objDiemthi.Hoc_ky_thi = Hoc_ky
                    objDiemthi.Nam_hoc_thi = Nam_hoc
                    objDiemthi.Lan_hoc_thi = Lan_hoc
                    objDiemthi.Lan_thi = Lan_thi
                    objDiemthi.Locked = 1
                    objDiemthi.Edited = True
                    ' The condition holds whenever Lan_thi is 1 or the symbol is "K". The K1 term
                    ' adds no further case.
                    If (objDiem.dsDiemKhongThi(i).Ky_hieu_khong_thi = "K1" And Lan_thi = 1) Or Lan_thi = 1 Or objDiem.dsDiemKhongThi(i).Ky_hieu_khong_thi = "K" Then
                        dr("Diem_thi") = 0
                        dr("Ghi_chu") = objDiem.dsDiemKhongThi(i).Ky_hieu_khong_thi
                        objDiemthi.Ghi_chu = dr("Ghi_chu").ToString
                        objDiemthi.Diem_thi = 0
                        ' "LT" locks only the Locked_diem_thi column. Any other Ghi_chu_kt sets
                        ' the row-wide Locked column.
                        If objDiem.dsDiemKhongThi(i).Ghi_chu_kt = "LT" Then
                            dr("Locked_diem_thi") = True
                        Else
                            dr("Locked") = True
                        End If
                    End If
                    objDiem.dsDiemThi.Add(objDiemthi)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes and stores the section score of each attempt from mLan_thi_tu up to a top
    ''' attempt. Passing mLan_thi &gt; 0 narrows the run to that one attempt, and it also overwrites
    ''' the shared mLan_thi_tu.
    ''' </summary>
    Private Sub TinhDiemHocPhan(ByVal objDiem As Diem, Optional ByVal mLan_thi As Integer = 0)
        Dim Diem_chu_HP As String
        Dim Diem_so_HP As Double
        Dim idx_diem_thi As Integer
        Dim Lan_thi As Integer = 1
        Dim Don_vi_sd As String
        Diem_chu_HP = ""
        Diem_so_HP = 0
        ' The top attempt is So_lan_thi_lai + 1. For example, 2 resits give a loop that ends at
        ' attempt 3.
        Lan_thi = QC.So_lan_thi_lai + 1
        objDiem.Mon_thuc_hanh = mMon_thuc_hanh
        objDiem.Mon_ly_thuyet_thuc_hanh = mMon_ly_thuyet_thuc_hanh

        If mLan_thi > 0 Then
            mLan_thi_tu = mLan_thi
            Lan_thi = mLan_thi
        End If

        For i As Integer = mLan_thi_tu To Lan_thi
            Dim dhp As New Entity.DiemHocPhan
            dhp = DiemTBCHP(i, mLan_hoc, mHoc_ky, mNam_hoc, objDiem, dsThanhPhanDiem, Cong_thuc_tinh_diem_TBCHP, Mon_tot_nghiep, Mon_dieu_kien_tot_nghiep, False)
            ' A record with no note, no stored exam row and neither practice flag set is removed,
            ' unless objDiem.Locked is nonzero.
            If dhp.Ghi_chu_hp = "" And CheckExist_DiemThi(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc) = 0 And Mon_thuc_hanh = False And Mon_ly_thuyet_thuc_hanh = False Then
                If objDiem.Locked = 0 Then Delete_DiemHocPhan(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc)
            ElseIf Mon_ly_thuyet_thuc_hanh = True AndAlso (CheckExist_DiemThucHanh(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc) = 0 And CheckExist_DiemThi(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc) = 0) Then
                If objDiem.Locked = 0 Then Delete_DiemHocPhan(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc)
            Else
                ' A missing score noted "M" is turned into 0 so it is stored rather than deleted
                ' below.
                If dhp.Ghi_chu_hp = "M" And dhp.TBCHP = -1 Then
                    dhp.TBCHP = 0
                End If
                If dhp.TBCHP >= 0 Then
                    ' When Khong_quy_doi_diem_chu is set, Diem_chu_HP and Diem_so_HP keep the
                    ' values from the previous loop pass, which start as "" and 0.
                    If Not Khong_quy_doi_diem_chu Then
                        ' A positive ID_he that differs from mID_he switches to the per-ID_he
                        ' conversion table.
                        If objDiem.ID_he > 0 AndAlso objDiem.ID_he <> mID_he Then
                            Diem_chu_HP = dsDiemQuyDoiHe.QuyDoiDiemChu(objDiem.ID_he, dhp.TBCHP)
                            Diem_so_HP = dsDiemQuyDoiHe.QuyDoiDiemSo(objDiem.ID_he, dhp.TBCHP)
                        Else
                            Diem_chu_HP = dsDiemQuyDoi.QuyDoiDiemChu(dhp.TBCHP)
                            Diem_so_HP = dsDiemQuyDoi.QuyDoiDiemSo(dhp.TBCHP)
                        End If
                    End If

                    ' This replaces the converted values with a pass/fail letter and sets Diem_so
                    ' to -1. The comparison is against the Diem_hoc_phan_dat_chung_chi threshold.
                    If QC.Quy_che = 81 And Khong_tinh_TBCHT = 1 Then
                        If dhp.TBCHP >= QC.Diem_hoc_phan_dat_chung_chi Then
                            Diem_chu_HP = "P"
                            Diem_so_HP = -1
                        Else
                            Diem_chu_HP = "F"
                            Diem_so_HP = -1
                        End If
                    End If
                    Don_vi_sd = Don_vi_su_dung
                    'Điều kiện dưới đây là PHẢI QUẢN LÝ ĐIỂM VÀ QUY TÍNH TOÁN
                    If Don_vi_sd = "VDTQTHVTC" OrElse Don_vi_sd = "DHMOHN" Then
                        ' For these two units, a failing exam score for attempt i or a low TBCHP
                        ' forces an "F" with 0, overriding the conversion above.
                        If (QC.Diem_thi_dat > 0 AndAlso objDiem.dsDiemThi.Diem_thi_lan(i) < QC.Diem_thi_dat) Or dhp.TBCHP < QC.Diem_hoc_phan_dat Then
                            Diem_chu_HP = "F"
                            Diem_so_HP = 0
                        End If
                    End If
                    dhp.ID_diem = objDiem.ID_diem
                    dhp.Lan_thi_hp = i
                    dhp.Lan_hoc_hp = mLan_hoc
                    dhp.Hoc_ky_hp = mHoc_ky
                    dhp.Nam_hoc_hp = mNam_hoc
                    dhp.Diem_chu = Diem_chu_HP
                    dhp.Diem_so = Diem_so_HP
                    dhp.UserName = objDiem.UserName
                    ' If attempt i has an exam entry, its Ghi_chu replaces the note that DiemTBCHP
                    ' returned.
                    idx_diem_thi = objDiem.dsDiemThi.idx_diem_thi(i)
                    If idx_diem_thi >= 0 Then
                        dhp.Ghi_chu_hp = objDiem.dsDiemThi(idx_diem_thi).Ghi_chu
                    End If
                    ' Updates the record when one already exists for the five keys and inserts it
                    ' otherwise, so each attempt keeps at most one stored row.
                    If CheckExist_DiemHocPhan(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc) Then Update_DiemHocPhan(dhp, objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc) Else Insert_DiemHocPhan(dhp)
                Else
                    'Xóa điểm học phần trong trường hợp điểm TBCHP<0
                    Delete_DiemHocPhan(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc)
                End If
                ' This runs after the save above. It removes practical-subject records that have
                ' no component scores, a -1 score and no note, except for unit "DHKTNA".
                If mMon_thuc_hanh = True AndAlso (objDiem.dsDiemThanhPhan.Count = 0 And dhp.TBCHP = -1 And dhp.Ghi_chu_hp = "" And Don_vi_su_dung <> "DHKTNA") Then
                    Delete_DiemHocPhan(objDiem.ID_diem, i, mLan_hoc, mHoc_ky, mNam_hoc)
                End If
            End If
        Next
    End Sub
End Class
End Namespace
