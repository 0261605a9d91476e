' Saves a lecturer's mark sheet for one class, records approved absences, and decides resit
' eligibility, with small helpers for formula weights, name-sort keys and grade conversion.
' LuuBangDiem_GiangVien first fills class-level fields (class ID, course, term, year, ID_he, and
' the regulations in QC), then walks each student row, creating the mark record if needed before
' writing against its ID_diem. The LuuDiemThi flag splits saving into two modes: false writes
' attendance and component scores and then calls CapNhatKhongDuDieuKienDuThi, true writes only the
' exam score and then calls TinhDiemHocPhan. Check_DiemThiLai takes its course type and unit code
' from class-level members such as mMon_chung_chi and Don_vi_su_dung rather than from parameters.
Imports System.Data.SqlClient

Namespace Business
Partial Public Class DiemMonHoc
    ' Khai bảo biến

#Region "Kiểm tra điều kiện thi"
    ''' <summary>
    ''' Marks objSV for a resit when the previous attempt (Lan_thi - 1) failed under the rules of
    ''' the unit named by Don_vi_su_dung, and does nothing for a first attempt. It only ever sets
    ''' Thi_lai to True and never clears it. The course pass mark is the certificate, specialised or
    ''' general threshold, checked in that order. Only the first row left by the narrowed filter is
    ''' examined. A row whose Ghi_chu_hp is "K" is never marked.
    ''' </summary>
    Private Sub Check_DiemThiLai(ByVal dvDiem As DataView, ByVal objSV As Entity.StudentCredit, ByVal Lan_thi As Integer)
        Try
            If Lan_thi > 1 Then
                Dim Diem_thi_dat As Double = QuyChe.Diem_thi_dat
                Dim Diem_hoc_phan_dat As Double
                If mMon_chung_chi Then
                    Diem_hoc_phan_dat = QuyChe.Diem_hoc_phan_dat_chung_chi
                ElseIf mMon_chuyen_nganh Then
                    Diem_hoc_phan_dat = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
                Else
                    Diem_hoc_phan_dat = QuyChe.Diem_hoc_phan_dat
                End If
                Dim tempFilter As String = dvDiem.RowFilter
                ' Appending the condition narrows the caller's existing filter to the earlier
                ' attempt; for Lan_thi 3 it adds " AND Lan_thi=2".
                dvDiem.RowFilter &= " AND Lan_thi=" & (Lan_thi - 1).ToString
                If dvDiem.Count > 0 Then
                    Select Case Don_vi_su_dung
                        Case "DHKTYTHD"
                            ' And binds tighter than Or, so this reads (TBCHP below pass Or (exam
                            ' below pass And theory-practice course)) And note not "K". TBCHP 6,
                            ' pass 5, exam 3 and exam pass 4 on a theory-practice course gives a
                            ' resit. Or and And evaluate every operand, so each column named here
                            ' must convert with CDbl.
                            If (CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat Or CDbl(dvDiem(0).Item("Diem_thi")) < QuyChe.Diem_thi_dat And Mon_ly_thuyet_thuc_hanh) And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                objSV.Thi_lai = True
                            End If
                        Case "HVYDHCTVN"
                            ' For this unit the course pass mark is also the bar for the exam and
                            ' practice scores, so any of the three under it triggers a resit.
                            If (CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat Or CDbl(dvDiem(0).Item("Diem_thi")) < Diem_hoc_phan_dat Or CDbl(dvDiem(0).Item("Diem_thuc_hanh")) < Diem_hoc_phan_dat) And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                objSV.Thi_lai = True
                            End If
                        Case "DHYTOKYO"
                            If Mon_ly_thuyet_thuc_hanh Then
                                ' A negative practice score fails the >= 0 test, so it counts as
                                ' absent rather than as a fail.
                                If (CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat Or CDbl(dvDiem(0).Item("Diem_thi")) < Diem_thi_dat Or (CDbl(dvDiem(0).Item("Diem_thuc_hanh")) >= 0 And CDbl(dvDiem(0).Item("Diem_thuc_hanh")) < Diem_thi_dat)) And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                    objSV.Thi_lai = True
                                End If
                            ElseIf Mon_thuc_hanh Then
                                ' Practice-only courses ignore Diem_thi.
                                If (CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat Or (CDbl(dvDiem(0).Item("Diem_thuc_hanh")) >= 0 And CDbl(dvDiem(0).Item("Diem_thuc_hanh")) < Diem_thi_dat)) And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                    objSV.Thi_lai = True
                                End If
                            Else
                                If (CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat Or CDbl(dvDiem(0).Item("Diem_thi")) < Diem_thi_dat) And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                    objSV.Thi_lai = True
                                End If
                            End If
                        Case "DHTBD"
                            ' Only a TBCHP strictly between the QC lower bound and the pass mark
                            ' qualifies; at or below that bound no resit is set here.
                            If CDbl(dvDiem(0).Item("TBCHP")) > QC.Diem_hoc_phan_thi_lai_tu_DHTBD And CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                objSV.Thi_lai = True
                            End If
                        Case "DHCNDMHN"
                            ' Practice courses never get a resit from this unit's rule.
                            If CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" And Mon_thuc_hanh = False Then
                                objSV.Thi_lai = True
                            End If
                        Case Else
                            ' AndAlso has lower precedence than And, so the CDbl conversion runs
                            ' only when TBCHP is not blank; a blank TBCHP skips this test.
                            If dvDiem(0).Item("TBCHP").ToString <> "" AndAlso CDbl(dvDiem(0).Item("TBCHP")) < Diem_hoc_phan_dat And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                objSV.Thi_lai = True
                            End If
                            If Mon_thuc_hanh = False Then
                                ' The exam score is judged only for non-practice courses, only
                                ' when it is present and only when the regulation sets a positive
                                ' exam threshold; a threshold of 0 turns the check off.
                                If dvDiem(0).Item("Diem_thi").ToString <> "" AndAlso QuyChe.Diem_thi_dat > 0 AndAlso CDbl(dvDiem(0).Item("Diem_thi")) < QuyChe.Diem_thi_dat And dvDiem(0).Item("Ghi_chu_hp").ToString <> "K" Then
                                    objSV.Thi_lai = True
                                End If
                            End If
                    End Select

                End If
                ' Putting the saved filter back leaves dvDiem showing the caller's rows again.
                dvDiem.RowFilter = tempFilter
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves one lecturer's mark sheet and returns either the success text or the message of the
    ''' first exception. Rows handled before that exception stay written, as no transaction is
    ''' opened in this method. Loai_lop chooses the class source: 1 reads term and year from the
    ''' credit-class record, 2 and 3 take them from the request. Any other Loai_lop leaves
    ''' vLopTinChi as Nothing, so the Count check throws and its message is returned.
    ''' </summary>
    Public Function LuuBangDiem_GiangVien(ByVal dulieu As Entity.RequestMarkCreditSave, ByVal Lan_hoc As Integer, ByVal Lan_thi As Integer, ByVal UserName As String, ByVal LuuDiemThi As Boolean, ByVal Loai_lop As Integer) As String
        Try
            mID_lop_tc = dulieu.RequestID
            mID_mon = dulieu.ID_mon
            mLan_thi = Lan_thi
            mLan_hoc = Lan_hoc
            Dim vLopTinChi As DataView = Nothing
            Select Case Loai_lop
                Case 1
                    vLopTinChi = LopTinChi_Load_ThongTinLop(mID_lop_tc).DefaultView
                    If vLopTinChi.Count > 0 Then
                        mHoc_ky = vLopTinChi(0).Item("Hoc_ky")
                        mNam_hoc = vLopTinChi(0).Item("Nam_hoc")
                    End If
                Case 2
                    vLopTinChi = LopKeHoach_Load_ThongTinLop(mID_mon, mID_lop_tc).DefaultView
                    mHoc_ky = dulieu.HocKy
                    mNam_hoc = dulieu.NamHoc
                Case 3
                    vLopTinChi = LopKeHoach_Load_ThongTinLop(mID_mon, mID_lop_tc).DefaultView
                    mHoc_ky = dulieu.HocKy
                    mNam_hoc = dulieu.NamHoc
            End Select
            If vLopTinChi.Count > 0 Then
                mID_he = vLopTinChi(0).Item("ID_he")
            End If

            ' Both settings are read from the existing QC before it is replaced; after the
            ' replacement QC holds the regulations built for this class's mID_he.
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            Dim Tu_dong_khoa_diem_gv_nhap_khi_luu As String = QC.Doc_tham_so("Tu_dong_khoa_diem_gv_nhap_khi_luu").ToString
            QC = New QuyCheDaoTaoCore(mID_he)

            If LuuDiemThi Then
                ' Conversion tables are loaded only for exam-score saves.
                Load_DiemQuyDoi()
            End If

            Dim vChuongTrinhDaoTaoChiTiet As DataTable = Nothing
            Dim Mon_hoc_lop_tc As New DataTable
            Select Case Loai_lop
                Case 1
                    ' Type 1 reads the credit class; types 2 and 3 share the programme-detail
                    ' query and differ only in which component loader they call.
                    vChuongTrinhDaoTaoChiTiet = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(mID_mon, 0, mID_lop_tc)
                    Mon_hoc_lop_tc = Load_ThanhPhanMonDiemLopTinChi(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, mID_mon, 0, mID_lop_tc)
                Case 2
                    vChuongTrinhDaoTaoChiTiet = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(mID_mon, mID_lop_tc, mHoc_ky, mNam_hoc)
                    Mon_hoc_lop_tc = Load_ThanhPhanMonDiemLopHanhChinh(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, mID_mon, mID_lop_tc)
                Case 3
                    vChuongTrinhDaoTaoChiTiet = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(mID_mon, mID_lop_tc, mHoc_ky, mNam_hoc)
                    Mon_hoc_lop_tc = Load_ThanhPhanMonDiemLopKeHoach(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, mID_mon, mID_lop_tc)
            End Select

            Get_ThuocTinhHocPhan(vChuongTrinhDaoTaoChiTiet)
            Dim thanh_phan_mon_hoc As DataView = Load_ThanhPhanMon(ID_dv, mID_he, Mon_hoc_lop_tc, False).DefaultView

            ' Each row is one student; the mark record is created first so every later write can
            ' key on its ID_diem.
            For i As Integer = 0 To dulieu.Data.Count - 1
                With dulieu.Data.Item(i)
                    Dim objDiem As New Entity.Diem
                    objDiem.ID_dv = ID_dv
                    objDiem.Hoc_ky = mHoc_ky
                    objDiem.Nam_hoc = mNam_hoc
                    ' Cập nhật thông tin điểm
                    If (Not .idx_diem Is Nothing AndAlso .idx_diem.ToString <> "") Then
                        objDiem.ID_diem = .idx_diem
                    Else
                        objDiem.ID_diem = 0
                    End If
                    objDiem.ID_dt = .ID_dt
                    objDiem.ID_sv = .ID_sv
                    objDiem.ID_mon = .ID_mon
                    objDiem.UserName = UserName
                    objDiem.ID_he = mID_he
                    If objDiem.ID_diem = 0 Then
                        objDiem.ID_diem = Insert_Diem(objDiem)
                    End If
                    ' Cập nhật thông tin điểm danh 
                    If (.SoTietNghi.ToString <> "" And .SoTietNghi.ToString <> "0") Or (.SoTietNghiTH.ToString <> "" And .SoTietNghiTH.ToString <> "0") Then
                        Dim objDD As New Entity.DiemDanh
                        If .SoTietNghi.ToString <> "" Then
                            objDD.So_tiet_nghi = .SoTietNghi
                        End If
                        If .SoTietNghiTH.ToString <> "" Then
                            objDD.So_tiet_nghi_TH = .SoTietNghiTH
                        End If
                        objDD.Hoc_ky_dd = mHoc_ky
                        objDD.Nam_hoc_dd = mNam_hoc
                        objDD.Lan_hoc_dd = Lan_hoc
                        If .Thieu_bai_thuc_hanh.ToString <> "" Then
                            objDD.Thieu_bai_thuc_hanh = .Thieu_bai_thuc_hanh
                        End If
                        If .Khong_thi_lan.ToString <> "" Then
                            objDD.Khong_thi_lan = .Khong_thi_lan
                        End If
                        objDD.UserName = UserName
                        objDiem.dsDiemDanh.Add(objDD)
                        ' Attendance is written only in component mode; in exam mode it is only
                        ' attached to objDiem. An existing idx_diem_danh means update, otherwise
                        ' insert.
                        If Not LuuDiemThi Then
                            If .idx_diem_danh > 0 Then
                                Update_DiemDanh(objDiem.ID_diem, objDD)
                            Else
                                Insert_DiemDanh(objDiem.ID_diem, objDD)
                            End If
                        End If
                    Else
                        ' With no absences, a stored attendance row is removed by its own ID,
                        ' again only in component mode.
                        If Not LuuDiemThi AndAlso .idx_diem_danh > 0 Then
                            Delete_DiemDanh(.idx_diem_danh)
                        End If
                    End If
                    Dim UpdateDiemHocPhan As Boolean = False
                    ' Cập nhật thông tin điểm thành phần
                    For TP As Integer = 0 To .Diems.Count - 1
                        ' A non-blank score is always attached to objDiem but written only in
                        ' component mode for an unlocked row. A blank one deletes the stored
                        ' component with the same key, so it drops out of the recalculation.
                        If .Diems.Item(TP).Diem.ToString <> "" Then
                            Dim objDiemThanhPhan As New Entity.DiemThanhPhan
                            objDiemThanhPhan.ID_thanh_phan = .Diems.Item(TP).ID_Diem
                            objDiemThanhPhan.Ty_le = .Diems.Item(TP).Ty_le
                            objDiemThanhPhan.Nhom_thanh_phan = .Diems.Item(TP).Nhom_thanh_phan
                            objDiemThanhPhan.Ty_le_nhom = .Diems.Item(TP).Ty_le_nhom
                            objDiemThanhPhan.Lan_kiem_tra = 1 ' Không lưu lần kiểm tra vào csdl nữa
                            objDiemThanhPhan.Lan_hoc_TP = Lan_hoc
                            objDiemThanhPhan.Hoc_ky_TP = mHoc_ky
                            objDiemThanhPhan.Nam_hoc_TP = mNam_hoc
                            objDiemThanhPhan.Diem = .Diems.Item(TP).Diem
                            objDiemThanhPhan.UserName = UserName
                            ' Only the setting value "1" locks the saved component.
                            If Tu_dong_khoa_diem_gv_nhap_khi_luu <> "" AndAlso Tu_dong_khoa_diem_gv_nhap_khi_luu = "1" Then
                                objDiemThanhPhan.Locked = 1
                            End If
                            objDiem.dsDiemThanhPhan.Add(objDiemThanhPhan)
                            If LuuDiemThi = False And .Lock = False Then
                                ' The existence check uses the full key (mark, component, attempt
                                ' 1, study attempt, term, year), so a re-save updates the row
                                ' rather than adding another.
                                If CheckExist_DiemThanhPhan(objDiem.ID_diem, objDiemThanhPhan.ID_thanh_phan, objDiemThanhPhan.Lan_kiem_tra, objDiemThanhPhan.Lan_hoc_TP, objDiemThanhPhan.Hoc_ky_TP, objDiemThanhPhan.Nam_hoc_TP) > 0 Then
                                    Update_DiemThanhPhan(objDiem.ID_diem, objDiemThanhPhan)
                                Else
                                    Insert_DiemThanhPhan(objDiem.ID_diem, objDiemThanhPhan)
                                End If
                                ' Records that at least one component was written for this row.
                                UpdateDiemHocPhan = True
                            End If
                        Else
                            'Xóa điểm thành phần trắng đi để tính toán
                            If LuuDiemThi = False And .Lock = False Then
                                Delete_DiemThanhPhan(objDiem.ID_diem, .Diems.Item(TP).ID_Diem, 1, Lan_hoc, mHoc_ky, mNam_hoc, UserName)
                            End If
                        End If
                    Next
                    ' Cập nhật thông tin điểm thi
                    If LuuDiemThi Then
                        Dim objDiemThi As Entity.DiemThi
                        objDiemThi = New Entity.DiemThi
                        objDiemThi.Edited = True
                        objDiemThi.Lan_hoc_thi = Lan_hoc
                        objDiemThi.Hoc_ky_thi = mHoc_ky
                        objDiemThi.Nam_hoc_thi = mNam_hoc
                        objDiemThi.Lan_thi = Lan_thi
                        If .Diem_thi.ToString = "" Then
                            ' -1 marks a blank exam score. Unless a note is given, it causes any
                            ' stored score for this attempt to be deleted instead of saved.
                            objDiemThi.Diem_thi = -1
                        Else
                            objDiemThi.Diem_thi = .Diem_thi
                        End If

                        ' And binds tighter than AndAlso, so this reads note present AndAlso (note
                        ' non-blank And score blank). A blank score with a note becomes 0 and is
                        ' saved instead of deleted.
                        If Not .Ghi_chu Is Nothing AndAlso .Ghi_chu.ToString <> "" And .Diem_thi.ToString = "" Then
                            objDiemThi.Diem_thi = 0
                        End If
                        If Not .Ghi_chu Is Nothing Then
                            objDiemThi.Ghi_chu = .Ghi_chu.ToString
                        End If
                        If Not .Ghi_chu_khac Is Nothing Then
                            objDiemThi.Ghi_chu_khac = .Ghi_chu_khac.ToString
                        End If

                        ' The key fields are joined without separators before hashing. Lan_thi 2,
                        ' Lan_hoc 1, Hoc_ky 1 and score 7.5 give "211", then the year, then "7.5".
                        ' A blank score hashes as -1.
                        objDiemThi.Hash_code = (Lan_thi.ToString & Lan_hoc.ToString & mHoc_ky.ToString & mNam_hoc.ToString & objDiemThi.Diem_thi.ToString).GetHashCode
                        objDiemThi.UserName = UserName
                        objDiem.dsDiemThi.Add(objDiemThi)

                        ' LockDiemThi leaves the stored exam score untouched. Otherwise a negative
                        ' score deletes it, and any other score is updated or inserted on mark,
                        ' attempt, study attempt, term and year.
                        If Not .LockDiemThi Then
                            If objDiemThi.Diem_thi < 0 Then
                                Delete_DiemThi(objDiem.ID_diem, objDiemThi.Lan_thi, objDiemThi.Lan_hoc_thi, objDiemThi.Hoc_ky_thi, objDiemThi.Nam_hoc_thi, objDiemThi.UserName)
                            Else
                                If CheckExist_DiemThi(objDiem.ID_diem, objDiemThi.Lan_thi, objDiemThi.Lan_hoc_thi, objDiemThi.Hoc_ky_thi, objDiemThi.Nam_hoc_thi) > 0 Then
                                    Update_DiemThi(objDiem.ID_diem, objDiemThi)
                                Else
                                    Insert_DiemThi(objDiem.ID_diem, objDiemThi)
                                End If
                            End If
                        End If
                    End If
                    objDiem.So_tiet_ly_thuyet = CInt(mSo_tiet_LT)
                    objDiem.So_tiet_thuc_hanh = CInt(mSo_tiet_TH)
                    ' Component mode ends with the eligibility update. Exam mode sets mLan_thi_tu
                    ' to the current attempt before the course mark is recomputed.
                    If LuuDiemThi = False Then
                        CapNhatKhongDuDieuKienDuThi(objDiem)
                    Else
                        mLan_thi_tu = mLan_thi
                        ' In this branch LuuDiemThi is True, so the first clause is False and only
                        ' an unlocked exam score triggers TinhDiemHocPhan.
                        If (LuuDiemThi = False And UpdateDiemHocPhan) Or (LuuDiemThi And .LockDiemThi = False) Then
                            TinhDiemHocPhan(objDiem, mLan_thi)
                        End If
                    End If
                End With
            Next
            Return "Lưu điểm thành công !"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Records approved absences for one student outside a mark sheet, creating the mark record if
    ''' none exists, and returns False on any exception. Attendance is updated or inserted when any
    ''' of the three counts is non-zero, and deleted otherwise.
    ''' </summary>
    Public Function DuyetDiemDanh_GiangVien(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Lan_hoc As Integer, ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal SoTietNghi As Integer, ByVal SoTietNghiLT As Double, ByVal SoTietNghiTH As Double, ByVal UserName As String) As Boolean
        Try
            ' Cap nhat thong tin diem 
            Dim objDiem As New Entity.Diem
            objDiem.ID_diem = CheckExist_Diem(ID_dv, ID_sv, ID_mon, ID_dt)
            objDiem.ID_dv = ID_dv
            objDiem.Hoc_ky = Hoc_ky
            objDiem.Nam_hoc = Nam_hoc
            objDiem.ID_dt = ID_dt
            objDiem.ID_sv = ID_sv
            objDiem.ID_mon = ID_mon
            objDiem.UserName = UserName
            If objDiem.ID_diem = 0 Then
                objDiem.ID_diem = Insert_Diem(objDiem)
            End If
            Dim ktraExistDiemDanh As Integer = CheckExist_DiemDanh(objDiem.ID_diem, Lan_hoc, Hoc_ky, Nam_hoc)

            ' SoTietNghi is an Integer and the other two are Doubles, so ToString is never blank
            ' here. In effect the test is whether any count is non-zero, since 0.0 prints as "0".
            If (SoTietNghi.ToString <> "" And SoTietNghi.ToString <> "0") Or (SoTietNghiTH.ToString <> "" And SoTietNghiTH.ToString <> "0") Or (SoTietNghiLT.ToString <> "" And SoTietNghiLT.ToString <> "0") Then
                Dim objDiemDanh As New Entity.DiemDanh
                If SoTietNghi.ToString <> "" Then
                    objDiemDanh.So_tiet_nghi = SoTietNghi
                End If

                ' A positive theory count replaces SoTietNghi in So_tiet_nghi: SoTietNghi 4 with
                ' SoTietNghiLT 3 stores 3, and with SoTietNghiLT 0 it stores 4.
                If SoTietNghiLT.ToString <> "" AndAlso SoTietNghiLT > 0 Then
                    objDiemDanh.So_tiet_nghi = SoTietNghiLT
                End If
                If SoTietNghiTH.ToString <> "" Then
                    objDiemDanh.So_tiet_nghi_TH = SoTietNghiTH
                End If
                objDiemDanh.Hoc_ky_dd = Hoc_ky
                objDiemDanh.Nam_hoc_dd = Nam_hoc
                objDiemDanh.Lan_hoc_dd = Lan_hoc

                ' Both values are reset on every approval, so an update overwrites any stored
                ' values.
                objDiemDanh.Thieu_bai_thuc_hanh = 0
                objDiemDanh.Khong_thi_lan = False

                objDiemDanh.UserName = UserName
                If ktraExistDiemDanh > 0 Then
                    Update_DiemDanh(objDiem.ID_diem, objDiemDanh)
                Else
                    Insert_DiemDanh(objDiem.ID_diem, objDiemDanh)
                End If
            Else
                If ktraExistDiemDanh > 0 Then
                    ' CheckExist_DiemDanh returns a row count, so the row goes by the mark's key.
                    Delete_DiemDanh(objDiem.ID_diem, Lan_hoc, Hoc_ky, Nam_hoc)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function getTyLeCongThuc(ByVal Cong_thuc_tinh_diem_TBCHP As String, ByVal Ky_hieu As String) As Double
        ' Finds the weight of Ky_hieu in a formula of the form "A*w1+B*w2": for "DQT*0.3+THI*0.7"
        ' and "THI", the term "THI*0.7" yields 0.7. Matching is by substring, so the first term
        ' that contains Ky_hieu and has a numeric factor wins. With no such term the result is 0.
        Dim arr_Cong_thuc_tinh_diem_TBCHP() As String = Cong_thuc_tinh_diem_TBCHP.Split("+"c)
        For j As Integer = 0 To arr_Cong_thuc_tinh_diem_TBCHP.Length - 1
            If arr_Cong_thuc_tinh_diem_TBCHP(j).Contains(Ky_hieu) Then
                Dim Temp As Object() = arr_Cong_thuc_tinh_diem_TBCHP(j).Split("*"c)
                If Temp.Length > 1 AndAlso IsNumeric(Temp(1)) Then
                    Return Temp(1)
                End If
            End If
        Next
        Return 0
    End Function

    Private Function SapXepDanhSachTheoHoTen(ByVal dvSV As DataView) As DataView
        'Sắp xếp danh sách theo họ tên
        If Not dvSV.Table.Columns.Contains("HoTenOrder") Then
            dvSV.Table.Columns.Add("HoTenOrder", GetType(Object))
        End If
        For i As Integer = 0 To dvSV.Count - 1
            dvSV(i)("HoTenOrder") = ConvertToNumber(strUnicode, dvSV(i).Item("Ho_ten").ToString)
        Next
        Return dvSV
    End Function
    Private Function ConvertToNumber(ByVal strUnicode As String, ByVal strConvert As String) As String
        Dim Result As String = ""
        ' The text after the last space moves to the front, so "A B C" becomes "C A B " and keys
        ' compare on the last word first.
        Dim DauTrang As Object = InStrRev(strConvert, " ")
        If DauTrang > 0 Then
            strConvert = Right(strConvert, Len(strConvert) - DauTrang) & " " & Left(strConvert, DauTrang)
        End If
        For j As Integer = 1 To Len(strConvert)
            ' Each character becomes its 1-based position in strUnicode, padded to three digits:
            ' position 7 gives "007" and 42 gives "042". A character not found gives "000".
            Result &= Right("00" & InStr(strUnicode, Mid(strConvert, j, 1)), 3)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Both converters pass TBCHP unchanged to dsDiemQuyDoi. In this file Load_DiemQuyDoi is called
    ''' only on the exam-save path of LuuBangDiem_GiangVien.
    ''' </summary>
    Public Function QuyDoiDiemChu(ByVal TBCHP As Double) As String
        Return dsDiemQuyDoi.QuyDoiDiemChu(TBCHP)
    End Function
    Public Function QuyDoiDiemSo(ByVal TBCHP As Double) As Double
        Return dsDiemQuyDoi.QuyDoiDiemSo(TBCHP)
    End Function

End Class
End Namespace
