' Copies one course's attributes from a subject DataTable into this DiemMonHoc's fields, then
' fills grade-sheet DataRows from those fields and from an Entity.Diem's attendance, component,
' exam, practical and not-eligible collections. The Fill methods read values that
' Get_ThuocTinhHocPhan sets, such as mKy_hieu and Cong_thuc_tinh_diem_TBCBP, so it runs first.
' Get_ThuocTinhHocPhan also changes the shared QuyChe and QC settings depending on Don_vi_su_dung.
' Each Fill method looks up an index in a collection, and a negative index means there is no
' record, so the data cells are left untouched. Option Strict Off allows the implicit
' Object-to-field and string-to-number conversions used throughout.
Option Strict Off
Imports System.Data
Namespace Business
Partial Public Class DiemMonHoc
#Region " Thuoc tinh hoc phan "

    ''' <summary>
    ''' Only the first row is read, and an empty table leaves every field as it was. The checks on
    ''' ToString &lt;&gt; "" skip DBNull cells, because DBNull converts to an empty string. Columns
    ''' without a Columns.Contains check must exist in the table.
    ''' </summary>
    Private Sub Get_ThuocTinhHocPhan(ByVal dtMonhoc As DataTable)
        If dtMonhoc.Rows.Count > 0 Then
            If dtMonhoc.Rows(0)("Mon_thuc_hanh").ToString <> "" Then Me.Mon_thuc_hanh = dtMonhoc.Rows(0)("Mon_thuc_hanh")
            If dtMonhoc.Rows(0)("Mon_ly_thuyet_thuc_hanh").ToString <> "" Then Me.Mon_ly_thuyet_thuc_hanh = dtMonhoc.Rows(0)("Mon_ly_thuyet_thuc_hanh")
            If dtMonhoc.Rows(0)("Mon_tot_nghiep").ToString <> "" Then Me.Mon_tot_nghiep = dtMonhoc.Rows(0)("Mon_tot_nghiep")
            If dtMonhoc.Rows(0)("Mon_dieu_kien_tot_nghiep").ToString <> "" Then Me.Mon_dieu_kien_tot_nghiep = dtMonhoc.Rows(0)("Mon_dieu_kien_tot_nghiep")
            If dtMonhoc.Columns.Contains("Mon_chuyen_nganh") AndAlso dtMonhoc.Rows(0)("Mon_chuyen_nganh").ToString <> "" Then Me.Mon_chuyen_nganh = dtMonhoc.Rows(0)("Mon_chuyen_nganh")
            If dtMonhoc.Columns.Contains("So_hoc_trinh") AndAlso dtMonhoc.Rows(0)("So_hoc_trinh").ToString <> "" Then Me.So_hoc_trinh = dtMonhoc.Rows(0)("So_hoc_trinh")
            If dtMonhoc.Columns.Contains("Ly_thuyet") AndAlso dtMonhoc.Rows(0)("Ly_thuyet").ToString <> "" Then Me.So_tiet_LT = dtMonhoc.Rows(0)("Ly_thuyet")
            If dtMonhoc.Columns.Contains("Thuc_hanh") AndAlso dtMonhoc.Rows(0)("Thuc_hanh").ToString <> "" Then Me.So_tiet_TH = dtMonhoc.Rows(0)("Thuc_hanh")
            If dtMonhoc.Columns.Contains("Ma_khoa_phu_trach") AndAlso dtMonhoc.Rows(0)("Ma_khoa_phu_trach").ToString <> "" Then Me.Ma_khoa_phu_trach = dtMonhoc.Rows(0)("Ma_khoa_phu_trach")
            ' The scale is only replaced when it is above 10: a value of 10 keeps the current
            ' scale, while 100 replaces it. CInt throws on a non-empty value that is not numeric.
            If dtMonhoc.Columns.Contains("Thang_nhap_diem") AndAlso dtMonhoc.Rows(0)("Thang_nhap_diem").ToString <> "" AndAlso CInt(dtMonhoc.Rows(0)("Thang_nhap_diem")) > 10 Then Me.Thang_nhap_diem = dtMonhoc.Rows(0)("Thang_nhap_diem")
            If dtMonhoc.Columns.Contains("Khong_tinh_TBCHT") AndAlso dtMonhoc.Rows(0)("Khong_tinh_TBCHT").ToString <> "" Then Me.Khong_tinh_TBCHT = dtMonhoc.Rows(0)("Khong_tinh_TBCHT")
            ' Pass marks of zero or below are ignored, so the existing thresholds stay in force.
            If dtMonhoc.Columns.Contains("Diem_TBCHP_dat") AndAlso dtMonhoc.Rows(0)("Diem_TBCHP_dat").ToString <> "" AndAlso CInt(dtMonhoc.Rows(0)("Diem_TBCHP_dat")) > 0 Then Me.Diem_TBCHP_dat = dtMonhoc.Rows(0)("Diem_TBCHP_dat")
            If dtMonhoc.Columns.Contains("Diem_thi_dat") AndAlso dtMonhoc.Rows(0)("Diem_thi_dat").ToString <> "" AndAlso CInt(dtMonhoc.Rows(0)("Diem_thi_dat")) > 0 Then Me.Diem_thi_dat = dtMonhoc.Rows(0)("Diem_thi_dat")
            ' Without a Tong_so_tiet value, the total is the LT and TH hours just read, e.g. 30 +
            ' 15 = 45. Bai_tap hours added further down are not included in this total.
            If dtMonhoc.Columns.Contains("Tong_so_tiet") AndAlso dtMonhoc.Rows(0)("Tong_so_tiet").ToString <> "" Then
                Me.Tong_so_tiet = dtMonhoc.Rows(0)("Tong_so_tiet")
            Else
                Me.Tong_so_tiet = Me.So_tiet_LT + Me.So_tiet_TH
            End If
            If dtMonhoc.Columns.Contains("ID_mon_cha") AndAlso dtMonhoc.Rows(0)("ID_mon_cha").ToString <> "" AndAlso CInt(dtMonhoc.Rows(0)("ID_mon_cha")) > 0 Then Me.mID_mon_cha = dtMonhoc.Rows(0)("ID_mon_cha")
            If dtMonhoc.Rows(0)("So_hoc_trinh_thuc_hanh").ToString <> "" Then Me.So_hoc_trinh_thuc_hanh = dtMonhoc.Rows(0)("So_hoc_trinh_thuc_hanh")
            ' Both formulas are always overwritten, and they become empty when the cell is DBNull.
            Me.Cong_thuc_tinh_diem_TBCHP = dtMonhoc.Rows(0)("Cong_thuc_tinh_diem_TBCHP").ToString
            Me.Cong_thuc_tinh_diem_TBCBP = dtMonhoc.Rows(0)("Cong_thuc_tinh_diem_TBCBP").ToString

            mKy_hieu = dtMonhoc.Rows(0)("Ky_hieu").ToString
            mTen_mon = dtMonhoc.Rows(0)("Ten_mon").ToString
            If dtMonhoc.Columns.Contains("Ten_tieng_anh") Then mTen_tieng_anh = dtMonhoc.Rows(0)("Ten_tieng_anh").ToString
            If dtMonhoc.Columns.Contains("Ngay_thi") Then mNgay_thi = dtMonhoc.Rows(0)("Ngay_thi").ToString
            ' Either test marks the course as certificate-only. Or evaluates both sides.
            Dim laMonChungChi As Boolean = mKy_hieu.Contains("GDQP") Or mTen_mon.Contains("quốc phòng")
            ' A non-empty cell is converted implicitly to Boolean. A False value cannot undo a
            ' True already set by the symbol or name test.
            If dtMonhoc.Rows(0)("Mon_chung_chi").ToString <> "" AndAlso dtMonhoc.Rows(0)("Mon_chung_chi").ToString Then laMonChungChi = True
            ' mMon_chung_chi is only ever set to True here and is never reset.
            If laMonChungChi Then Me.mMon_chung_chi = True
            ' This applies only to unit CDHH1. The expression parses as (Bai_tap = "") = False,
            ' which means the cell is not empty.
            If Don_vi_su_dung = "CDHH1" AndAlso dtMonhoc.Columns.Contains("Bai_tap") AndAlso (dtMonhoc.Rows(0)("Bai_tap").ToString = "" = False) Then
                ' Mid is 1-based, so the fourth character of the symbol is tested: "ABC2..." sends
                ' the Bai_tap hours to practical, anything else sends them to theory. The string
                ' is added to the number through an implicit conversion.
                If Mid(mKy_hieu, 4, 1) = "2" Then
                    Me.So_tiet_TH += dtMonhoc.Rows(0)("Bai_tap").ToString
                Else
                    Me.So_tiet_LT += dtMonhoc.Rows(0)("Bai_tap").ToString
                End If
            End If
        End If

        ' This block runs even when the table was empty, using whatever the fields already hold.
        Select Case Don_vi_su_dung
            Case "VDTQTHVTC", "DHMOHN"
                ' Positive course thresholds override the regulation-wide pass marks, so later
                ' calculations on the shared QuyChe see the new values.
                If Diem_TBCHP_dat > 0 Then QuyChe.Diem_hoc_phan_dat = Diem_TBCHP_dat
                If Diem_thi_dat > 0 Then QuyChe.Diem_thi_dat = Diem_thi_dat
            Case "DHLDXH"
                ' A course entered on the 1000 scale switches TBCHP rounding to 2 for unit DHLDXH.
                If Thang_nhap_diem = 1000 Then QC.TBCHP_lam_tron = 2
        End Select
    End Sub
    ''' <summary>
    ''' Writes the course fields into a sheet row. Note that mSo_hoc_trinh goes into the So_tin_chi
    ''' column.
    ''' </summary>
    Private Sub Fill_ThuocTinhHocPhan(ByVal dr As DataRow)
        dr("ID_mon") = mID_mon
        dr("Ky_hieu") = mKy_hieu
        dr("Ten_mon") = mTen_mon
        dr("Ten_tieng_anh") = mTen_tieng_anh
        dr("Lan_hoc") = mLan_hoc
        dr("Lan_thi") = mLan_thi
        dr("Hoc_ky") = mHoc_ky
        dr("Nam_hoc") = mNam_hoc
        dr("So_tin_chi") = mSo_hoc_trinh
        dr("So_tiet_LT") = mSo_tiet_LT
        dr("So_tiet_TH") = mSo_tiet_TH
        dr("Tong_so_tiet") = mTong_so_tiet
        dr("Ma_khoa_phu_trach") = mMa_khoa_phu_trach
        ' Ngay_thi is written only when it parses as a date; otherwise the cell keeps its previous
        ' value.
        If mNgay_thi <> "" AndAlso IsDate(mNgay_thi) Then dr("Ngay_thi") = mNgay_thi
    End Sub
    Private Sub Fill_ThuocTinhHocPhan(ByVal dr As DataRow, ByVal objDiem As Entity.Diem)
        Dim Lan_thi As Integer, objDiemThi = New Entity.DiemThi
        'Lay diem cua lan thi dau tien trong to hop
        Lan_thi = objDiem.dsDiemThi.idx_diem_thi(1)
        ' The index is stored even when it is negative.
        dr("idx_diem_thi") = Lan_thi
        ' With no matching exam, objDiemThi stays a new empty DiemThi, so the row receives that
        ' object's default property values.
        If Lan_thi >= 0 Then objDiemThi = objDiem.dsDiemThi(Lan_thi)

        dr("Lan_hoc") = objDiemThi.Lan_hoc_thi
        dr("Lan_thi") = objDiemThi.Lan_thi
        dr("Hoc_ky") = objDiem.Hoc_ky
        dr("Nam_hoc") = objDiem.Nam_hoc
        dr("Hoc_ky_thi") = objDiemThi.Hoc_ky_thi
        dr("Nam_hoc_thi") = objDiemThi.Nam_hoc_thi
    End Sub
#End Region

    ''' <summary>
    ''' Looks up the attendance record for the given enrolment, semester and year.
    ''' </summary>
    Private Sub Fill_Diemdanh(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim idx_chuyen_can As Integer
        idx_chuyen_can = objDiem.dsDiemDanh.Tim_idx(Lan_hoc, Hoc_ky, Nam_hoc)
        ' The index is recorded even when it is negative, and the method then stops without
        ' touching the other cells.
        dr("idx_diem_danh") = idx_chuyen_can
        If idx_chuyen_can < 0 Then Exit Sub

        ' Zero absence counts are not written, so those cells stay blank rather than showing 0.
        If objDiem.dsDiemDanh(idx_chuyen_can).So_tiet_nghi > 0 Then dr("So_tiet_nghi") = objDiem.dsDiemDanh(idx_chuyen_can).So_tiet_nghi
        If objDiem.dsDiemDanh(idx_chuyen_can).So_tiet_nghi_TH > 0 Then dr("So_tiet_nghi_TH") = objDiem.dsDiemDanh(idx_chuyen_can).So_tiet_nghi_TH
        dr("Thieu_bai_thuc_hanh") = objDiem.dsDiemDanh(idx_chuyen_can).Thieu_bai_thuc_hanh
        dr("Khong_thi_lan") = objDiem.dsDiemDanh(idx_chuyen_can).Khong_thi_lan
        dr("Ghi_chu") = objDiem.dsDiemDanh(idx_chuyen_can).Ghi_chu
        ' Marks that stored data was loaded into the row.
        dr("status_edit") = True
    End Sub
    ''' <summary>
    ''' Only checked components are filled, each into a column named "TP" plus its ID, e.g. ID 5
    ''' fills "TP5".
    ''' </summary>
    Private Sub Fill_ThanhPhan(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim ID_tp, idx_tp, i As Integer, Locked_format, status_NhapDiem As Boolean
        Dim Diem, TBCBP As Double
        Locked_format = False : status_NhapDiem = False
        For i = 0 To dsThanhPhanDiem.Count - 1
            If dsThanhPhanDiem(i).Checked Then
                ID_tp = dsThanhPhanDiem(i).ID_thanh_phan
                If Lan_kiem_tra > 0 Then 'Neu truong duoc chon nhap 1 lan diem thanh phan
                    idx_tp = objDiem.dsDiemThanhPhan.Tim_idx(ID_tp, Lan_kiem_tra)
                    If idx_tp >= 0 Then
                        Diem = objDiem.dsDiemThanhPhan(idx_tp).Diem
                        dr("TP" & ID_tp.ToString) = RoundUp(Diem, QC.ThanhPhan_lam_tron)
                        ' Locked_format is overwritten for each matching component, so the row's
                        ' lock reflects the last one found.
                        Locked_format = objDiem.dsDiemThanhPhan(idx_tp).Locked
                        status_NhapDiem = True
                    End If
                Else 'La bang diem cuoi khoa, lay diem da nhap cao nhat
                    ' A negative maximum is taken as meaning no score was entered, and the cell is
                    ' left empty.
                    Diem = objDiem.dsDiemThanhPhan.Diem_max(ID_tp)
                    If Diem >= 0 Then
                        dr("TP" & ID_tp.ToString) = RoundUp(Diem, QC.ThanhPhan_lam_tron)
                        Locked_format = objDiem.dsDiemThanhPhan.Check_Locked_Max(ID_tp)
                    End If
                End If
            End If
        Next
        ' TBCBP comes from DiemTBCBP, which receives the full component list, the student's
        ' component collection and the course's formula, not the cells filled above.
        TBCBP = DiemTBCBP(dsThanhPhanDiem, objDiem.dsDiemThanhPhan, Cong_thuc_tinh_diem_TBCBP)
        ' And evaluates both conditions. The cell is blank when TBCBP is negative or the student
        ' has no component records.
        If TBCBP >= 0 And objDiem.dsDiemThanhPhan.Count > 0 Then dr("TBCBP") = QC.FormatSoThapPhan(TBCBP, QC.TBCBP_lam_tron) Else dr("TBCBP") = ""
        dr("Hoc_ky_TP") = Hoc_ky
        dr("Nam_hoc_TP") = Nam_hoc
        dr("Locked") = Locked_format
        dr("Locked_diem_TP") = Locked_format
        ' status_edit is only set to True here and never cleared.
        If status_NhapDiem Then dr("status_edit") = status_NhapDiem
    End Sub
    Private Sub Fill_KhongduDieukienthi(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim KDKT As Integer
        KDKT = objDiem.dsDiemKhongThi.Tim_idx(Lan_hoc, Hoc_ky, Nam_hoc)
        If KDKT >= 0 Then dr("Khong_du_dieu_kien_thi") = objDiem.dsDiemKhongThi(KDKT).Ly_do_kt
    End Sub
    ''' <summary>
    ''' Fills the exam score for attempt Lan_thi.
    ''' </summary>
    Private Sub Fill_DiemThi(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim Lan_thi_idx As Integer = objDiem.dsDiemThi.idx_diem_thi(Lan_thi)
        dr("idx_diem_thi") = Lan_thi_idx
        If Lan_thi_idx >= 0 Then
            ' A negative score counts as not entered, so none of the exam cells are written.
            If objDiem.dsDiemThi(Lan_thi_idx).Diem_thi >= 0 Then
                dr("Diem_thi") = RoundUp(objDiem.dsDiemThi(Lan_thi_idx).Diem_thi, QC.Thi_lam_tron)
                dr("Ghi_chu") = objDiem.dsDiemThi(Lan_thi_idx).Ghi_chu
                dr("Ghi_chu_khac") = objDiem.dsDiemThi(Lan_thi_idx).Ghi_chu_khac
                dr("Locked_diem_thi") = objDiem.dsDiemThi(Lan_thi_idx).Locked
                dr("status_edit") = True
                ' The score is formatted with one decimal before being converted to words, e.g. 8
                ' becomes "8.0".
                dr("Diem_thi_chu") = Chuyen_Diem_Chu(objDiem.dsDiemThi(Lan_thi_idx).Diem_thi.ToString("##0.0"))
            End If
        End If
        ' When there is still no note, including when there is no exam record, Ky_hieu_thi is
        ' copied into Ghi_chu.
        If dr.Table.Columns.Contains("Ky_hieu_thi") And dr("Ghi_chu").ToString = "" Then
            dr("Ghi_chu") = dr("Ky_hieu_thi")
        End If
    End Sub
    ''' <summary>
    ''' Stores the raw, unrounded score in Diem_thi2 and writes no index, note or status.
    ''' </summary>
    Private Sub Fill_DiemThi2(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim Lan_thi_idx As Integer = objDiem.dsDiemThi.idx_diem_thi(Lan_thi)
        If Lan_thi_idx >= 0 Then
            If objDiem.dsDiemThi(Lan_thi_idx).Diem_thi >= 0 Then dr("Diem_thi2") = objDiem.dsDiemThi(Lan_thi_idx).Diem_thi
        End If
    End Sub
    ''' <summary>
    ''' Finds the practical score matching the attempt, enrolment, semester and year, and records
    ''' its index even when it is negative.
    ''' </summary>
    Private Sub Fill_DiemThucHanh(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim idx_diem_thi_thuc_hanh As Integer
        idx_diem_thi_thuc_hanh = objDiem.dsDiemThucHanh.idx_diem_thuc_hanh(Lan_thi, Lan_hoc, Hoc_ky, Nam_hoc)
        dr("idx_diem_thuc_hanh") = idx_diem_thi_thuc_hanh
        If idx_diem_thi_thuc_hanh >= 0 Then
            dr("Diem_thuc_hanh") = objDiem.dsDiemThucHanh(idx_diem_thi_thuc_hanh).Diem_thuc_hanh
            dr("Diem_thuc_hanh_chu") = Chuyen_Diem_Chu(objDiem.dsDiemThucHanh(idx_diem_thi_thuc_hanh).Diem_thuc_hanh.ToString("##0.0"))
            dr("Locked_diem_thuc_hanh") = objDiem.dsDiemThucHanh(idx_diem_thi_thuc_hanh).Locked
            dr("status_edit") = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the raw practical score in Diem_thuc_hanh2, with no index, lock or status.
    ''' </summary>
    Private Sub Fill_DiemThucHanh2(ByVal dr As DataRow, ByVal objDiem As Entity.Diem, ByVal Lan_thi As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String)
        Dim idx_diem_thi_thuc_hanh As Integer
        idx_diem_thi_thuc_hanh = objDiem.dsDiemThucHanh.idx_diem_thuc_hanh(Lan_thi, Lan_hoc, Hoc_ky, Nam_hoc)
        If idx_diem_thi_thuc_hanh >= 0 Then dr("Diem_thuc_hanh2") = objDiem.dsDiemThucHanh(idx_diem_thi_thuc_hanh).Diem_thuc_hanh
    End Sub
End Class
End Namespace
