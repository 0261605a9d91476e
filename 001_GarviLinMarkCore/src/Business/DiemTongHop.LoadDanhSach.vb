' Builds one student's combined mark summary from a view of course-level marks, and wraps the
' data-access calls that load the mark and student tables this summary is built from.
' TongHopDiemSinhVien narrows the view, adjusts some row values depending on Don_vi_su_dung, and
' feeds each row to the Fill_ accumulators. It then runs the Tinh_ calculators in a fixed order,
' because each one reads totals left by earlier steps. The settings in QC supply pass thresholds
' and rounding precision, and one branch overwrites them while rows are processed. Each loader
' creates its own DiemTongHopDAL, returns its result unchanged, and rethrows any exception.
Imports System.Data
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager

Namespace Business
Partial Public Class DiemTongHop

#Region "Hàm hỗ trợ"
    ''' <summary>
    ''' Averages the thesis-group totals by dividing each weighted total by the group's credit
    ''' count, once on the 4-point scale and once on the 10-point scale. Example: a 4-point total of
    ''' 30 over 10 credits gives 3.0 before RoundUp with TBCHT_lam_tron_thang4. With zero or
    ''' negative credits both fields keep whatever value they had, which avoids dividing by zero.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_khoa_luan(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_khoa_luan > 0 Then
            objDiemTHSV.TBCHT4_mon_khoa_luan = RoundUp(objDiemTHSV.Tong_diem_mon_khoa_luan4 / objDiemTHSV.Tong_so_hoc_trinh_mon_khoa_luan, Me.QC.TBCHT_lam_tron_thang4)
            objDiemTHSV.TBCHT10_mon_khoa_luan = RoundUp(objDiemTHSV.Tong_diem_mon_khoa_luan10 / objDiemTHSV.Tong_so_hoc_trinh_mon_khoa_luan, Me.QC.TBCHT_lam_tron)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other group calculators, this one also writes a value when the credit count is
    ''' zero or less. In that case the raw totals are rounded and stored as the result.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_dieu_kien(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_dieu_kien > 0 Then
            objDiemTHSV.TBCHT4_mon_dieu_kien = RoundUp(objDiemTHSV.Tong_diem_mon_dieu_kien4 / objDiemTHSV.Tong_so_hoc_trinh_mon_dieu_kien, Me.QC.TBCHT_lam_tron_thang4)
            objDiemTHSV.TBCHT10_mon_dieu_kien = RoundUp(objDiemTHSV.Tong_diem_mon_dieu_kien10 / objDiemTHSV.Tong_so_hoc_trinh_mon_dieu_kien, Me.QC.TBCHT_lam_tron)
        Else
            ' Here the total itself becomes the stored value, not an average. Example: 0 credits
            ' and a 10-point total of 7.5 store RoundUp(7.5, TBCHT_lam_tron).
            objDiemTHSV.TBCHT4_mon_dieu_kien = RoundUp(objDiemTHSV.Tong_diem_mon_dieu_kien4, Me.QC.TBCHT_lam_tron_thang4)
            objDiemTHSV.TBCHT10_mon_dieu_kien = RoundUp(objDiemTHSV.Tong_diem_mon_dieu_kien10, Me.QC.TBCHT_lam_tron)
        End If
    End Sub
    ''' <summary>
    ''' The graduation-subject averages use TBCHT_mon_tot_nghiep_lam_tron for both the 4-point and
    ''' 10-point results. The general rounding settings used by the other groups do not apply here.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_tot_nghiep(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep > 0 Then
            objDiemTHSV.TBCHT4_mon_tot_nghiep = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep4 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
            objDiemTHSV.TBCHT10_mon_tot_nghiep = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep10 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
        End If
    End Sub
    ''' <summary>
    ''' This is the same scheme as the graduation-subject average, applied to the _LT totals and
    ''' credits. It uses the same graduation rounding and leaves the fields untouched when there are
    ''' no credits.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_tot_nghiep_LT(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_LT > 0 Then
            objDiemTHSV.TBCHT4_mon_tot_nghiep_LT = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep_LT4 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_LT, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
            objDiemTHSV.TBCHT10_mon_tot_nghiep_LT = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep_LT10 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_LT, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
        End If
    End Sub
    ''' <summary>
    ''' This is the same scheme again, applied to the _TH totals and credits.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_tot_nghiep_TH(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_TH > 0 Then
            objDiemTHSV.TBCHT4_mon_tot_nghiep_TH = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep_TH4 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_TH, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
            objDiemTHSV.TBCHT10_mon_tot_nghiep_TH = RoundUp(objDiemTHSV.Tong_diem_mon_tot_nghiep_TH10 / objDiemTHSV.Tong_so_hoc_trinh_mon_tot_nghiep_TH, Me.QC.TBCHT_mon_tot_nghiep_lam_tron)
        End If
    End Sub
    ''' <summary>
    ''' Final-year subjects follow the thesis-group rules: the 4-point scale uses
    ''' TBCHT_lam_tron_thang4, the 10-point scale uses TBCHT_lam_tron, and the fields are skipped
    ''' when there are no credits.
    ''' </summary>
    Private Sub Tinh_TBCHT_mon_nam_cuoi(ByVal objDiemTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien)
        If objDiemTHSV.Tong_so_hoc_trinh_mon_nam_cuoi > 0 Then
            objDiemTHSV.TBCHT4_mon_nam_cuoi = RoundUp(objDiemTHSV.Tong_diem_mon_nam_cuoi4 / objDiemTHSV.Tong_so_hoc_trinh_mon_nam_cuoi, Me.QC.TBCHT_lam_tron_thang4)
            objDiemTHSV.TBCHT10_mon_nam_cuoi = RoundUp(objDiemTHSV.Tong_diem_mon_nam_cuoi10 / objDiemTHSV.Tong_so_hoc_trinh_mon_nam_cuoi, Me.QC.TBCHT_lam_tron)
        End If
    End Sub

#End Region
#Region "Tổng hợp điểm"
    ''' <summary>
    ''' Returns a new DiemTongHopSinhVien for the rows visible in dvDiemHocPhan. The view's filter
    ''' is changed only during the call and restored at the end. Row values and the underlying
    ''' table's columns may be changed permanently. Diem_thuong goes to either the scholarship bonus
    ''' or the whole-course bonus, depending on Xet_hoc_bong.
    ''' </summary>
    Friend Function TongHopDiemSinhVien(ByVal dvDiemHocPhan As DataView, ByVal Muc_xu_ly_ky_luat As Integer, _
                                        ByVal Xet_hoc_bong As Boolean, ByVal Nam_hoc_cuoi As String, _
                                        ByVal Tong_hop_tot_nghiep As Boolean, _
                                        Optional ByVal Diem_thuong As Double = 0, _
                                        Optional ByVal dvDiemLanCuoi As DataView = Nothing, _
                                        Optional ByVal Xet_canh_bao_tin_chi As Boolean = False) As GarviLin.MarkCore.Entity.DiemTongHopSinhVien
        Dim objDiemTHSV As New GarviLin.MarkCore.Entity.DiemTongHopSinhVien
        ' The incoming filter is saved so it can be put back before returning. The clauses added
        ' below are appended with " AND ", so they assume the caller has already set a non-empty
        ' filter expression.
        Dim strFilter As String = dvDiemHocPhan.RowFilter
        Dim Hoc_ky_TBCHT_cuoi As Boolean = False
        objDiemTHSV.Muc_xu_ly_ky_luat = Muc_xu_ly_ky_luat
        If Xet_hoc_bong Then
            objDiemTHSV.Diem_thuong_xet_hoc_bong = Diem_thuong
            ' When scholarships are considered, rows whose Ghi_chu_hp is 'P' are excluded before
            ' any row is read.
            dvDiemHocPhan.RowFilter = dvDiemHocPhan.RowFilter + " AND Ghi_chu_hp<>'P'" 'Bỏ học phần tương đương
        Else
            objDiemTHSV.Diem_thuong_toan_khoa = Diem_thuong
        End If
        ' For DHLDXH, a credit-warning run removes the same 'P' rows. If a scholarship run is also
        ' a credit-warning run, the clause is appended twice, which selects the same rows.
        If Me.Don_vi_su_dung = "DHLDXH" AndAlso Xet_canh_bao_tin_chi Then
            'Bỏ học phần tương đương 
            dvDiemHocPhan.RowFilter = dvDiemHocPhan.RowFilter + " AND Ghi_chu_hp<>'P'"
        End If

        ' The Fill_ and Tinh_ steps can rely on a Boolean Tich_luy column being present. The
        ' column is added to the shared underlying table, so it remains after this method returns.
        If Not dvDiemHocPhan.Table.Columns.Contains("Tich_luy") Then
            dvDiemHocPhan.Table.Columns.Add("Tich_luy", System.Type.GetType("System.Boolean"))
        End If
        ' An empty view skips all accumulation and calculation. The caller gets an entity with
        ' only the discipline level and bonus set.
        If dvDiemHocPhan.Count > 0 Then
            For i As Integer = 0 To dvDiemHocPhan.Count - 1
                Select Case Don_vi_su_dung
                    Case "HVYDHCTVN", "DHYTOKYO"
                        If Not dvDiemLanCuoi Is Nothing Then
                            ' A failing mark is swapped for the first matching row of
                            ' dvDiemLanCuoi for the same ID_sv and ID_mon. If that view has no
                            ' match, the mark stays as it is. dvDiemLanCuoi keeps the last
                            ' per-student filter afterwards.
                            If CDbl(dvDiemHocPhan(i)("TBCHP").ToString) < QuyChe.Diem_hoc_phan_dat Then
                                dvDiemLanCuoi.RowFilter = "ID_sv=" + dvDiemHocPhan(i)("ID_sv").ToString() + " AND ID_mon=" + dvDiemHocPhan(i)("ID_mon").ToString()
                                If dvDiemLanCuoi.Count > 0 Then
                                    ' This writes to the underlying DataRow. Fill_ calls below see
                                    ' the replaced mark, and so does any later user of the table.
                                    dvDiemHocPhan(i)("TBCHP") = dvDiemLanCuoi(0)("TBCHP")
                                End If
                            End If
                        End If
                        If Me.Don_vi_su_dung = "DHYTOKYO" Then
                            ' A retaken subject (So_lan_thi at least 2, TBCHP1 column present)
                            ' with TBCHP above 4 is capped to TBCHP 4, Diem_so 1 and Diem_chu "D".
                            ' Example: TBCHP 6.5 with two attempts becomes 4 / 1 / "D". An empty
                            ' So_lan_thi is checked before CDbl converts it.
                            If CDbl(dvDiemHocPhan(i)("TBCHP")) > 4 And dvDiemHocPhan.Table.Columns.Contains("TBCHP1") AndAlso dvDiemHocPhan(i)("So_lan_thi").ToString <> "" AndAlso CDbl(dvDiemHocPhan(i)("So_lan_thi").ToString) >= 2 Then
                                dvDiemHocPhan(i)("TBCHP") = 4
                                dvDiemHocPhan(i)("Diem_so") = 1
                                dvDiemHocPhan(i)("Diem_chu") = "D"
                            End If
                        End If
                    Case "VDTQTHVTC"
                        ' Each row can carry its own pass thresholds, which overwrite QC fields.
                        ' Values stay in QC for later rows and after the call, until another row
                        ' sets them again. CInt rounds before the > 0 test, so a threshold such as
                        ' 0.4 counts as zero and is ignored.
                        If CInt(dvDiemHocPhan(i)("Diem_TBCHP_dat")) > 0 Then
                            QC.Diem_hoc_phan_dat = CDbl(dvDiemHocPhan(i)("Diem_TBCHP_dat"))
                        End If
                        If CInt(dvDiemHocPhan(i)("Diem_thi_dat")) > 0 Then
                            QC.Diem_thi_dat = CDbl(dvDiemHocPhan(i)("Diem_thi_dat"))
                        End If
                        ' The scholarship exam threshold is copied from Diem_thi_dat on every row,
                        ' so the two always match while these rows are processed.
                        QC.Diem_thi_dat_xethocbong = QC.Diem_thi_dat
                    Case "CDCNKTBL_Update"
                        ' For this unit the extra scholarship accumulation runs before the common
                        ' fill for the same row, and it runs whether or not Xet_hoc_bong is set.
                        Fill_TongHopDiem_HocBong_CDCNKTBL_Update(objDiemTHSV, dvDiemHocPhan(i).Row)
                End Select
                ' The common accumulation runs for every row after the unit-specific adjustments
                ' above. This order is needed so it totals the adjusted TBCHP values.
                Fill_TongHopDiem_Chung(objDiemTHSV, dvDiemHocPhan(i).Row)
                If Xet_hoc_bong Then
                    Fill_TongHopDiem_HocBong(objDiemTHSV, dvDiemHocPhan(i).Row)
                End If
                If Tong_hop_tot_nghiep Then
                    ' The graduation accumulators run only in graduation mode. They fill the
                    ' totals later read by the Tinh_TBCHT_mon_* calculators at the end of this
                    ' method.
                    Fill_TongHopDiem_TotNghiep(objDiemTHSV, dvDiemHocPhan(i).Row, Nam_hoc_cuoi)
                    Fill_TongHopDiem_MonChuyenNganh(objDiemTHSV, dvDiemHocPhan(i).Row)
                    Fill_TongHopDiem_HocPhanThiLaiVaHocLaiXetTotNghiep(objDiemTHSV, dvDiemHocPhan(i).Row)
                End If
            Next
            ' These calculations run once, after all rows are accumulated, and in this order.
            ' Overall averages come first, then classification, then cumulative and specialization
            ' averages. Reordering them would let a step read totals that have not been computed
            ' yet.
            Tinh_TBCHT_toan_khoa(objDiemTHSV, Xet_hoc_bong)
            ' Only CDCDKT passes True as the second argument to the classification step; every
            ' other unit passes False.
            If Me.Don_vi_su_dung = "CDCDKT" Then
                Hoc_ky_TBCHT_cuoi = True
            End If
            Tinh_Xep_loai_hoc_tap(objDiemTHSV, Hoc_ky_TBCHT_cuoi)
            '-> Tính xếp loại học tập xong tính TBCHT cho Điểm tin chỉ hoặc điểm niên chế
            Tinh_TBCHT_tich_luy(objDiemTHSV, Tong_hop_tot_nghiep)
            ' CDCNKTBL_Update does not get the specialization average here, because its rows were
            ' accumulated by its own fill routine.
            If Me.Don_vi_su_dung <> "CDCNKTBL_Update" Then
                Tinh_TBCHT_mon_chuyen_nganh(objDiemTHSV)
            End If
            ' The group averages depend on totals that exist only when the graduation accumulators
            ' ran. Because of that, they are computed only under the same flag.
            If Tong_hop_tot_nghiep Then
                Tinh_TBCHT_mon_thuong(objDiemTHSV)
                Tinh_TBCHT_mon_khoa_luan(objDiemTHSV)
                Tinh_TBCHT_mon_dieu_kien(objDiemTHSV)
                Tinh_TBCHT_mon_tot_nghiep(objDiemTHSV)
                Tinh_TBCHT_mon_tot_nghiep_LT(objDiemTHSV)
                Tinh_TBCHT_mon_tot_nghiep_TH(objDiemTHSV)
                Tinh_TBCHT_mon_nam_cuoi(objDiemTHSV)
            End If
        End If
        ' Restoring the saved filter removes the 'P' exclusion clauses, so the caller's view shows
        ' the same rows as before the call.
        dvDiemHocPhan.RowFilter = strFilter
        Return objDiemTHSV
    End Function
#End Region
#Region "Danh sách sinh viên tổng hợp điểm (bảng DiemTongHopSinhVien)"
    ''' <summary>
    ''' Returns the class's summary student list straight from the data layer. A new DiemTongHopDAL
    ''' is created on every call, and errors are rethrown without change.
    ''' </summary>
    Friend Function Load_DanhSachSinhVien_TongHop(ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dt_DSSV As DataTable = objDiemTongHopDAL.Load_DanhSachSinhVien_TongHop(objLop)
            Return dt_DSSV
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the class's student list for whole-course bonus points through a fresh DiemTongHopDAL
    ''' instance.
    ''' </summary>
    Friend Function Load_DanhSachSinhVien_DiemThuongToanKhoa(ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dt_DSSV As DataTable = objDiemTongHopDAL.Load_DanhSachSinhVien_DiemThuongToanKhoa(objLop)
            Return dt_DSSV
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the student list stored for the XetDA_ThiTN summary of the given class.
    ''' </summary>
    Friend Function Load_DanhSachSinhVien_TongHop_XetDA_ThiTN(ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dt_DSSV As DataTable = objDiemTongHopDAL.Load_DanhSachSinhVien_TongHop_XetDA_ThiTN(objLop)
            Return dt_DSSV
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes the XetDA_ThiTN summary rows for the class and returns the integer result of the
    ''' data-layer call.
    ''' </summary>
    Friend Function Delete_DanhSachSinhVien_TongHop_XetDA_ThiTN(ByVal objLop As Lop) As Integer
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Return objDiemTongHopDAL.Delete_DanhSachSinhVien_TongHop_XetDA_ThiTN(objLop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same loading pattern as above, but the Lop argument here describes the second major, not a
    ''' regular class.
    ''' </summary>
    Friend Function Load_DanhSachSinhVien_TongHop_Nganh2(ByVal objNganh2 As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dt_DSSV As DataTable = objDiemTongHopDAL.Load_DanhSachSinhVien_TongHop_Nganh2(objNganh2)

            Return dt_DSSV

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Load điểm HK,NH,toàn khóa"

#Region "Load điểm lần 1"
    ''' <summary>
    ''' Loads first-attempt term marks. Khong_tinh_TBCHT is passed to the data layer unchanged.
    ''' </summary>
    Private Function Load_DiemHocKyLan1(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Khong_tinh_TBCHT As Integer) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemHocKyLan1(ID_dv, objLop, Hoc_ky, Nam_hoc, Khong_tinh_TBCHT)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads term study-bonus marks for the class, term and academic year.
    ''' </summary>
    Private Function Load_DiemThuongHocTapHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemThuongHocTapHocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the term's credit-registration summary for the class.
    ''' </summary>
    Private Function Load_TongHop_DangKyTinChi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_TongHop_DangKyTinChi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads first-attempt marks for a whole academic year instead of a single term.
    ''' </summary>
    Private Function Load_DiemNamHocLan1(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemNamHocLan1(ID_dv, objLop, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads academic-year marks without restricting them to first attempts.
    ''' </summary>
    Private Function Load_DiemNamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemNamHoc(ID_dv, objLop, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads marks over the whole course for the class, with no term or year filter.
    ''' </summary>
    Private Function Load_DiemToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemToanKhoa(ID_dv, objLop)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads whole-course marks for a second-major group, passed in as a Lop.
    ''' </summary>
    Private Function Load_DiemToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objNganh2 As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemToanKhoa_Nganh2(ID_dv, objNganh2)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads term marks with the same parameters as the first-attempt loader but through the
    ''' general DAL method.
    ''' </summary>
    Private Function Load_DiemHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Khong_tinh_TBCHT As Integer) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemHocKy(ID_dv, objLop, Hoc_ky, Nam_hoc, Khong_tinh_TBCHT)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads scholarship subject marks for a term and, in two cases, adds term 3 rows to them. For
    ''' term 1 with DiemKy3VaoKy1, term 3 of the previous academic year is added. For term 2, term 3
    ''' of the same year is added unless QC.Khong_tinh_diem_ky3 is set.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal DiemKy3VaoKy1 As Boolean) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As New DataTable
            Dim dtDiemHocKy3 As New DataTable
            dtDiem = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, Hoc_ky, Nam_hoc)
            If Hoc_ky = 1 AndAlso DiemKy3VaoKy1 Then
                Dim arr As String() = Nam_hoc.Split("-"c)
                ' Both halves of an "a-b" year string are decreased by one before being joined,
                ' because subtraction binds tighter than &. A year string that is not two numbers
                ' separated by '-' makes CDbl throw, and the exception goes to the caller.
                Dim Nam_hoc_ky_ruoc As String = CDbl(arr(0)) - 1 & "-" & CDbl(arr(1)) - 1
                dtDiemHocKy3 = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 3, Nam_hoc_ky_ruoc)
            ElseIf Hoc_ky = 2 And Not Me.QC.Khong_tinh_diem_ky3 Then
                dtDiemHocKy3 = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 3, Nam_hoc)
            End If
            ' Merge adds the term 3 rows to the main table. If the tables share a primary key,
            ' rows with the same key are updated instead of added. An empty second table is
            ' skipped.
            If dtDiemHocKy3.Rows.Count > 0 Then
                dtDiem.Merge(dtDiemHocKy3)
            End If
            ' AcceptChanges marks the merged rows as Unchanged. Later code that checks RowState
            ' then treats them like rows loaded directly.
            dtDiem.AcceptChanges()
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads term exam marks used for scholarships. The variants below differ only in time span
    ''' (term, year, whole course) and in the practical or display flavour.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads scholarship exam marks for an entire academic year.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi(ID_dv, objLop, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads exam marks over the whole course.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi(ID_dv, objLop)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads term practical-exam marks used for scholarships.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads practical-exam marks for an academic year.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi_ThucHanh(ID_dv, objLop, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads practical-exam marks over the whole course.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi_ThucHanh(ID_dv, objLop)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads the display version of the term scholarship exam marks.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the display version of the term exam marks that is not tied to scholarships.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_DiemThi_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_DiemThi_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the display version of the term scholarship practical-exam marks.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the display version of the term practical-exam marks that is not tied to scholarships.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_DiemThi_ThucHanh_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_DiemThi_ThucHanh_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads component marks for the term's scholarship subjects, through a new data-access
    ''' instance on each call.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim objDiemTongHopDAL As New DiemTongHopDAL
            Dim dtDiem As DataTable = objDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#End Region

End Class
End Namespace
