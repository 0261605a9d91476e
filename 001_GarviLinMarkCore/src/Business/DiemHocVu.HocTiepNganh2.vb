' Evaluates second-major (Nganh2) students, first for whether they continue their studies and then
' for whether they qualify for a certificate. XetHocTiepSinhVienNganh2 aggregates semester marks
' for both majors through DiemTongHop. It then keeps only students who have a TBCHT4 of at least 2
' in both majors and copies each major's TBCHT4 onto the student row. XetCapChungChi chooses its
' sources by major, filters each student's module marks and passes them to the DataView overload
' of XetCapChungChi. The overload returns a dictionary, and its values are written back onto the
' student row.
Imports GarviLin.MarkCore.Entity

Namespace Business
    Partial Public Class DiemHocVu


#Region "Variables"

#End Region

        Public Function XetHocTiepSinhVienNganh2(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objNganh2 As Lop) As DataView
            Try
                Dim LoadSinhVienXetHTNganh2 As New DiemTongHop(mID_he, mUserName)
                LoadSinhVienXetHTNganh2.TongHopDiemHocKyNganh1VaNganh2(Hoc_ky, Nam_hoc, objNganh2)
                Dim dtbSinhvienKienTruc As DataTable = Load_DanhSachSinhVienNganh2_List(objNganh2)
                Dim dvTongHop As DataView = Load_DiemHocKy_Nganh1VaNganh2(Hoc_ky, Nam_hoc, objNganh2)

                dtbSinhvienKienTruc.Columns.Add("TBCHT4_01", GetType(Double))
                dtbSinhvienKienTruc.Columns.Add("TBCHT4_02", GetType(Double))

                ' Walks backwards so that RemoveAt only shifts rows already visited; with 5 rows,
                ' removing index 3 moves index 4 down, but index 4 was handled first.
                For id1 As Integer = dtbSinhvienKienTruc.Rows.Count - 1 To 0 Step -1
                    'Neu TBCHT4 di lam < 2.0 thi khong co trong bang diem ????
                    Dim drRowSV As DataRow = dtbSinhvienKienTruc.Rows(id1)
                    dvTongHop.RowFilter = "ID_sv=" & drRowSV("ID_sv").ToString & " AND TBCHT4>=2"
                    ' Exactly two qualifying rows are needed, one per major. For example, 2.5 in
                    ' the first major and 1.8 in the second gives Count 1, so the student is
                    ' removed.
                    If dvTongHop.Count = 2 Then
                        ' ID_dt selects the first-major row and ID_dt2 the second-major row of the
                        ' same student.
                        dvTongHop.RowFilter = "ID_sv=" & drRowSV("ID_sv").ToString & " AND ID_dt=" & drRowSV("ID_dt").ToString
                        If dvTongHop.Count > 0 Then
                            drRowSV("TBCHT4_01") = dvTongHop.Item(0)("TBCHT4")
                        End If
                        dvTongHop.RowFilter = "ID_sv=" & drRowSV("ID_sv").ToString & " AND ID_dt=" & drRowSV("ID_dt2").ToString
                        If dvTongHop.Count > 0 Then
                            drRowSV("TBCHT4_02") = dvTongHop.Item(0)("TBCHT4")
                        End If
                    Else
                        dtbSinhvienKienTruc.Rows.RemoveAt(id1)
                    End If
                Next
                'Hien thi ket qua xet
                dtbSinhvienKienTruc.AcceptChanges()
                dtbSinhvienKienTruc.DefaultView.RowFilter = "Ngung_hoc=1"
                Dim dvKetQua As DataView = dtbSinhvienKienTruc.DefaultView
                ' Both names refer to the same DefaultView object, so the filter set next replaces
                ' the Ngung_hoc filter with a string that still contains it.
                Dim dvThanhTich As DataView = dvKetQua
                ' Nam_hoc is compared as text, so < follows string order.
                dvThanhTich.RowFilter = dvKetQua.RowFilter & " AND ((Hoc_ky>=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "') OR Nam_hoc<'" & Nam_hoc & "')"
                ' The returned view carries the combined filter: stopped students whose term is
                ' this semester or later in the same year, or any earlier year.
                Return dtbSinhvienKienTruc.DefaultView
            Catch ex As Exception
                ' On error the message is shown and the function falls through, returning Nothing.
                MsgBox(ex.Message)
            End Try
        End Function

        Public Function XetCapChungChi(ByVal objLop As Lop, ByVal objNganh2 As Lop, ByVal Nganh_xet_tot_nghiep As Integer, ByVal ID_chung_chi As Integer, ByVal Tung_hoc_phan As Boolean, ByVal Diem_TBC_dat As Double, ByVal Diem_HP_dat As Double, ByVal Tinh_TBC_cac_mon As Boolean, ByVal Xet_thang_diem_10 As Boolean, ByVal Tong_so_tin_chi_xet As Double) As DataTable
            Dim dtbDanhSachLop As DataTable
            Dim dvDiemHocPhan As DataView
            ' A value of 1 evaluates the first-major class; any other value uses the second-major
            ' data keyed by objNganh2.dsID_dt.
            If Nganh_xet_tot_nghiep = 1 Then
                dvDiemHocPhan = Load_DiemMonChungChi(ID_dv, ID_chung_chi, objLop).DefaultView
                If Don_vi_su_dung = "PELVILIO" Or Don_vi_su_dung = "TALTEVEX" Then
                    dtbDanhSachLop = Load_danhsach_chungchi_sinhvien_Chuacap_TheoNhom(objLop, ID_chung_chi)
                Else
                    dtbDanhSachLop = Load_danhsach_chungchi_sinhvien_Chuacap(objLop, ID_chung_chi)
                End If
            Else
                dvDiemHocPhan = Load_DiemMonChungChiNganh2(ID_dv, ID_chung_chi, objNganh2).DefaultView
                dtbDanhSachLop = Load_danhsach_chungchi_sinhvien_Chuacap_Nganh2(objNganh2.dsID_dt, ID_chung_chi)
            End If
            Dim dctThanhTich As IDictionary(Of String, String) = New Dictionary(Of String, String)

            ' Columns are added only when absent, so a loaded table that already has them keeps
            ' its own.
            If Not dtbDanhSachLop.Columns.Contains("Tong_so_tin_chi") Then dtbDanhSachLop.Columns.Add("Tong_so_tin_chi", GetType(Double))
            If Not dtbDanhSachLop.Columns.Contains("TBCHT") Then dtbDanhSachLop.Columns.Add("TBCHT", GetType(Double))
            If Not dtbDanhSachLop.Columns.Contains("TBCHT4") Then dtbDanhSachLop.Columns.Add("TBCHT4", GetType(Double))
            If Not dtbDanhSachLop.Columns.Contains("Ly_do") Then dtbDanhSachLop.Columns.Add("Ly_do", GetType(String))
            If Not dtbDanhSachLop.Columns.Contains("ID_xep_loai") Then dtbDanhSachLop.Columns.Add("ID_xep_loai", GetType(Integer))
            If Not dtbDanhSachLop.Columns.Contains("Xep_hang") Then dtbDanhSachLop.Columns.Add("Xep_hang", GetType(String))
            If Not dtbDanhSachLop.Columns.Contains("Noi_dung_hoc_phan") Then dtbDanhSachLop.Columns.Add("Noi_dung_hoc_phan", GetType(String))
            If Not dtbDanhSachLop.Columns.Contains("Co_hoc_chung_chi") Then dtbDanhSachLop.Columns.Add("Co_hoc_chung_chi", GetType(Boolean))
            dvDiemHocPhan.Sort = "ID_sv, Ten_mon"
            ' Scratch flag marking module rows to exclude from the evaluation; 0 keeps a row and 1
            ' drops it.
            dvDiemHocPhan.Table.Columns.Add("Xoa_HP_xet_cc", GetType(Integer))
            For Each drSinhVien As DataRow In dtbDanhSachLop.Rows
                ' Resets the filter for each student, discarding the clauses appended during the
                ' previous iteration.
                dvDiemHocPhan.RowFilter = "ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
                If Don_vi_su_dung = "PELVILIO2" Then
                    ' Compares every pair in the same Nhom_tu_chon and flags the lower TBCHP. On a
                    ' tie the earlier row k1 is flagged, so with marks 6.0 and 7.5 in one group
                    ' only 7.5 stays at 0.
                    For k1 As Integer = 0 To dvDiemHocPhan.Count - 1
                        If dvDiemHocPhan(k1)("Xoa_HP_xet_cc").ToString = "" Then dvDiemHocPhan(k1)("Xoa_HP_xet_cc") = 0
                        For k2 As Integer = k1 + 1 To dvDiemHocPhan.Count - 1
                            If dvDiemHocPhan(k1)("Nhom_tu_chon").ToString = dvDiemHocPhan(k2)("Nhom_tu_chon").ToString Then
                                If CDbl(dvDiemHocPhan(k1)("TBCHP").ToString) > CDbl(dvDiemHocPhan(k2)("TBCHP").ToString) Then
                                    dvDiemHocPhan(k2)("Xoa_HP_xet_cc") = 1
                                Else
                                    dvDiemHocPhan(k1)("Xoa_HP_xet_cc") = 1
                                End If
                            End If
                        Next
                    Next
                    ' Keeps one row per elective group for the evaluation below.
                    dvDiemHocPhan.RowFilter = dvDiemHocPhan.RowFilter & " AND Xoa_HP_xet_cc=0"
                    For k1 As Integer = 0 To dvDiemHocPhan.Count - 1
                        ' A remaining module with TBCHP 0 has its Ten_mon replaced by a label
                        ' naming the group as owed.
                        If dvDiemHocPhan(k1)("TBCHP").ToString = 0 Then    'Neu co neu qua
                            dvDiemHocPhan(k1)("Ten_mon") = "Nợ HP nhóm " & dvDiemHocPhan(k1)("Nhom_tu_chon").ToString
                        End If
                    Next
                End If
                ' CInt rounds Tong_so_tin_chi_xet to the nearest integer, with halves going to the
                ' even value (120.5 becomes 120). Every key read below must be present in the
                ' returned dictionary.
                dctThanhTich = XetCapChungChi(dvDiemHocPhan, Tung_hoc_phan, Tinh_TBC_cac_mon, Diem_TBC_dat, Diem_HP_dat, Xet_thang_diem_10, CInt(Tong_so_tin_chi_xet))
                drSinhVien("Tong_so_tin_chi") = dctThanhTich("Tong_so_tin_chi")
                drSinhVien("TBCHT") = dctThanhTich("TBCHT")
                drSinhVien("TBCHT4") = dctThanhTich("TBCHT4")
                drSinhVien("Ly_do") = dctThanhTich("Ly_do")
                drSinhVien("ID_xep_loai") = dctThanhTich("ID_xep_loai")
                drSinhVien("Xep_hang") = dctThanhTich("Xep_hang")
                drSinhVien("Noi_dung_hoc_phan") = dctThanhTich("Noi_dung_hoc_phan")
                ' Appended to the current filter, so Co_hoc_chung_chi is True when at least one
                ' considered module has a positive mark.
                dvDiemHocPhan.RowFilter = dvDiemHocPhan.RowFilter & " AND TBCHP>0"
                If dvDiemHocPhan.Count > 0 Then
                    drSinhVien("Co_hoc_chung_chi") = True
                Else
                    drSinhVien("Co_hoc_chung_chi") = False
                End If
            Next
            Return dtbDanhSachLop
        End Function

    End Class 'DiemHocVu
End Namespace 'GarviLin.MarkCore.Business
