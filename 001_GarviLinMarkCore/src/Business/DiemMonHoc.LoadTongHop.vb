' Loads a course's grade data and turns it into in-memory objects held by the class. Add_Diem
' walks a joined grade view, groups its rows by ID_diem into Diem objects with their exempt,
' course-level, attendance, component, exam and practical scores, and appends them to arrDiem.
' Fill_DiemHocLai then sets the Hoc_lai flag on table rows and, through each row's idx_diem, on
' the matching arrDiem entries, so arrDiem must already hold those indexes. Load_DiemQuyDoi fills
' dsDiemQuyDoi and dsDiemQuyDoiHe with the conversion scales valid for mHoc_ky and mNam_hoc. The
' remaining Load_ functions each create a new DiemMonHoc_DAL and pass their arguments on.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.CalcEngine
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Namespace Business
    Partial Public Class DiemMonHoc

        ''' <summary>
        ''' Builds one "key=value" line, ended by CRLF, for each entry whose key occurs anywhere in
        ''' the formula text, in the dictionary's own order. For formula "TP1*0.3+THI*0.7" and data
        ''' {TP1: 8, THI: 6, X: 5}, the result is "TP1=8", CRLF, "THI=6", CRLF. The match is a plain
        ''' substring test, so a key "TP" would also be included. Every included value must be
        ''' non-null, because ToString is called on it.
        ''' </summary>
        Private Function ConvertDulieu(ByVal Cong_thuc_tinh_diem As String, ByVal data As IDictionary(Of String, Object)) As String
            Dim rtnvalue As String = ""
            For Each d As KeyValuePair(Of String, Object) In data
                If (Cong_thuc_tinh_diem.Contains(d.Key)) Then
                    rtnvalue = rtnvalue & d.Key & "=" & d.Value.ToString & vbCrLf
                End If
            Next
            Return rtnvalue
        End Function
        'hàm convert tiếng việt 
        Private Function RemoveDiacritics(text As String) As String
            'convert đ -> d
            text = text.Replace("Đ", "D")
            text = text.Replace("đ", "d")
            ' FormD splits each accented letter into its base letter followed by combining marks,
            ' which the loop below can then drop one character at a time.
            Dim normalizedString As String = text.Normalize(NormalizationForm.FormD)
            Dim stringBuilder As New StringBuilder(text.Length)

            For i As Integer = 0 To normalizedString.Length - 1
                Dim c As Char = normalizedString(i)
                ' Only combining marks are removed. "Điểm" becomes "Diem": Đ is replaced first,
                ' then ể decomposes to e plus two marks and only the e is kept.
                If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then
                    stringBuilder.Append(c)
                End If
            Next

            Return stringBuilder.ToString()
        End Function
        ''' <summary>
        ''' Marks each row of dtDiem as a retake (Hoc_lai = 1) or not (0), based on a retake list
        ''' loaded for the current class, term and course.
        ''' </summary>
        Private Sub Fill_DiemHocLai(ByVal dtDiem As DataTable)
            Dim TBCHP_dat As Double
            Dim Diem_thi_dat As Double
            Dim dtHocLai As New DataTable
            Dim dtDiemHL As DataTable
            Dim idx_diem As Integer = -1
            ' At ALBETRO, practical courses allow no retakes. The change stays on QC after this
            ' method returns.
            If Don_vi_su_dung = "ALBETRO" Then
                If Mon_thuc_hanh Then QC.So_lan_thi_lai = 0
            End If

            ' Certificate courses take priority over major courses, and any other course uses the
            ' general course pass mark.
            If mMon_chung_chi Then
                TBCHP_dat = QuyChe.Diem_hoc_phan_dat_chung_chi
            ElseIf mMon_chuyen_nganh Then
                TBCHP_dat = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
            Else
                TBCHP_dat = QuyChe.Diem_hoc_phan_dat
            End If

            ' The exam pass mark is used only by the administrative-class query below.
            Diem_thi_dat = QuyChe.Diem_thi_dat


            ' Either a credit-course id or a credit-class id above zero selects the credit-class
            ' query. Otherwise the administrative-class list mdsID_lop is used.
            If mID_mon_tc > 0 Or mID_lop_tc > 0 Then
                ' QC.So_lan_thi_lai is passed as is; the wrapper adds one before calling the data
                ' layer.
                dtDiemHL = Load_HocLai_LopTinChi_List(ID_dv, mLan_hoc, mHoc_ky, mNam_hoc, mID_mon, mID_mon_tc, mID_lop_tc, TBCHP_dat, QC.So_lan_thi_lai)
            Else
                ' A missing class list falls back to "0", so the query still receives a value.
                If mdsID_lop Is Nothing Then mdsID_lop = "0"
                dtDiemHL = Load_HocLai_KyTruoc_LopHanhChinh_List(ID_dv, mLan_hoc, mHoc_ky, mNam_hoc, mID_mon, mdsID_lop, TBCHP_dat, QC.So_lan_thi_lai, Diem_thi_dat)
            End If

            ' When the retake list is empty, no row's Hoc_lai is written, so existing values stay
            ' as they were.
            If dtDiemHL.Rows.Count > 0 Then
                For i As Integer = 0 To dtDiem.Rows.Count - 1
                    ' ID_sv is placed into the filter without quotes, so it must be numeric.
                    dtDiemHL.DefaultView.RowFilter = "ID_sv=" & dtDiem.Rows(i)("ID_sv").ToString
                    If dtDiemHL.DefaultView.Count > 0 Then
                        dtDiem.Rows(i)("Hoc_lai") = 1
                        ' Without an idx_diem column, idx_diem keeps its initial -1 and only the
                        ' table row is updated. With the column present, the value must be a valid
                        ' index into arrDiem.
                        If dtDiem.Columns.Contains("idx_diem") Then idx_diem = dtDiem.Rows(i)("idx_diem")
                        ' Only the retake case writes to the Diem object. Rows set to 0 below
                        ' leave their arrDiem entry unchanged.
                        If idx_diem >= 0 Then CType(arrDiem(idx_diem), Diem).Hoc_lai = True
                    Else
                        dtDiem.Rows(i)("Hoc_lai") = 0
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Reads every conversion-scale row once, then filters the same view twice. The first pass
        ''' keeps scales for this training system (ID_he = mID_he), and the second keeps those of
        ''' every other system.
        ''' </summary>
        Private Sub Load_DiemQuyDoi()
            Dim DiemDAL As New DiemMonHoc_DAL()
            Dim dtv As DataView = DiemDAL.Load_DiemQuyDoi().DefaultView
            Dim str_rowfilter As String
            ' A scale applies when the year lies in Tu_nam_hoc..Den_nam_hoc with the term inside
            ' Tu_hoc_ky..Den_hoc_ky, or when it began in an earlier year and Den_hoc_ky is not
            ' before the term, or when the year lies strictly inside the range, or when it began in
            ' this year at or before the term and ends in a later year. Years are compared
            ' as strings, so every year value must share one fixed-width format.
            str_rowfilter = "((Tu_hoc_ky<=" & mHoc_ky.ToString & " AND Den_hoc_ky>=" & mHoc_ky.ToString & " AND Tu_nam_hoc<='" & mNam_hoc & "' AND Den_nam_hoc>='" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Den_hoc_ky>=" & mHoc_ky.ToString & " AND Tu_nam_hoc<'" & mNam_hoc & "' AND Den_nam_hoc>='" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Tu_nam_hoc<'" & mNam_hoc & "' AND Den_nam_hoc>'" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Tu_hoc_ky<=" & mHoc_ky.ToString & " AND Tu_nam_hoc='" & mNam_hoc & "' AND Den_nam_hoc>'" & mNam_hoc & "')) AND ID_he=" & mID_he.ToString
            ' Setting RowFilter re-evaluates the view, so dtv.Count below counts only matching
            ' rows.
            dtv.RowFilter = str_rowfilter
            For i As Integer = 0 To dtv.Count - 1
                Dim ddqd As New DiemQuyDoi
                ddqd.ID_xep_loai = dtv(i)("ID_xep_loai")
                ddqd.Xep_loai = dtv(i)("Xep_loai")
                ddqd.Diem_chu = dtv(i)("Diem_chu")
                ddqd.Diem_chu = dtv(i)("Diem_chu")
                ddqd.Tu_diem = dtv(i)("Tu_diem")
                ddqd.Den_diem = dtv(i)("Den_diem")
                ddqd.Tich_luy = dtv(i)("Tich_luy")
                ddqd.Diem_so = dtv(i)("Diem_so")
                ' The list is appended to and never cleared here, so a second call adds the same
                ' scales again.
                dsDiemQuyDoi.Add(ddqd)
            Next

            ' Uses the same term and year conditions as the first pass. Only the system test is
            ' reversed, to ID_he<>.
            str_rowfilter = "((Tu_hoc_ky<=" & mHoc_ky.ToString & " AND Den_hoc_ky>=" & mHoc_ky.ToString & " AND Tu_nam_hoc<='" & mNam_hoc & "' AND Den_nam_hoc>='" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Den_hoc_ky>=" & mHoc_ky.ToString & " AND Tu_nam_hoc<'" & mNam_hoc & "' AND Den_nam_hoc>='" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Tu_nam_hoc<'" & mNam_hoc & "' AND Den_nam_hoc>'" & mNam_hoc & "')"
            str_rowfilter = str_rowfilter & " OR (Tu_hoc_ky<=" & mHoc_ky.ToString & " AND Tu_nam_hoc='" & mNam_hoc & "' AND Den_nam_hoc>'" & mNam_hoc & "')) AND ID_he<>" & mID_he.ToString
            dtv.RowFilter = str_rowfilter
            For i As Integer = 0 To dtv.Count - 1
                Dim ddqd As New DiemQuyDoi
                ' ID_he is copied only for this list, because it mixes several systems; the first
                ' list holds a single system.
                ddqd.ID_he = dtv(i)("ID_he")
                ddqd.ID_xep_loai = dtv(i)("ID_xep_loai")
                ddqd.Xep_loai = dtv(i)("Xep_loai")
                ddqd.Diem_chu = dtv(i)("Diem_chu")
                ddqd.Diem_chu = dtv(i)("Diem_chu")
                ddqd.Tu_diem = dtv(i)("Tu_diem")
                ddqd.Den_diem = dtv(i)("Den_diem")
                ddqd.Tich_luy = dtv(i)("Tich_luy")
                ddqd.Diem_so = dtv(i)("Diem_so")
                dsDiemQuyDoiHe.Add(ddqd)
            Next

        End Sub
        ''' <summary>
        ''' Works as a control break over rows that share an ID_diem. Each joined row carries one
        ''' grade's header and at most one detail of each kind, so rows for one grade must be
        ''' adjacent in the view. Otherwise the same grade is added to arrDiem more than once.
        ''' </summary>
        Private Sub Add_Diem(ByVal dvDiem As DataView)
            Dim ID_diem_dadoc As Integer = 0
            Dim tmpDiem As New Entity.Diem
            Dim tmpDiemKhongThi As DiemKhongThi
            Dim tmpDiemHocPhan As DiemHocPhan
            Dim tmpDiemDanh As DiemDanh
            Dim tmpDiemThanhPhan As DiemThanhPhan
            Dim tmpDiemThi As DiemThi
            Dim tmpDiemThucHanh As DiemThucHanh
            If dvDiem.Count > 0 Then
                For idv As Integer = 0 To dvDiem.Count - 1
                    ' The Integer is compared with the row's text value through VB's implicit
                    ' conversion. A change of ID_diem closes the current grade and starts a new
                    ' one.
                    If ID_diem_dadoc <> dvDiem(idv)("ID_diem").ToString Then
                        ' At idv = 0, tmpDiem is still the empty placeholder created above, so
                        ' nothing is added yet.
                        If idv > 0 Then
                            ' At ALLEREX, a grade with only course-level scores and no component,
                            ' exam or practical scores is locked with -1.
                            Dim tmpBoMonDH As Boolean = Don_vi_su_dung = "ALLEREX" AndAlso tmpDiem.dsDiemThanhPhan.Count = 0 AndAlso tmpDiem.dsDiemThi.Count = 0 AndAlso tmpDiem.dsDiemThucHanh.Count = 0 AndAlso tmpDiem.dsDiemHocPhan.Count > 0
                            If tmpBoMonDH Then tmpDiem.Locked = -1
                            arrDiem.Add(tmpDiem)
                        End If
                        tmpDiem = New Diem()
                        ' ConvertDiem builds the grade header from the first row of the group. Its
                        ' detail lists are then filled from this row and the following ones.
                        tmpDiem = ConvertDiem(dvDiem(idv).Row)
                    Else

                    End If
                    ' A DBNull column turns into "" through ToString, so an empty ID means the
                    ' join found no detail of this kind on this row.
                    If dvDiem(idv)("ID_diem_kt").ToString <> "" Then
                        tmpDiemKhongThi = New DiemKhongThi()
                        tmpDiemKhongThi = ConvertDiemKhongThi(dvDiem(idv).Row)
                        ' The join repeats details across rows, so each detail is added only if
                        ' its key is not already in the list. For example, 2 components and 2
                        ' exams give 4 rows, yet each list ends with 2 entries.
                        If tmpDiem.dsDiemKhongThi.Tim_idx(tmpDiemKhongThi.Lan_hoc_kt, tmpDiemKhongThi.Hoc_ky_kt, tmpDiemKhongThi.Nam_hoc_kt) = -1 Then tmpDiem.dsDiemKhongThi.Add(tmpDiemKhongThi)
                    End If

                    If dvDiem(idv)("ID_diem_hp").ToString <> "" Then
                        tmpDiemHocPhan = New DiemHocPhan()
                        tmpDiemHocPhan = ConvertDiemHocPhan(dvDiem(idv).Row)
                        If tmpDiem.dsDiemHocPhan.Tim_idx(tmpDiemHocPhan.Lan_thi_hp, tmpDiemHocPhan.Lan_hoc_hp, tmpDiemHocPhan.Hoc_ky_hp, tmpDiemHocPhan.Nam_hoc_hp) = -1 Then tmpDiem.dsDiemHocPhan.Add(tmpDiemHocPhan)
                    End If
                    If dvDiem(idv)("ID_diem_danh").ToString <> "" Then
                        tmpDiemDanh = New DiemDanh()
                        tmpDiemDanh = ConvertDiemDanh(dvDiem(idv).Row)
                        If tmpDiem.dsDiemDanh.Tim_idx(tmpDiemDanh.Lan_hoc_dd, tmpDiemDanh.Hoc_ky_dd, tmpDiemDanh.Nam_hoc_dd) = -1 Then tmpDiem.dsDiemDanh.Add(tmpDiemDanh)
                    End If

                    ' Component and exam scores below zero are skipped. The text value is
                    ' converted to a number for the comparison, so a non-numeric value would throw
                    ' here.
                    If dvDiem(idv)("ID_diem_tp").ToString <> "" AndAlso dvDiem(idv)("Diem").ToString >= 0 Then
                        tmpDiemThanhPhan = New DiemThanhPhan()
                        tmpDiemThanhPhan = ConvertDiemThanhPhan(dvDiem(idv).Row)
                        If tmpDiem.dsDiemThanhPhan.Tim_idx(tmpDiemThanhPhan.ID_thanh_phan, tmpDiemThanhPhan.Lan_kiem_tra) = -1 Then tmpDiem.dsDiemThanhPhan.Add(tmpDiemThanhPhan)
                    End If
                    If dvDiem(idv)("ID_diem_thi").ToString <> "" AndAlso dvDiem(idv)("Diem_thi").ToString >= 0 Then
                        tmpDiemThi = New Entity.DiemThi()
                        tmpDiemThi = ConvertDiemThi(dvDiem(idv).Row)
                        If tmpDiem.dsDiemThi.idx_diem_thi(tmpDiemThi.Lan_thi) = -1 Then tmpDiem.dsDiemThi.Add(tmpDiemThi)
                    End If
                    ' CDbl needs Diem_thuc_hanh to be non-null whenever ID_diem_thuc_hanh is
                    ' present.
                    If dvDiem(idv)("ID_diem_thuc_hanh").ToString <> "" AndAlso CDbl(dvDiem(idv)("Diem_thuc_hanh")) >= 0 Then
                        tmpDiemThucHanh = New DiemThucHanh()
                        tmpDiemThucHanh = ConvertDiemThucHanh(dvDiem(idv).Row)
                        If tmpDiem.dsDiemThucHanh.idx_diem_thuc_hanh(tmpDiemThucHanh.Lan_thi_thuc_hanh, tmpDiemThucHanh.Lan_hoc_thuc_hanh, tmpDiemThucHanh.Hoc_ky_thuc_hanh, tmpDiemThucHanh.Nam_hoc_thuc_hanh) = -1 Then tmpDiem.dsDiemThucHanh.Add(tmpDiemThucHanh)
                    End If
                    ' Records the id of the group being read, so the next row can detect a change
                    ' of grade.
                    ID_diem_dadoc = dvDiem(idv)("ID_diem")
                Next
                ' Adds the last group, which the loop never closes itself. Ids are assumed to be
                ' positive, because 0 means no row was read.
                If ID_diem_dadoc > 0 Then
                    Dim tmpBoMonDHCuoi As Boolean = Don_vi_su_dung = "ALLEREX" AndAlso tmpDiem.dsDiemThanhPhan.Count = 0 AndAlso tmpDiem.dsDiemThi.Count = 0 AndAlso tmpDiem.dsDiemThucHanh.Count = 0 AndAlso tmpDiem.dsDiemHocPhan.Count > 0
                    If tmpBoMonDHCuoi Then tmpDiem.Locked = -1
                    arrDiem.Add(tmpDiem)
                End If
            End If
        End Sub
        'Fill Diem Thanh Phan cho tung sinh vien
        Private Function Fill_Diem_ThanhPhan(ByVal dtSV As DataTable, ByVal dtDiemThanhPhan As DataTable) As DataTable
            'add cột điểm thành phần
            For i As Integer = 0 To mDanhSachThanhPhan.Rows.Count - 1
                ' Adds one text column per component, named "TP_" plus its symbol. Columns are
                ' added to dtSV itself, so the returned table is the caller's table, changed in
                ' place. Two components with the same symbol would make Add throw.
                dtSV.Columns.Add("TP_" & mDanhSachThanhPhan.Rows(i)("Ky_hieu").ToString)
            Next
            For i As Integer = 0 To dtSV.Rows.Count - 1
                ' Matches component scores to the student's course attempt: same student, course,
                ' term, year and study attempt.
                dtDiemThanhPhan.DefaultView.RowFilter = "ID_sv=" & dtSV.Rows(i)("ID_sv").ToString & " AND ID_mon=" & dtSV.Rows(i)("ID_mon").ToString & " AND Hoc_ky_tp=" & dtSV.Rows(i)("Hoc_ky_hp").ToString _
                    & " AND Nam_hoc_tp='" & dtSV.Rows(i)("Nam_hoc_hp").ToString & "' AND Lan_hoc_tp=" & dtSV.Rows(i)("Lan_hoc_hp").ToString
                For j As Integer = 0 To dtDiemThanhPhan.DefaultView.Count - 1
                    ' Each score is rounded with the component rounding rule from QC. A symbol
                    ' missing from mDanhSachThanhPhan has no column and makes the assignment
                    ' throw. When two scores share a symbol, the later one overwrites the earlier.
                    If dtDiemThanhPhan.DefaultView(j)("DiemTP").ToString <> "" Then dtSV.Rows(i)("TP_" & dtDiemThanhPhan.DefaultView(j)("Ky_hieu").ToString) = RoundUp(dtDiemThanhPhan.DefaultView(j)("DiemTP"), QC.ThanhPhan_lam_tron)
                Next
            Next
            Return dtSV
        End Function
        ''' <summary>
        ''' Each call creates its own data-access object and returns its answer unchanged. The
        ''' wrappers below follow the same pattern.
        ''' </summary>
        Private Function Check_MonCha(ByVal ID_mon As Integer, ByVal Khoa_hoc As Integer) As Boolean
            Dim dal As New DiemMonHoc_DAL
            Return dal.Check_MonCha(ID_mon, Khoa_hoc)
        End Function
        ' lấy điểm của 1 sinh viên
        Private Function Load_Diem_TongHop_ID_diem_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_diem As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' Selects grades by a single ID_diem, within the given unit, study attempt, term, year
            ' and course.
            dt = dal.Load_Diem_TongHop_ID_diem_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_diem)
            Return dt
        End Function
        ' lấy điểm của 1 sinh viên
        Private Function Load_Diem_TongHop_ID_SV_List(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_mon As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' Unlike the other lists, this one is keyed by student and ID_dt and takes no
            ' study-attempt number.
            dt = dal.Load_Diem_TongHop_ID_SV_List(ID_dv, ID_sv, ID_dt, ID_mon, Hoc_ky, Nam_hoc)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_LopHanhChinh_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_LopKeHoach_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop_kh As String) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_LopKeHoach_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_lop_kh)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_LopTinChi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_LopTinChi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_tc, ID_lop_tc)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_ToChucThi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' Exam-organisation lists narrow the grades by exam, room and bag number. The
            ' multiple-choice variant below takes no bag number.
            dt = dal.Load_Diem_TongHop_ToChucThi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi, Tui_so)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_ToChucThi_TracNghiem_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_ToChucThi_TracNghiem_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_Nganh2_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_Nganh2_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt)
            Return dt
        End Function
        Private Function Load_Diem_TongHop_SinhVien_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_sv As Integer) As DataTable
            Dim dt As DataTable
            Dim dal As New DiemMonHoc_DAL
            dt = dal.Load_Diem_TongHop_SinhVien_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_sv)
            Return dt
        End Function
        Private Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable


            Dim dal As New DiemMonHoc_DAL
            ' Curriculum-detail queries are selected by class source (administrative class, credit
            ' class, exam room or second major), mirroring the grade lists above.
            Dim dt As DataTable = dal.Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ID_mon, dsID_lop, Hoc_ky, Nam_hoc)
            Return dt
        End Function
        Private Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            Dim dt As DataTable = dal.Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(ID_mon, ID_mon_tc, ID_lop_tc)
            Return dt
        End Function
        Private Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_List(ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            Dim dt As DataTable = dal.Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_List(ID_mon, ID_thi, ID_phong_thi, Tui_so)
            Return dt
        End Function
        Private Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_Tracnghiem_List(ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            Dim dt As DataTable = dal.Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_Tracnghiem_List(ID_mon, ID_thi, ID_phong_thi)
            Return dt
        End Function
        Private Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            Dim dt As DataTable = dal.Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ID_mon, ID_dt)
            Return dt
        End Function
        ' Lấy danh sách đăng ký học lại
        Private Function Load_HocLai_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' The data layer gets the allowed retake count plus one. When QC.So_lan_thi_lai is 2,
            ' it receives 3. With the ALBETRO rule for practical courses, 0 becomes 1.
            Dim dt As DataTable = dal.Load_HocLai_LopHanhChinh_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop, TBCHP_dat, So_lan_thi_lai + 1)
            Return dt
        End Function
        Private Function Load_HocLai_KyTruoc_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer, Diem_thi_dat As Double) As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' Same plus-one rule. This query alone also takes the exam pass mark, which
            ' Fill_DiemHocLai reads from QuyChe.
            Dim dt As DataTable = dal.Load_HocLai_KyTruoc_LopHanhChinh_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop, TBCHP_dat, So_lan_thi_lai + 1, Diem_thi_dat)
            Return dt
        End Function
        Private Function Load_HocLanCuoi_LopHanhChinh_List(ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable


            Dim dal As New DiemMonHoc_DAL
            ' Takes only the course and the class list, with no term, year or thresholds.
            Dim dt As DataTable = dal.Load_HocLanCuoi_LopHanhChinh_List(ID_mon, dsID_lop)
            Return dt
        End Function
        Private Function Load_HocLai_LopTinChi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' The credit-class retake query used by Fill_DiemHocLai, with the same plus-one rule.
            Dim dt As DataTable = dal.Load_HocLai_LopTinChi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_tc, ID_lop_tc, TBCHP_dat, So_lan_thi_lai + 1)
            Return dt
        End Function
        Private Function Load_HocLai_ToChucThi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataTable
            Dim dal As New DiemMonHoc_DAL
            ' The exam-room retake query with the same plus-one rule, filtered by exam, room and
            ' bag number.
            Dim dt As DataTable = dal.Load_HocLai_ToChucThi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi, Tui_so, TBCHP_dat, So_lan_thi_lai + 1)
            Return dt
        End Function

    End Class

End Namespace
