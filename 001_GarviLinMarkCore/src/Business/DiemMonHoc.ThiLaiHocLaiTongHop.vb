' Builds the per-student score grid, rolls detailed attendance into absence and exam-ban records,
' loads improvement-study and retake module lists, and decides retake exam or repeat study for a
' result row. Load_DanhSachDiemThiSinhVien copies mdtDanhSachSinhVien and matches each row to an
' entry of arrDiem through Tim_idx. It then passes the row to the Fill_ methods together with the
' shared fields mLan_thi, mLan_hoc, mHoc_ky and mNam_hoc, which are set just before those calls.
' TongHop_DuLieu_DiemDanhChiTiet makes sure each student's score record exists before it stores
' that student's attendance and ban rows. The Check_ functions read flags and scores from a
' DataRow and return False when a column is missing or cannot be converted.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.CalcEngine
Namespace Business
    Partial Public Class DiemMonHoc

#Region "Load_DanhSachSinhVien"

#Region "Load_DanhSach_HocPhan_DiemThi"
        ''' <summary>
        ''' Rows are visited from last to first, so STT is the row position plus one. After the
        ''' loop, mHoc_ky, mNam_hoc and mLan_hoc hold the values set for row 0 if that row had a
        ''' score record. The view is over a copy, so edits to it leave mdtDanhSachSinhVien
        ''' untouched.
        ''' </summary>
        Public Function Load_DanhSachDiemThiSinhVien() As DataView
            Dim dt As DataTable = mdtDanhSachSinhVien.Copy
            Dim ID_dt, i As Integer
            ID_dt = 0
            mLan_thi = 1
            ' The extra columns must exist before the loop writes STT, the lock flags and the idx_
            ' columns.
            Add_Columns(dt)
            For i = dt.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = dt.Rows(i)
                dr("STT") = i + 1
                dr("status_edit") = False
                dr("Locked") = False
                dr("Locked_diem_thi") = False
                dr("Locked_diem_thuc_hanh") = False
                Dim chk_thi_lai As Integer
                ' ID_dt2 is used only when the column exists and holds a positive number. An empty
                ' value or 0 falls back to ID_dt, and OrElse stops before CInt, so an empty cell
                ' is never converted.
                If Not dr.Table.Columns.Contains("ID_dt2") OrElse dr("ID_dt2").ToString = "" OrElse CInt(dr("ID_dt2").ToString) <= 0 Then
                    chk_thi_lai = 0
                Else
                    chk_thi_lai = 1
                End If

                Dim objDiem As Diem
                If chk_thi_lai Then
                    ID_dt = dr("ID_dt2")
                Else
                    ID_dt = dr("ID_dt")
                End If

                ' A negative index means arrDiem holds no record for this student, module and
                ' training id.
                Dim idx As Integer = Tim_idx(dr("ID_sv"), dr("ID_mon"), ID_dt)
                If idx >= 0 Then
                    objDiem = arrDiem(idx)
                    dr("ID_diem") = objDiem.ID_diem
                    dr("idx_diem") = idx
                    '---Mặc định hiển thị lần học đầu tiên
                    mLan_hoc = 1
                    ' Semester and year come from the first module-score entry. With no entry, 0
                    ' and an empty year are passed to the Fill_ calls.
                    If objDiem.dsDiemHocPhan.Count > 0 Then
                        mHoc_ky = objDiem.dsDiemHocPhan(0).Hoc_ky_hp
                        mNam_hoc = objDiem.dsDiemHocPhan(0).Nam_hoc_hp
                    Else
                        mHoc_ky = 0
                        mNam_hoc = ""
                    End If
                    Fill_ThuocTinhHocPhan(dr, objDiem)
                    ' All fills describe study attempt 1 and exam attempt 1, except that
                    ' Fill_ThanhPhan receives 0 in place of the exam attempt.
                    Fill_ThanhPhan(dr, objDiem, 0, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_DiemThi(dr, objDiem, mLan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_DiemThucHanh(dr, objDiem, mLan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_DiemHocPhan(dr, objDiem, mLan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_DiemThiLai(dr, objDiem, mLan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                    Locked_KhongduDieukienthi(dr, objDiem, mLan_hoc, mHoc_ky, mNam_hoc, mLan_thi)
                    ' Locked is only set True here and never cleared, so the False written above
                    ' stays unless the record itself is locked.
                    If objDiem.Locked Then dr("Locked") = True
                    ' For these two unit codes the same row also gets the second exam attempt,
                    ' with the attempt fixed at 2.
                    If mDon_vi_su_dung = "DHYTOKYO" Or mDon_vi_su_dung = "CDVNSING" Then
                        Fill_DiemThi2(dr, objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_DiemThucHanh2(dr, objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_DiemHocPhan2(dr, objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                    End If
                Else
                    ' -1 in every idx_ column marks a row with no score record.
                    dr("idx_diem") = -1
                    dr("idx_diem_danh") = -1
                    dr("idx_diem_thi") = -1
                    dr("idx_diem_thuc_hanh") = -1
                    ' Only an empty note is replaced by the exam symbol. And evaluates both sides,
                    ' so the row needs a Ghi_chu column even when Ky_hieu_thi is absent.
                    If dr.Table.Columns.Contains("Ky_hieu_thi") And dr("Ghi_chu").ToString = "" Then
                        dr("Ghi_chu") = dr("Ky_hieu_thi")
                    End If
                End If
            Next
            ' Repeat-study data is filled once for the whole table, after every row has its
            ' indexes.
            Fill_DiemHocLai(dt)
            ' AcceptChanges sets every filled row to Unchanged, so later change tracking sees only
            ' user edits and not the values written by this load.
            dt.AcceptChanges() 'Quan trọng, ko có là phát sinh lỗi khi cập nhật điểm thực hành
            Return dt.DefaultView
        End Function

#End Region
#End Region

#Region "TongHop_DuLieu_DiemDanh"
        ''' <summary>
        ''' For each attendance row of the semester, year and class list, the score record is found
        ''' or created and the absence count is stored as attendance attempt 1. An exam ban for
        ''' study attempt 1 is then written or removed according to the absence percentage.
        ''' </summary>
        Public Sub TongHop_DuLieu_DiemDanhChiTiet(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String, ByVal UserName As String)
            Dim objDB As New DiemMonHoc_DAL
            Dim dtDiemDanhChiTiet As DataTable = objDB.Load_DiemDanhChiChiet_Load_TongHop(Hoc_ky, Nam_hoc, dsID_lop)
            Dim dr As DataRow
            Dim ID_diem As Integer
            For Each dr In dtDiemDanhChiTiet.Rows
                Dim objDiem As New Diem
                Dim objDiemDanh As New DiemDanh

                objDiem.Hoc_ky = Hoc_ky
                objDiem.Nam_hoc = Nam_hoc
                objDiem.ID_mon = dr("ID_mon")
                objDiem.ID_dt = dr("ID_dt")
                objDiem.ID_sv = dr("ID_sv")
                objDiem.ID_dv = "P1"
                objDiem.So_tiet_ly_thuyet = dr("So_tiet_ly_thuyet")
                objDiem.So_tiet_thuc_hanh = dr("So_tiet_thuc_hanh")
                objDiem.UserName = UserName
                ' CheckExist_Diem returns 0 when no record exists, and Insert_Diem then supplies
                ' the new id, so ID_diem is set before any attendance write.
                ID_diem = CheckExist_Diem(objDiem.ID_dv, objDiem.ID_sv, objDiem.ID_mon, objDiem.ID_dt)
                If ID_diem = 0 Then 'chưa tồn tại điểm thi
                    ID_diem = Me.Insert_Diem(objDiem)  'Thêm điểm thi
                End If

                ' Attendance is updated when it already exists and inserted otherwise, so
                ' rerunning the roll-up does not duplicate it.
                objDiemDanh.Hoc_ky_dd = Hoc_ky
                objDiemDanh.Nam_hoc_dd = Nam_hoc
                objDiemDanh.So_tiet_nghi = dr("So_tiet_nghi").ToString
                objDiemDanh.Thieu_bai_thuc_hanh = 0
                objDiemDanh.UserName = UserName
                'Lưu thông tin điểm danh
                If CheckExist_DiemDanh(ID_diem, 1, Hoc_ky, Nam_hoc) Then
                    Update_DiemDanh(ID_diem, objDiemDanh)
                Else
                    Insert_DiemDanh(ID_diem, objDiemDanh)
                End If
                'Xử lý phần thông tin phần chấm KTHP
                Dim objDiemKhongThi As New DiemKhongThi
                Dim lydo_khong_thi, Ky_hieu As String
                ' Both strings are reset on every row, so a reason found for one student never
                ' carries over to the next.
                lydo_khong_thi = ""
                Ky_hieu = ""
                Dim Phan_tram_so_tiet_nghi_thuc_te, Phan_tram_so_tiet_nghi_thuc_hanh_thuc_te As Double
                If mDon_vi_su_dung = "DHCNDMHN" AndAlso objDiem.So_tiet_ly_thuyet > 0 Then
                    ' DHCNDMHN measures absence against theory lessons only when the module has
                    ' some; other cases use theory plus practice. For example, 6 absent lessons out of 30 + 15 gives
                    ' 13.33, rounded up to 2 places.
                    Phan_tram_so_tiet_nghi_thuc_te = RoundUp(objDiemDanh.So_tiet_nghi / objDiem.So_tiet_ly_thuyet * 100, 2)
                Else
                    Phan_tram_so_tiet_nghi_thuc_te = RoundUp(objDiemDanh.So_tiet_nghi / (objDiem.So_tiet_ly_thuyet + objDiem.So_tiet_thuc_hanh) * 100, 2)
                End If
                If objDiemDanh.So_tiet_nghi > 0 And objDiem.So_tiet_thuc_hanh > 0 Then
                    ' Practice absence divides the same absent count by the practice lessons only:
                    ' 3 absent out of 15 gives 20.00.
                    Phan_tram_so_tiet_nghi_thuc_hanh_thuc_te = RoundUp(objDiemDanh.So_tiet_nghi / objDiem.So_tiet_thuc_hanh * 100, 2)
                End If
                ' Each row's own module decides the branch. When the practice limit is 0,
                ' practice modules fall through to the theory rule.
                If CBool(dr("Mon_thuc_hanh")) AndAlso QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 Then
                    ' Only a value strictly above the limit bans: with a 20% limit, 20.00 passes
                    ' and 20.01 bans.
                    If Phan_tram_so_tiet_nghi_thuc_hanh_thuc_te > QC.Phan_tram_so_tiet_nghi_thuc_hanh And QC.Phan_tram_so_tiet_nghi_thuc_hanh > 0 Then
                        lydo_khong_thi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi_thuc_hanh.ToString & "% số tiết đối với học phần thực hành"
                    End If
                Else  'Môn lý thuyết
                    ' With a 10% limit, 5 absent out of 45 lessons rounds up to 11.12 and bans. A
                    ' limit of 0 disables the check.
                    If Phan_tram_so_tiet_nghi_thuc_te > QC.Phan_tram_so_tiet_nghi And QC.Phan_tram_so_tiet_nghi > 0 Then
                        lydo_khong_thi = "Nghỉ quá " & QC.Phan_tram_so_tiet_nghi.ToString & "% số tiết"
                    End If
                End If
                If lydo_khong_thi <> "" Then
                    Ky_hieu = "K"
                End If
                ' A ban is stored for study attempt 1 with Khong_thi_lan1 False and symbol K. A
                ' row under the limit has any earlier ban for that attempt deleted, so a corrected
                ' absence count lifts the ban on the next run.
                If lydo_khong_thi <> "" Then 'bị cấm thi (nghỉ quá số tiết quy định)
                    objDiemKhongThi.ID_diem = ID_diem
                    objDiemKhongThi.Lan_hoc_kt = 1
                    objDiemKhongThi.Hoc_ky_kt = Hoc_ky
                    objDiemKhongThi.Nam_hoc_kt = Nam_hoc
                    objDiemKhongThi.Khong_thi_lan1 = False
                    objDiemKhongThi.Ky_hieu_khong_thi = Ky_hieu
                    objDiemKhongThi.Ly_do_kt = lydo_khong_thi
                    objDiemKhongThi.Ghi_chu_kt = ""
                    objDiemKhongThi.UserName = objDiem.UserName
                    If CheckExist_DiemKhongThi(ID_diem, 1, Hoc_ky, Nam_hoc) Then
                        Update_DiemKhongThi(objDiemKhongThi, ID_diem, 1, Hoc_ky, Nam_hoc)
                    Else
                        Insert_DiemKhongThi(objDiemKhongThi)
                    End If
                Else
                    Delete_DiemKhongThi(ID_diem, 1, Hoc_ky, Nam_hoc)
                End If
            Next
        End Sub
#End Region

#Region "Load_DanhSachHocPhan_HocCaiThien_TongHop"
        ''' <summary>
        ''' The DAL receives the total number of exam attempts: with 2 retakes allowed it gets 3.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocCaiThien_TongHop(ByVal objLop As Lop, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataView
            Dim objDB As New DiemMonHoc_DAL
            Dim dtDiemMonHoc As DataTable = objDB.Load_DanhSachHocPhan_HocCaiThien_TongHop(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)
            Return dtDiemMonHoc.DefaultView
        End Function

        Public Function Load_DanhSachHocPhan_HocCaiThien_ChiTietNhieuMon(ByVal objLop As Lop, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataView
            Dim objDB As New DiemMonHoc_DAL
            Dim arr() As String = objLop.dsID_lop.Split(",")
            Dim dsID_lop_even, dsID_lop_odd As String
            dsID_lop_even = "0" 'Mảng các lớp chẵn
            dsID_lop_odd = "0"  'Mảng các lớp lẻ
            ' Positions 1, 3, 5… go into dsID_lop_even and positions 0, 2, 4… into dsID_lop_odd,
            ' so "12,15,18" gives "0,15" and "0,12,18". The leading 0 keeps each list non-empty.
            For i As Integer = 0 To arr.Length - 1
                If i Mod 2 <> 0 Then 'Mảng lẻ
                    dsID_lop_even &= "," & arr(i)
                Else  'Mảng chẵn
                    dsID_lop_odd &= "," & arr(i)
                End If
            Next

            ' objLop.dsID_lop is set to each list in turn for the loads and restored afterwards.
            Dim dsID_lop_goc As String = objLop.dsID_lop
            objLop.dsID_lop = dsID_lop_even
            Dim dtDiemMonHocEven As DataTable = objDB.Load_DanhSachHocPhan_HocCaiThien_ChiTietNhieuMon(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)
            objLop.dsID_lop = dsID_lop_odd
            Dim dtDiemMonHocOdd As DataTable = objDB.Load_DanhSachHocPhan_HocCaiThien_ChiTietNhieuMon(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)
            ' Restoring the original list leaves the caller's Lop unchanged once both loads
            ' return.
            objLop.dsID_lop = dsID_lop_goc

            ' The second half's rows are merged into the first table, whose view is returned. An
            ' empty second half is skipped.
            If dtDiemMonHocOdd.Rows.Count > 0 Then
                dtDiemMonHocEven.Merge(dtDiemMonHocOdd)
            End If

            Return dtDiemMonHocEven.DefaultView
        End Function

#End Region

#Region "Load_DanhSachHocPhan_ThiLai_HocLai_TongHop"
        ''' <summary>
        ''' Builds a distinct module list, keeping the first name seen for each ID_mon in view order
        ''' and skipping rows with an empty ID_mon.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_HocLai_TongHop(ByVal dvSinhVienHocLai As DataView) As DataView
            Dim dt As New DataTable
            dt.Columns.Add("ID_mon")
            dt.Columns.Add("Ten_mon")
            For i As Integer = 0 To dvSinhVienHocLai.Count - 1
                If dvSinhVienHocLai(i)("ID_mon").ToString <> "" Then
                    ' The filter on the table being built is the duplicate check: a count of 0
                    ' means this ID_mon is not there yet.
                    dt.DefaultView.RowFilter = "ID_mon=" & dvSinhVienHocLai(i)("ID_mon").ToString
                    If dt.DefaultView.Count = 0 Then
                        Dim dr As DataRow = dt.NewRow
                        dr("ID_mon") = dvSinhVienHocLai(i)("ID_mon")
                        dr("Ten_mon") = dvSinhVienHocLai(i)("Ten_mon")
                        dt.Rows.Add(dr)
                    End If
                End If
            Next
            ' Without clearing the filter, the returned view would show only the last module
            ' checked.
            dt.DefaultView.RowFilter = ""
            Return dt.DefaultView
        End Function

#End Region

#Region "Check_ThiLai_HocLai"
        ''' <summary>
        ''' Each rule below can only set True, so one matching rule is enough. Any exception returns
        ''' False.
        ''' </summary>
        Private Function Check_ThiLai(ByVal dr As DataRow, ByVal TBCHP_dat As Double, ByVal TBCHP_dat_chung_chi As Double, ByVal TBCHP_dat_chuyen_nganh As Double, ByVal Diem_thi_dat As Double) As Boolean
            Dim Thi_lai As Boolean = False
            Try
                ' A certificate module takes the certificate pass mark ahead of a specialised one.
                ' Otherwise the TBCHP_dat passed in stays.
                If CBool(dr("Mon_chung_chi")) Then
                    TBCHP_dat = TBCHP_dat_chung_chi
                ElseIf CBool(dr("Mon_chuyen_nganh")) Then
                    TBCHP_dat = TBCHP_dat_chuyen_nganh
                End If
                ' Practice modules get no retake exam except under regulations 41, 42, 91 and 92.
                If CBool(dr("Mon_thuc_hanh")) AndAlso QuyChe.Quy_che <> 41 AndAlso QuyChe.Quy_che <> 42 AndAlso QuyChe.Quy_che <> 92 AndAlso QuyChe.Quy_che <> 91 Then
                    Thi_lai = False
                Else
                    If CDbl(dr("TBCMH_max")) < TBCHP_dat Then
                        If Don_vi_su_dung = "DHTBD" Then
                            ' DHTBD allows a retake only in a band: below the pass mark but at
                            ' least QC.Diem_hoc_phan_thi_lai_tu_DHTBD, and not banned (K).
                            If dr("Ghi_chu_lan1").ToString <> "K" And CDbl(dr("TBCMH_max")) >= QC.Diem_hoc_phan_thi_lai_tu_DHTBD Then Thi_lai = True
                        Else
                            ' With 1 retake allowed, a student who has taken 1 exam qualifies and
                            ' one who has taken 2 does not.
                            If dr("Ghi_chu_lan1").ToString <> "K" And CInt(dr("So_lan_da_thi")) <= QuyChe.So_lan_thi_lai Then Thi_lai = True
                        End If
                    End If
                    ' A failing first exam qualifies unless the exam count is a multiple of
                    ' retakes plus one. With 1 retake, 1 Mod 2 = 1 qualifies and 2 Mod 2 = 0 does
                    ' not. A Diem_thi_dat of 0 turns this rule off.
                    If Diem_thi_dat > 0 AndAlso CDbl(dr("Diem_thi_lan1")) < Diem_thi_dat Then
                        If dr("Ghi_chu_lan1").ToString <> "K" And Not (CInt(dr("So_lan_da_thi")) Mod (QuyChe.So_lan_thi_lai + 1) = 0) Then Thi_lai = True
                    End If
                    If Don_vi_su_dung = "DHKTYTHD" And CBool(dr("Mon_ly_thuyet_thuc_hanh")) Then
                        If CDbl(dr("Diem_thi_lan1")) < QuyChe.Diem_thi_dat Then
                            If dr("Ghi_chu_lan1").ToString <> "K" And CInt(dr("So_lan_da_thi")) <= QuyChe.So_lan_thi_lai Then Thi_lai = True
                        End If
                    End If
                End If
            Catch ex As Exception
                Return False
            End Try
            Return Thi_lai
        End Function

        ''' <summary>
        ''' Picks the pass mark the same way as Check_ThiLai. Rules only set True, and any exception
        ''' returns False.
        ''' </summary>
        Private Function Check_HocLai(ByVal dr As DataRow, ByVal TBCHP_dat As Double, ByVal TBCHP_dat_chung_chi As Double, ByVal TBCHP_dat_chuyen_nganh As Double, ByVal Diem_thi_dat As Double) As Boolean
            Dim Hoc_lai As Boolean = False
            Try
                If CBool(dr("Mon_chung_chi")) Then
                    TBCHP_dat = TBCHP_dat_chung_chi
                ElseIf CBool(dr("Mon_chuyen_nganh")) Then
                    TBCHP_dat = TBCHP_dat_chuyen_nganh
                End If
                ' A practice module must be repeated whenever its best average is below the pass
                ' mark, regardless of attempts.
                If CBool(dr("Mon_thuc_hanh")) Then
                    If CDbl(dr("TBCMH_max")) < TBCHP_dat Then Hoc_lai = True
                Else
                    If Don_vi_su_dung = "DHTBD" Then
                        ' For DHTBD, only an average below the retake lower bound forces repeat
                        ' study, which is the band Check_ThiLai excludes.
                        If CDbl(dr("TBCMH_max")) < QC.Diem_hoc_phan_thi_lai_tu_DHTBD Then Hoc_lai = True
                    Else
                        If CDbl(dr("TBCMH_max")) < TBCHP_dat Then
                            ' A failing average forces repeat study after a ban (K), after every
                            ' exam is used (2 with 1 retake), or when no retake is allowed.
                            If dr("Ghi_chu_lan1").ToString = "K" Or CInt(dr("So_lan_da_thi")) = QuyChe.So_lan_thi_lai + 1 Or QuyChe.So_lan_thi_lai = 0 Then Hoc_lai = True
                        End If
                    End If
                    If Diem_thi_dat > 0 AndAlso CDbl(dr("Diem_thi_max")) < Diem_thi_dat Then
                        If dr("Ghi_chu_lan1").ToString = "K" Or CInt(dr("So_lan_da_thi")) = QuyChe.So_lan_thi_lai + 1 Or QuyChe.So_lan_thi_lai = 0 Then Hoc_lai = True
                    End If
                    If Don_vi_su_dung = "DHKTYTHD" Then
                        ' For DHKTYTHD the best exam score is compared with the module pass mark,
                        ' without the no-retake case.
                        If CDbl(dr("Diem_thi_max")) < TBCHP_dat Then
                            If dr("Ghi_chu_lan1").ToString = "K" Or CInt(dr("So_lan_da_thi")) = QuyChe.So_lan_thi_lai + 1 Then Hoc_lai = True
                        End If
                    End If
                End If
            Catch ex As Exception
                Return False
            End Try
            Return Hoc_lai
        End Function

        ''' <summary>
        ''' Applies only to mixed theory and practice modules. The mark is 5, or 4 with no retake
        ''' for HVYDHCTVN, and 6 for any specialised module.
        ''' </summary>
        Private Function Check_HocLai_LyThuyet(ByVal dr As DataRow) As Boolean
            Dim Hoc_lai As Boolean = False
            Dim Diem_dat As Double = 5
            Dim So_lan_thi_lai As Integer = QuyChe.So_lan_thi_lai
            If Don_vi_su_dung = "HVYDHCTVN" Then
                Diem_dat = 4
                So_lan_thi_lai = 0
            End If
            Try
                If CBool(dr("Mon_chuyen_nganh")) Then Diem_dat = 6
                If CBool(dr("Mon_ly_thuyet_thuc_hanh")) Then
                    If CDbl(dr("Diem_thi_max")) < Diem_dat Then
                        ' With no retake allowed, So_lan_thi_lai + 1 is 1, so a single failing
                        ' exam is enough.
                        If dr("Ghi_chu_lan1").ToString = "K" Or CInt(dr("So_lan_da_thi")) = So_lan_thi_lai + 1 Then Hoc_lai = True
                    End If
                End If
            Catch ex As Exception
                Return False
            End Try
            Return Hoc_lai
        End Function

        ''' <summary>
        ''' The practice part is repeated whenever the best practice score is below the mark,
        ''' without checking attempts or bans. The mark is QC.Diem_thi_thuc_hanh_dat, 4 for
        ''' HVYDHCTVN, or 6 for specialised modules.
        ''' </summary>
        Private Function Check_HocLai_ThucHanh(ByVal dr As DataRow) As Boolean
            Dim Hoc_lai As Boolean = False
            Dim Diem_dat As Double = QC.Diem_thi_thuc_hanh_dat
            If Don_vi_su_dung = "HVYDHCTVN" Then
                Diem_dat = 4
            End If
            Try
                If CBool(dr("Mon_chuyen_nganh")) Then Diem_dat = 6
                If CBool(dr("Mon_ly_thuyet_thuc_hanh")) Then
                    If CDbl(dr("Diem_thuc_hanh_max")) < Diem_dat Then Hoc_lai = True
                End If
            Catch ex As Exception
                Return False
            End Try
            Return Hoc_lai
        End Function

        ''' <summary>
        ''' No unit or specialised override applies here. When neither applies in
        ''' Check_HocLai_ThucHanh either, both functions give the same result for a row.
        ''' </summary>
        Private Function Check_ThiLai_ThucHanh(ByVal dr As DataRow) As Boolean
            Dim Thi_lai As Boolean = False
            Dim Diem_dat As Double = QC.Diem_thi_thuc_hanh_dat
            Try
                If CBool(dr("Mon_ly_thuyet_thuc_hanh")) Then
                    If CDbl(dr("Diem_thuc_hanh_max")) < Diem_dat Then Thi_lai = True
                End If
            Catch ex As Exception
                Return False
            End Try
            Return Thi_lai
        End Function
#End Region

    End Class
End Namespace
