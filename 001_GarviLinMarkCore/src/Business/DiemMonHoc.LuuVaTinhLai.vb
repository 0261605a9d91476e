' Saves the edited child records of each Diem held in arrDiem, recomputes results from them, and
' builds grid DataViews that merge the student list with those records. Each save walks arrDiem
' and, for every edited child, chooses between delete, update and insert: a negative value means
' delete, otherwise a positive CheckExist_ count means update. Afterwards it calls TinhDiemHocPhan
' for each Diem and, when mID_mon_cha is positive, TinhLaiDiemMonHocCha for the parent. The
' Cap_nhat_* flags are shared state: they force recalculation during one save and are cleared at
' its end. The two Load_ functions copy mdtDanhSachSinhVien, add columns, and match each row to
' arrDiem through Tim_idx, keeping the position in idx_diem.
Imports GarviLin.CalcEngine

Namespace Business
Partial Public Class DiemMonHoc
    
    ''' <summary>
    ''' Writes the edited DiemDanh and DiemThanhPhan entries of every Diem, then recomputes per
    ''' Diem. mLan_thi is only passed on to TinhDiemHocPhan. The function returns True on every
    ''' path, so failures reach the caller only as exceptions from the methods it calls.
    ''' </summary>
    Public Function Save_DiemThanhPhanVaDiemDanh(Optional ByVal mLan_thi As Integer = 1) As Boolean
        Dim Diff As Integer
        Dim TPEdited As Boolean = False
        Dim DDEdited As Boolean = False
        Dim KD_Lan_thi As Boolean = False
        Dim XepLoai As String = ""
        Dim TBC As Double
        Dim blnTPDD_error As Boolean = False
        Dim dtStartTime As DateTime = DateTime.Now
        For i As Integer = 0 To arrDiem.Count - 1
            Dim diem As New Entity.Diem
            diem = arrDiem(i)
            ' These flags are reset for each Diem so that one student's edits do not trigger
            ' recalculation for the next.
            TPEdited = False
            DDEdited = False
            KD_Lan_thi = False
            blnTPDD_error = False

            'Update So_tiet_ly_thuyet, So_tiet_thuc_hanh
            diem.So_tiet_ly_thuyet = So_tiet_LT
            ' Every Diem receives the current So_tiet_LT and So_tiet_TH, edited or not, before
            ' anything is saved or recalculated in this pass.
            diem.So_tiet_thuc_hanh = So_tiet_TH

            'Save Diem Danh
            For j As Integer = 0 To diem.dsDiemDanh.Count - 1
                Dim objDiemDanh As New Entity.DiemDanh
                objDiemDanh = diem.dsDiemDanh.Item(j)
                KD_Lan_thi = objDiemDanh.Khong_thi_lan
                If objDiemDanh.Edited Then
                    DDEdited = True
                    blnTPDD_error = (objDiemDanh.Thieu_bai_thuc_hanh <> 0)
                    ' An entry with So_tiet_nghi and So_tiet_nghi_TH at or below zero,
                    ' Thieu_bai_thuc_hanh 0 and Khong_thi_lan False has nothing left to store, so
                    ' its row is deleted rather than kept as zeros. For example, 0, 0, 0 and False
                    ' goes to Delete_DiemDanh, while So_tiet_nghi 2 goes on to the
                    ' update-or-insert branch.
                    If objDiemDanh.So_tiet_nghi <= 0 And objDiemDanh.So_tiet_nghi_TH <= 0 And objDiemDanh.Thieu_bai_thuc_hanh = 0 And Not objDiemDanh.Khong_thi_lan Then
                        Delete_DiemDanh(diem.ID_diem, objDiemDanh.Lan_hoc_dd, objDiemDanh.Hoc_ky_dd, objDiemDanh.Nam_hoc_dd)
                    Else    'Full insert columns
                        ' The upsert is keyed on ID_diem plus Lan_hoc_dd, Hoc_ky_dd and
                        ' Nam_hoc_dd. A positive count means the row exists and is updated;
                        ' otherwise a new row is inserted.
                        If CheckExist_DiemDanh(diem.ID_diem, objDiemDanh.Lan_hoc_dd, objDiemDanh.Hoc_ky_dd, objDiemDanh.Nam_hoc_dd) > 0 Then
                            Update_DiemDanh(diem.ID_diem, objDiemDanh)
                        Else
                            Insert_DiemDanh(diem.ID_diem, objDiemDanh)
                        End If
                    End If
                End If
            Next
            'Save Diem Thanh Phan
            For j As Integer = 0 To diem.dsDiemThanhPhan.Count - 1
                Dim objDiemThanhPhan As New Entity.DiemThanhPhan
                objDiemThanhPhan = diem.dsDiemThanhPhan(j)
                ' A negative result means this ID_thanh_phan was not found. A non-negative result
                ' is used directly as an index into dsThanhPhanDiem, so the code relies on it
                ' being valid there.
                Diff = Me.ThanhPhanDiem.Tim_idx(objDiemThanhPhan.ID_thanh_phan)
                If Diff >= 0 Then
                    ' When the definition was edited, its Ty_le, Ty_le_nhom and Nhom_thanh_phan
                    ' are copied onto the entry and the entry is marked Edited. A change to a
                    ' definition is therefore written to every student's entry, even where the
                    ' entry's own value did not change.
                    If dsThanhPhanDiem.Item(Diff).Edited Then
                        objDiemThanhPhan.Edited = True
                        objDiemThanhPhan.Ty_le = dsThanhPhanDiem.Item(Diff).Ty_le
                        objDiemThanhPhan.Ty_le_nhom = dsThanhPhanDiem.Item(Diff).Ty_le_nhom
                        objDiemThanhPhan.Nhom_thanh_phan = dsThanhPhanDiem.Item(Diff).Nhom_thanh_phan
                    End If
                End If
                If objDiemThanhPhan.Edited Then
                    TPEdited = True
                    ' For this one unit code, an entry is stored with Locked set to -1, which is
                    ' VB True as an integer. This happens only when the entry is being written.
                    If Don_vi_su_dung = "DHNORMELIN" Then
                        objDiemThanhPhan.Locked = -1
                    End If
                    ' A negative Diem marks a cleared value and deletes the stored row. Zero and
                    ' above follow the update-or-insert path keyed on ID_thanh_phan, Lan_kiem_tra
                    ' and the term fields.
                    If objDiemThanhPhan.Diem < 0 Then
                        Delete_DiemThanhPhan(diem.ID_diem, objDiemThanhPhan.ID_thanh_phan, objDiemThanhPhan.Lan_kiem_tra, objDiemThanhPhan.Lan_hoc_TP, objDiemThanhPhan.Hoc_ky_TP, objDiemThanhPhan.Nam_hoc_TP, objDiemThanhPhan.UserName)
                    ElseIf CheckExist_DiemThanhPhan(diem.ID_diem, objDiemThanhPhan.ID_thanh_phan, objDiemThanhPhan.Lan_kiem_tra, objDiemThanhPhan.Lan_hoc_TP, objDiemThanhPhan.Hoc_ky_TP, objDiemThanhPhan.Nam_hoc_TP) > 0 Then
                        Update_DiemThanhPhan(diem.ID_diem, objDiemThanhPhan)
                    Else
                        Insert_DiemThanhPhan(diem.ID_diem, objDiemThanhPhan)
                    End If
                End If
            Next
            ' CapNhatKhongDuDieuKienDuThi runs when either child list had edits or the flag is
            ' set. It always runs before TinhDiemHocPhan for the same Diem.
            If TPEdited Or DDEdited Or Me.Cap_nhat_dieu_kien_du_thi Then CapNhatKhongDuDieuKienDuThi(diem)
            If TPEdited Or Me.Cap_nhat_diem_hoc_phan Or Me.Cap_nhat_dieu_kien_du_thi Then
                ' mLan_thi_tu is set to 1 here, whereas Save_DiemThiLyThuyetVaThucHanh sets it to
                ' mLan_thi.
                Me.mLan_thi_tu = 1
                TinhDiemHocPhan(diem, mLan_thi)
            End If
        Next
        ' The parent recomputation runs once, after every Diem has been saved, with the current
        ' mHoc_ky and mNam_hoc.
        If mID_mon_cha > 0 Then
            TinhLaiDiemMonHocCha(Me.mHoc_ky, Me.mNam_hoc)
        End If
        Diff = DateTime.Now.Subtract(dtStartTime).Seconds
        ' Both request flags are cleared, so a later save recalculates only Diem that have real
        ' edits.
        Cap_nhat_dieu_kien_du_thi = False
        Cap_nhat_diem_hoc_phan = False
        Return True
    End Function

    ''' <summary>
    ''' Writes the edited DiemThi and DiemThucHanh entries per Diem, applies unit-specific steps,
    ''' then calls TinhDiemHocPhan where something changed. It returns True on every path; errors
    ''' arrive only as exceptions.
    ''' </summary>
    Public Function Save_DiemThiLyThuyetVaThucHanh(Optional ByVal mLan_thi As Integer = 1) As Boolean
        Dim DTEdited, DTHEdited, DiemHPEdited As Boolean
        DTEdited = False
        DTHEdited = False
        DiemHPEdited = False
        For i As Integer = 0 To arrDiem.Count - 1
            Dim diem As New Entity.Diem
            DiemHPEdited = False
            diem = arrDiem(i)
            DTEdited = False
            'Save Diem thi
            For j As Integer = 0 To diem.dsDiemThi.Count - 1
                Dim objDiemThi As New Entity.DiemThi
                objDiemThi = diem.dsDiemThi(j)
                ' CapNhatLaiDiemThi runs for edited entries, or for all entries when
                ' Cap_nhat_diem_hoc_phan is set, but only for two unit codes. It runs before the
                ' write below, so the adjusted entry is the one that gets saved.
                If objDiemThi.Edited Or Me.Cap_nhat_diem_hoc_phan Then
                    If Me.mDon_vi_su_dung = "CDKTCNVNHQ" Or Me.mDon_vi_su_dung = "DHKTNA" Then CapNhatLaiDiemThi(diem, objDiemThi)
                End If
                ' Here Locked is set to -1 on every entry for this unit, edited or not. In the
                ' component loop of Save_DiemThanhPhanVaDiemDanh it is set only on edited entries.
                If Me.Don_vi_su_dung = "DHNORMELIN" Then objDiemThi.Locked = -1
                If objDiemThi.Edited Then
                    DTEdited = True
                    ' A negative Diem_thi deletes the stored row. Any other value is updated or
                    ' inserted according to CheckExist_DiemThi.
                    If objDiemThi.Diem_thi < 0 Then
                        Delete_DiemThi(diem.ID_diem, objDiemThi.Lan_thi, objDiemThi.Lan_hoc_thi, objDiemThi.Hoc_ky_thi, objDiemThi.Nam_hoc_thi, objDiemThi.UserName)
                    ElseIf CheckExist_DiemThi(diem.ID_diem, objDiemThi.Lan_thi, objDiemThi.Lan_hoc_thi, objDiemThi.Hoc_ky_thi, objDiemThi.Nam_hoc_thi) > 0 Then
                        Update_DiemThi(diem.ID_diem, objDiemThi)
                    Else
                        Insert_DiemThi(diem.ID_diem, objDiemThi)
                    End If
                End If
                ' This is a bitwise And of Locked with Import_excel_diem_thi: any shared bit sets
                ' DiemHPEdited, which later skips TinhDiemHocPhan for this Diem. For example,
                ' Locked -1 has every bit set, so any nonzero Import_excel_diem_thi sets the flag.
                If (objDiemThi.Locked And Import_excel_diem_thi) <> 0 Then DiemHPEdited = True
            Next
            'Save Diem Thuc hanh
            DTHEdited = False
            For j As Integer = 0 To diem.dsDiemThucHanh.Count - 1
                Dim objDiemThuchanh As New Entity.DiemThucHanh
                objDiemThuchanh = diem.dsDiemThucHanh(j)
                If Me.Don_vi_su_dung = "DHNORMELIN" Then objDiemThuchanh.Locked = -1
                If objDiemThuchanh.Edited Then
                    DTHEdited = True
                    ' A negative Diem_thuc_hanh deletes the row. Otherwise the row is keyed on
                    ' Lan_thi_thuc_hanh, Lan_hoc_thuc_hanh and the term fields.
                    If objDiemThuchanh.Diem_thuc_hanh < 0 Then
                        Delete_DiemThucHanh(diem.ID_diem, objDiemThuchanh.Lan_thi_thuc_hanh, objDiemThuchanh.Lan_hoc_thuc_hanh, objDiemThuchanh.Hoc_ky_thuc_hanh, objDiemThuchanh.Nam_hoc_thuc_hanh, objDiemThuchanh.UserName)
                    ElseIf CheckExist_DiemThucHanh(diem.ID_diem, objDiemThuchanh.Lan_thi_thuc_hanh, objDiemThuchanh.Lan_hoc_thuc_hanh, objDiemThuchanh.Hoc_ky_thuc_hanh, objDiemThuchanh.Nam_hoc_thuc_hanh) > 0 Then
                        Update_DiemThucHanh(diem.ID_diem, objDiemThuchanh)
                    Else
                        Insert_DiemThucHanh(diem.ID_diem, objDiemThuchanh)
                    End If
                End If
            Next
            ' For two unit codes, and only when Mon_ly_thuyet_thuc_hanh is set,
            ' CapNhatKhongDuDieuKienDuThiLyThuyet runs for every Diem, edited or not.
            If (Me.Don_vi_su_dung = "DHKTYTHD" Or Me.Don_vi_su_dung = "KYDDHDN") And Me.Mon_ly_thuyet_thuc_hanh Then CapNhatKhongDuDieuKienDuThiLyThuyet(diem)
            ' The call is made only for a positive Diem_thuong_mon; a value of zero or less
            ' triggers no update.
            If Me.Don_vi_su_dung = "DHMOHN" AndAlso diem.Diem_thuong_mon > 0 Then
                Update_Diem_thuong_mon(diem.ID_diem, diem.Diem_thuong_mon)
            End If
            
            ' diem.Edited also triggers recomputation here, so a Diem that is flagged but has no
            ' child edits is still recalculated.
            If DTEdited Or DTHEdited Or Cap_nhat_diem_hoc_phan Or diem.Edited Then
                Me.mLan_thi_tu = mLan_thi
                ' With mLuu_diem_tung_sv set, mLan_hoc, mHoc_ky and mNam_hoc are taken from each
                ' recalculated Diem. These shared fields therefore end up holding the term of the
                ' last such Diem, and TinhLaiDiemMonHocCha below uses that term.
                If Me.mLuu_diem_tung_sv Then
                    Me.mLan_hoc = 1
                    Me.mHoc_ky = diem.Hoc_ky
                    Me.mNam_hoc = diem.Nam_hoc
                End If
                If Not DiemHPEdited Then TinhDiemHocPhan(diem, mLan_thi)
            End If
        Next
        If mID_mon_cha > 0 Then
            TinhLaiDiemMonHocCha(Me.mHoc_ky, Me.mNam_hoc)
        End If
        ' Only Cap_nhat_diem_hoc_phan is cleared here; Cap_nhat_dieu_kien_du_thi keeps its value.
        Me.Cap_nhat_diem_hoc_phan = False
        Return True
    End Function
#Region "Tinh diem hoc phan"
    'Tính lại điểm học phần cha
    Public Sub TinhLaiDiemMonHocCha(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        ' Recomputes the parent subject's result for each row loaded for this term under
        ' mID_lop_hc, mID_lop_tc and mID_phong_thi. TBC is Tong_TBCHP divided by Tong_mon, rounded
        ' by RoundUp to QC.TBCHP_lam_tron, then converted through the filtered dvwDiemQuyDoi rules
        ' into Diem_chu and Diem_so.
        Try
            Dim objDiemHocPhanThongKeDAL As New DBManager.DiemHocPhanThongKeDAL
            Dim DiemMonHoc_DAL As New DBManager.DiemMonHoc_DAL
            Dim objDiemQuyDoi As New Entity.DiemQuyDoi
            Dim TBC, Diem_so As Double
            Dim Diem_chu As String
            Dim dvwDiemHocPhanCha, dvwDiemQuyDoi As DataView
            Dim ID_diem As Long
            Dim sqlHocKy, sqlDiemQuyDoi As String
            Diem_so = 0
            Diem_chu = ""
            TBC = 0
            ID_diem = 0
            dvwDiemHocPhanCha = objDiemHocPhanThongKeDAL.Load_DiemHocPhanTinhLaiDiemHocPhanCha(Hoc_ky, Nam_hoc, mID_lop_hc, mID_lop_tc, mID_phong_thi, 0, Me.mID_mon_cha).DefaultView
            dvwDiemQuyDoi = DiemMonHoc_DAL.Load_DiemQuyDoi().DefaultView
            ' Keeps conversion rules whose term span covers this term: the span lies within this
            ' year, or it started in an earlier year and runs to this year, or it strictly
            ' surrounds this year, or it began in this year at or before the term and ends in a
            ' later year. Years are compared as strings, so the order only holds while
            ' Nam_hoc values share one fixed format.
            sqlHocKy = "((Tu_hoc_ky<=" & Hoc_ky.ToString & " AND Den_hoc_ky>=" & Hoc_ky.ToString & " AND Tu_nam_hoc<='" & Nam_hoc & "' AND Den_nam_hoc>='" & Nam_hoc & "')"
            sqlHocKy &= " OR (Den_hoc_ky>=" & Hoc_ky.ToString & " AND Tu_nam_hoc<'" & Nam_hoc & "' AND Den_nam_hoc>='" & Nam_hoc & "')"
            sqlHocKy &= " OR (Tu_nam_hoc<'" & Nam_hoc & "' AND Den_nam_hoc>'" & Nam_hoc & "')"
            sqlHocKy &= " OR (Tu_hoc_ky<=" & Hoc_ky.ToString & " AND Tu_nam_hoc='" & Nam_hoc & "' AND Den_nam_hoc>'" & Nam_hoc & "')) AND ID_he=" & Me.mID_he.ToString
            dvwDiemQuyDoi.RowFilter = sqlHocKy
            For i As Integer = 0 To dvwDiemHocPhanCha.Count - 1
                ' A row whose Tong_mon is empty or not positive gets TBC 0 and an empty Diem_chu,
                ' which avoids dividing by zero. For example, Tong_TBCHP 23.5 with Tong_mon 3
                ' gives 7.8333…, which is then rounded to QC.TBCHP_lam_tron places.
                If dvwDiemHocPhanCha.Item(i)("Tong_mon").ToString <> "" AndAlso CDbl(dvwDiemHocPhanCha.Item(i)("Tong_mon").ToString) > 0 Then
                    TBC = RoundUp(CDbl(dvwDiemHocPhanCha.Item(i)("Tong_TBCHP").ToString) / CDbl(dvwDiemHocPhanCha.Item(i)("Tong_mon").ToString), QC.TBCHP_lam_tron)
                    ' Diem_chu and Diem_so are declared outside the loop and read after this call,
                    ' so their values come from QuyDoiDiemChuSo.
                    objDiemQuyDoi.QuyDoiDiemChuSo(TBC, dvwDiemQuyDoi, Diem_chu, Diem_so)
                Else
                    TBC = 0
                    Diem_chu = ""
                    Diem_so = 0
                End If

                Dim d As New Entity.Diem
                d.Hoc_ky = Hoc_ky
                d.Nam_hoc = Nam_hoc
                d.ID_mon = Me.mID_mon_cha
                d.ID_dv = "P1"
                d.ID_sv = dvwDiemHocPhanCha.Item(i)("ID_sv")
                d.ID_dt = dvwDiemHocPhanCha.Item(i)("ID_dt")
                d.Hoc_lai = 0
                d.UserName = ""
                ' A return of 0 means no parent Diem exists yet. One is then inserted with ID_dv
                ' P1 and Hoc_lai 0, and the ID_diem returned by Insert_Diem keys the result row.
                ID_diem = CheckExist_Diem(d.ID_dv, d.ID_sv, Me.mID_mon_cha, d.ID_dt)
                If ID_diem = 0 Then
                    ID_diem = Insert_Diem(d)
                End If
                Dim DiemHocPhan As New Entity.DiemHocPhan
                DiemHocPhan.ID_diem = ID_diem
                DiemHocPhan.Lan_thi_hp = dvwDiemHocPhanCha.Item(i)("Lan_thi_hp")
                DiemHocPhan.Lan_hoc_hp = dvwDiemHocPhanCha.Item(i)("Lan_hoc_hp")
                DiemHocPhan.Hoc_ky_hp = Hoc_ky
                DiemHocPhan.Nam_hoc_hp = Nam_hoc
                DiemHocPhan.TBCHP = TBC
                DiemHocPhan.Diem_chu = Diem_chu
                DiemHocPhan.Diem_so = Diem_so
                DiemHocPhan.UserName = ""
                ' The result row is keyed on ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky and Nam_hoc.
                ' The result of CheckExist_DiemHocPhan is used here as a Boolean.
                If CheckExist_DiemHocPhan(ID_diem, DiemHocPhan.Lan_thi_hp, DiemHocPhan.Lan_hoc_hp, Hoc_ky, Nam_hoc) Then
                    Update_DiemHocPhan(DiemHocPhan, ID_diem, DiemHocPhan.Lan_thi_hp, DiemHocPhan.Lan_hoc_hp, Hoc_ky, Nam_hoc)
                Else
                    ' After either branch, the parent Diem is locked by the next call.
                    Insert_DiemHocPhan(DiemHocPhan)
                End If
                'Khoá học phần
                Locked_Diem(ID_diem, True)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    'Tính lại điểm 30/06/2010
    Public Sub TinhLaiDiemQuyDoi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop)
        ' Converts stored TBCHP values again into Diem_chu and Diem_so for the rows loaded for
        ' this term and objLop; TBCHP itself is not recomputed. It uses the same term-span filter
        ' as TinhLaiDiemMonHocCha, but takes ID_he from objLop instead of mID_he.
        Try
            Dim objDiemHocPhanThongKeDAL As New DBManager.DiemHocPhanThongKeDAL
            Dim DiemMonHoc_DAL As New DBManager.DiemMonHoc_DAL
            Dim objDiemQuyDoi As New Entity.DiemQuyDoi
            Dim Diem_chu As String = ""
            Dim Diem_so As Double = 0
            Dim dvwDiemHocPhan, dvwDiemQuyDoi As DataView
            Dim strHocKy As String
            dvwDiemHocPhan = objDiemHocPhanThongKeDAL.Load_DiemHocPhanTinhLaiDiemChuSo(Hoc_ky, Nam_hoc, objLop).DefaultView
            dvwDiemQuyDoi = DiemMonHoc_DAL.Load_DiemQuyDoi().DefaultView
            strHocKy = "((Tu_hoc_ky<=" & Hoc_ky.ToString & " AND Den_hoc_ky>=" & Hoc_ky.ToString & " AND Tu_nam_hoc<='" & Nam_hoc & "' AND Den_nam_hoc>='" & Nam_hoc & "')"
            strHocKy &= " OR (Den_hoc_ky>=" & Hoc_ky.ToString & " AND Tu_nam_hoc<'" & Nam_hoc & "' AND Den_nam_hoc>='" & Nam_hoc & "')"
            strHocKy &= " OR (Tu_nam_hoc<'" & Nam_hoc & "' AND Den_nam_hoc>'" & Nam_hoc & "')"
            strHocKy &= " OR (Tu_hoc_ky<=" & Hoc_ky.ToString & " AND Tu_nam_hoc='" & Nam_hoc & "' AND Den_nam_hoc>'" & Nam_hoc & "')) AND ID_he=" & objLop.ID_he.ToString
            dvwDiemQuyDoi.RowFilter = strHocKy

            For i As Integer = 0 To dvwDiemHocPhan.Count - 1
                ' CDbl on TBCHP requires every loaded row to hold a numeric value.
                objDiemQuyDoi.QuyDoiDiemChuSo(CDbl(dvwDiemHocPhan.Item(i)("TBCHP")), dvwDiemQuyDoi, Diem_chu, Diem_so)
                ' Each row is updated by its ID_diem_hp with the newly converted pair.
                Update_DiemHocPhan(CInt(dvwDiemHocPhan.Item(i)("ID_diem_hp")), Diem_chu, Diem_so)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region


#Region "Load Data from arrayList"
    ''' <summary>
    ''' Builds the grid for Lan_kiem_tra from a copy of mdtDanhSachSinhVien, so the cached list is
    ''' not changed. It also stores in So_sv_khong_thi the count of rows whose
    ''' Khong_du_dieu_kien_thi is not empty.
    ''' </summary>
    Public Function Load_DanhSachDiemThanhPhan(ByVal Lan_kiem_tra As Integer) As DataView
        Dim dtData As DataTable
        dtData = mdtDanhSachSinhVien.Copy
        Dim ID_dt_diem As Integer = 0
        Add_Columns(dtData)
        
        For r As Integer = 0 To dtData.Rows.Count - 1
            With dtData.Rows(r)
                .Item("STT") = r + 1
                .Item("status_edit") = False
                .Item("Locked") = False
                .Item("Hoc_lai") = 0
                .Item("Thi_lai") = 0
                ' When the column exists and holds a positive value, ID_dt2 replaces ID_dt as the
                ' key given to Tim_idx. For example, ID_dt 5 with ID_dt2 8 looks up the Diem under
                ' 8, while an empty or zero ID_dt2 falls back to 5.
                If dtData.Rows(r).Table.Columns.Contains("ID_dt2") AndAlso dtData.Rows(r)("ID_dt2").ToString <> "" AndAlso CInt(dtData.Rows(r)("ID_dt2").ToString) > 0 Then
                    ID_dt_diem = dtData.Rows(r)("ID_dt2")
                Else
                    ID_dt_diem = dtData.Rows(r)("ID_dt")
                End If
                Dim idx As Integer = Me.Tim_idx(dtData.Rows(r)("ID_sv"), mID_mon, ID_dt_diem)
                ' A negative idx means no Diem matches. Such rows get -1 in every idx_ column and
                ' receive only the shared subject attributes.
                If idx >= 0 Then
                    Dim objDiem As Entity.Diem = arrDiem(idx)
                    .Item("ID_diem") = objDiem.ID_diem
                    .Item("idx_diem") = idx
                    Fill_ThuocTinhHocPhan(dtData.Rows(r))
                    Fill_Diemdanh(dtData.Rows(r), objDiem, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_ThanhPhan(dtData.Rows(r), objDiem, Lan_kiem_tra, mLan_hoc, mHoc_ky, mNam_hoc)
                    Fill_KhongduDieukienthi(dtData.Rows(r), objDiem, mLan_hoc, mHoc_ky, mNam_hoc)
                    ' Mon_hoc_cha locks every matched row, whatever the lock state of the Diem
                    ' itself.
                    If objDiem.Locked Or Mon_hoc_cha Then .Item("Locked") = True
                Else
                    Fill_ThuocTinhHocPhan(dtData.Rows(r))
                    .Item("idx_diem") = -1
                    .Item("idx_diem_danh") = -1
                    .Item("idx_diem_thi") = -1
                    .Item("idx_diem_thuc_hanh") = -1
                End If
                .Item("Ky_hieu") = mKy_hieu
                .Item("Ten_mon") = mTen_mon
                .Item("So_tin_chi") = mSo_hoc_trinh
                .Item("Hoc_ky") = mHoc_ky
                .Item("Nam_hoc") = mNam_hoc
                .Item("Bac_dao_tao") = QC.Bac_dao_tao
                ' For one unit code, and only when TP11 exists, Diem_chu_tp is derived from TP11
                ' through Chuyen_Diem_Chu.
                If Don_vi_su_dung = "DHLDXH" AndAlso dtData.Rows(r).Table.Columns.Contains("TP11") Then
                    .Item("Lan_hoc") = mLan_hoc
                    .Item("Diem_chu_tp") = Chuyen_Diem_Chu(dtData.Rows(r)("TP11").ToString)
                End If
            End With
        Next
        Fill_DiemHocLai(dtData)
        ' AcceptChanges marks every row Unchanged, so any edit made after loading is the only
        ' thing that shows as Modified.
        dtData.AcceptChanges()
        ' The filter is applied only to count rows, then cleared so the returned view shows every
        ' row.
        dtData.DefaultView.RowFilter = "Khong_du_dieu_kien_thi<>''"
        So_sv_khong_thi = dtData.DefaultView.Count
        dtData.DefaultView.RowFilter = ""
        Return dtData.DefaultView
    End Function
    'Load du lieu thi
    Public Function Load_DanhSachDiemThi(ByVal Lan_thi As Integer) As DataView
        ' Builds the exam grid for Lan_thi and also stores Lan_thi in mLan_thi for the rest of
        ' this object. Rows are visited from last to first, but STT still comes from r + 1, so the
        ' numbering follows list order.
        Try
            Dim dtData As DataTable
            Dim ID_dt_diem As Integer = 0
            dtData = mdtDanhSachSinhVien.Copy
            mLan_thi = Lan_thi
            Add_Columns(dtData)
            For r As Integer = dtData.Rows.Count - 1 To 0 Step -1
                With dtData.Rows(r)
                    .Item("STT") = r + 1
                    .Item("status_edit") = False
                    .Item("Locked") = False
                    .Item("Locked_diem_thi") = False
                    .Item("Locked_diem_thuc_hanh") = False
                    .Item("Hoc_lai") = 0
                    .Item("Thi_lai") = 0
                    ' The key comes from ID_dt2 when it is positive, otherwise from ID_dt; an
                    ' empty ID_dt gives 0.
                    If dtData.Rows(r).Table.Columns.Contains("ID_dt2") AndAlso dtData.Rows(r)("ID_dt2").ToString <> "" AndAlso CInt(dtData.Rows(r)("ID_dt2").ToString) > 0 Then
                        ID_dt_diem = dtData.Rows(r)("ID_dt2")
                    ElseIf dtData.Rows(r)("ID_dt").ToString <> "" Then
                        ID_dt_diem = dtData.Rows(r)("ID_dt")
                    Else : ID_dt_diem = 0
                    End If
                    Dim idx As Integer = Me.Tim_idx(dtData.Rows(r)("ID_sv"), mID_mon, ID_dt_diem)
                    If idx >= 0 Then
                        Dim objDiem As Entity.Diem = arrDiem(idx)
                        .Item("ID_diem") = objDiem.ID_diem
                        .Item("idx_diem") = idx
                        If objDiem.Diem_thuong_mon > 0 Then .Item("Diem_thuong_mon") = objDiem.Diem_thuong_mon
                        Fill_ThuocTinhHocPhan(dtData.Rows(r))
                        Fill_Diemdanh(dtData.Rows(r), objDiem, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_ThanhPhan(dtData.Rows(r), objDiem, 0, mLan_hoc, mHoc_ky, mNam_hoc)
                        ' Locked is cleared after the attendance and component fills. Only the
                        ' fills that follow and the check below decide its final value.
                        .Item("Locked") = False
                        Fill_DiemThi(dtData.Rows(r), objDiem, Lan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_DiemThucHanh(dtData.Rows(r), objDiem, Lan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_DiemHocPhan(dtData.Rows(r), objDiem, Lan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                        Fill_DiemThiLai(dtData.Rows(r), objDiem, Lan_thi, mLan_hoc, mHoc_ky, mNam_hoc)
                        Locked_KhongduDieukienthi(dtData.Rows(r), objDiem, mLan_hoc, mHoc_ky, mNam_hoc, Lan_thi)
                        If objDiem.Locked <> 0 Or Mon_hoc_cha Then .Item("Locked") = True
                        ' For two unit codes, the Lan_thi 2 values are always filled as well,
                        ' whatever Lan_thi was requested.
                        If mDon_vi_su_dung = "DHYTOKYO" Or mDon_vi_su_dung = "CDVNSING" Then
                            Fill_DiemThi2(dtData.Rows(r), objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                            Fill_DiemThucHanh2(dtData.Rows(r), objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                            Fill_DiemHocPhan2(dtData.Rows(r), objDiem, 2, mLan_hoc, mHoc_ky, mNam_hoc)
                        End If
                    Else
                        .Item("idx_diem") = -1
                        .Item("idx_diem_danh") = -1
                        .Item("idx_diem_thi") = -1
                        .Item("idx_diem_thuc_hanh") = -1
                        Fill_ThuocTinhHocPhan(dtData.Rows(r))
                        ' A row with no matching Diem and an empty Ghi_chu takes Ky_hieu_thi, when
                        ' that column exists.
                        If dtData.Rows(r).Table.Columns.Contains("Ky_hieu_thi") And dtData.Rows(r).Item("Ghi_chu").ToString = "" Then dtData.Rows(r).Item("Ghi_chu") = dtData.Rows(r).Item("Ky_hieu_thi")
                    End If
                End With
            Next
            ' Fill_DiemHocLai runs once over the whole table, after every row has been filled.
            Fill_DiemHocLai(dtData)
            dtData.AcceptChanges()
            Return dtData.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
End Namespace
