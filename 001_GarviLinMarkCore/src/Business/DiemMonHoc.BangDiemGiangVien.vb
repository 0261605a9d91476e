' Builds a lecturer's grade sheet for one subject in one class. It loads the student list, the
' mark components and the stored marks, then turns each student row into a StudentCredit with
' component marks, exam marks, averages and lock flags. Load_DanhSachBangDiem_GiangVien sets
' class-level state first (mID_mon, mHoc_ky, mNam_hoc, mLan_hoc, mID_he, QC, Locked_Diem_TP_Auto),
' and the Convert helpers read it afterwards, so they must only run after that setup. Marks are
' matched to students by narrowing the RowFilter of one shared marks view, and each helper
' restores the filter before it returns.
Imports GarviLin.MarkCore.Entity

Namespace Business
    Partial Public Class DiemMonHoc

        ''' <summary>
        ''' Loai_lop picks the student source: 1, 2 or 3. Any other value leaves dvSV unset, so its
        ''' first use throws and the Catch returns InternalServer with an empty list. Timing for the
        ''' load phase and the processing phase is added to the running totals that are reported in
        ''' Message.
        ''' </summary>
        Public Function Load_DanhSachBangDiem_GiangVien(ID_mon As Integer, ID_lop_tc As Integer, Hoc_ky As Integer, Nam_hoc As String, Lan_hoc As Integer, Lan_thi As Integer, Loai_lop As Integer, Sap_xep As Integer) As GarviLin.MarkCore.Entity.ResponseStudentsCreditList
            Dim Data As New GarviLin.MarkCore.Entity.ResponseStudentsCreditList
            Try
                Dim dv As DataView
                Dim dvDiem As DataView
                Dim dvSV As DataView
                ' Stays 0 for the whole call and is passed unchanged to the loaders for types 1 to
                ' 3.
                Dim ID_sv As Integer = 0
                Dim dt As DataTable
                ' Always True here; it is passed to Load_ThanhPhanMon as it stands.
                Dim Load_Thanh_phan_ABC As Boolean = True
                Dim dtDiem As DataTable
                Dim NgayKetThucHoc As Date
                Dim objLop As GarviLin.MarkCore.Entity.Class
                Dim sort As String
                Dim dmStart As Date = Date.Now
                ' These fields are read later by ConvertThongTinLop, so they must be set before it
                ' runs.
                mID_mon = ID_mon
                mLan_hoc = Lan_hoc
                mLan_thi = Lan_thi
                Select Case Loai_lop
                    Case 1
                        mID_lop_tc = ID_lop_tc
                        dvSV = Load_DanhSachSinhVienLopTinChi_List(0, ID_lop_tc, mID_mon, 0, "", "").DefaultView
                        mHoc_ky = Hoc_ky
                        mNam_hoc = Nam_hoc
                    Case 2
                        mdsID_lop = ID_lop_tc
                        dvSV = DanhSachSinhVienLopNienChe_Load_List(ID_lop_tc).DefaultView
                        mHoc_ky = Hoc_ky
                        mNam_hoc = Nam_hoc
                    Case 3
                        mdsID_lop = ID_lop_tc
                        dvSV = DanhSachSinhVienLopKeHoach_Load_List(Hoc_ky, Nam_hoc, ID_mon, ID_lop_tc).DefaultView
                        mHoc_ky = Hoc_ky
                        mNam_hoc = Nam_hoc
                End Select
                ' Read through the QC instance that existed on entry, because QC is only rebuilt
                ' for the student's training system further down.
                sort = QC.Doc_tham_so("Sap_xep_danh_sach_nhap_diem").ToString
                Dim Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc As String = QC.Doc_tham_so("Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc").ToString
                ' Auto-lock works only when the setting is a positive number. The end date plus
                ' that many days must already be before today. For example, if the course ended 10
                ' days ago and the setting is 7, the deadline passed 3 days ago, so every
                ' student's component marks get locked. This code only ever sets the flag to True.
                If Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc <> "" AndAlso IsNumeric(Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc) AndAlso CDbl(Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc) > 0 Then
                    NgayKetThucHoc = Get_NgayKetThucHoc(Loai_lop, ID_lop_tc)
                    NgayKetThucHoc = NgayKetThucHoc.AddDays(CDbl(Tu_dong_khoa_diem_qua_trinh_sau_so_ngay_ket_thuc))
                    If NgayKetThucHoc < Today Then
                        Locked_Diem_TP_Auto = True
                    End If
                End If
                ' Any setting containing "Ma_sv" sorts by student code. Every other value,
                ' including an empty one, sorts by the HoTenOrder column that
                ' SapXepDanhSachTheoHoTen provides.
                If sort.Contains("Ma_sv") Then
                    dvSV.Sort = "Ma_sv"
                Else
                    dvSV = (SapXepDanhSachTheoHoTen(dvSV))
                    dvSV.Sort = "HoTenOrder"
                End If
                ' The training system comes from the first sorted student. With no students,
                ' mID_he keeps whatever value it already had.
                If dvSV.Count > 0 Then
                    mID_he = dvSV(0).Item("ID_he")
                End If
                mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
                ' QC is rebuilt for that training system, so the rounding settings used in
                ' ConvertThongTinDiem (Thi_lam_tron, TBCHP_lam_tron, TBCBP_lam_tron) follow the
                ' students' system.
                QC = New QuyCheDaoTaoCore(mID_he)
                dtDiem = New DataTable
                ' Types 2 and 3 share the programme-detail and summary-mark loaders. They differ
                ' only in which loader supplies the component table.
                If Loai_lop = 1 Then
                    dv = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(ID_mon, ID_sv, ID_lop_tc).DefaultView
                    dtDiem = Load_ThanhPhanMonDiemLopTinChi(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_sv, ID_lop_tc)
                    dvDiem = Load_Diem_TongHop_LopTinChi_List(ID_dv, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_sv, ID_lop_tc).DefaultView
                ElseIf Loai_lop = 2 Then
                    dv = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ID_mon, ID_lop_tc, mHoc_ky, mNam_hoc).DefaultView
                    dtDiem = Load_ThanhPhanMonDiemLopHanhChinh(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_lop_tc)
                    dvDiem = Load_Diem_TongHop_LopHanhChinh_List(ID_dv, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_lop_tc).DefaultView
                ElseIf Loai_lop = 3 Then
                    dv = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ID_mon, ID_lop_tc, mHoc_ky, mNam_hoc).DefaultView
                    dtDiem = Load_ThanhPhanMonDiemLopKeHoach(ID_dv, mID_he, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_lop_tc)
                    dvDiem = Load_Diem_TongHop_LopHanhChinh_List(ID_dv, Lan_hoc, mHoc_ky, mNam_hoc, ID_mon, ID_lop_tc).DefaultView
                End If
                Get_ThuocTinhHocPhan(dv.Table)
                Dim dvTP = Load_ThanhPhanMon(ID_dv, mID_he.ToString, dtDiem, Load_Thanh_phan_ABC).DefaultView
                ' timeSpan covers everything loaded so far. dmStart2 starts the timing of the
                ' conversion work that follows.
                Dim timeSpan As TimeSpan = Date.Now - dmStart
                Dim dmStart2 As Date = Date.Now
                ConvertThongTinThanhPhanDiem(dvTP, Data)
                ' The column is added empty, and only Fill_DiemHocLai fills it. On a first study
                ' (Lan_hoc = 1) it stays blank, so no student gets Hoc_lai = True below.
                dvSV.Table.Columns.Add("Hoc_lai")
                If Lan_hoc > 1 Then
                    Fill_DiemHocLai(dvSV.Table)
                End If
                For idx_sv = 0 To dvSV.Count - 1
                    Dim objSV As New GarviLin.MarkCore.Entity.StudentCredit
                    ConvertThongTinSinhVien(dvSV(idx_sv).Row, objSV, ID_mon)
                    ' A positive ID_dt2 overrides ID_dt, as in ConvertThongTinSinhVien. For
                    ' example, with ID_dt2 = "0" and ID_dt = 4 the filter is "ID_sv=... AND
                    ' ID_dt=4".
                    If dvSV(idx_sv).Item("ID_dt2").ToString <> "" AndAlso CDbl(dvSV(idx_sv).Item("ID_dt2").ToString) > 0 Then
                        dvDiem.RowFilter = "ID_sv=" & dvSV(idx_sv).Item("ID_sv").ToString & " AND ID_dt=" & dvSV(idx_sv).Item("ID_dt2").ToString
                    Else
                        dvDiem.RowFilter = "ID_sv=" & dvSV(idx_sv).Item("ID_sv").ToString & " AND ID_dt=" & dvSV(idx_sv).Item("ID_dt").ToString
                    End If
                    ' The filter is left on this student's rows. ConvertThongTinDiem narrows it
                    ' further and then puts it back.
                    ConvertThongTinDiem(dvDiem, dvTP, objSV, mLan_thi)
                    Check_DiemThiLai(dvDiem, objSV, Lan_thi)
                    If dvSV(idx_sv).Item("Hoc_lai").ToString() = "1" Then
                        objSV.Hoc_lai = True
                    End If
                    Data.Data.Add(objSV)
                Next
                ' The class header is always built with type 2 and the label "Lớp tín chỉ",
                ' whatever Loai_lop was passed in.
                objLop = New GarviLin.MarkCore.Entity.Class
                ConvertThongTinLop(objLop, dvSV, 2, "Lớp tín chỉ", dvSV.Count)
                Data.Lop = objLop

                ' Every mark symbol in the table is sent back so the client can show it next to
                ' the numeric marks.
                dt = Load_DiemKyHieu_List()
                For idx = 0 To dt.Rows.Count - 1
                    Dim ky_hieu As New DiemKyHieuModel
                    ky_hieu.Ky_hieu = dt.Rows(idx).Item("Ky_hieu").ToString
                    Data.KyHieus.Add(ky_hieu)
                Next
                Dim timeSpan2 As TimeSpan = Date.Now - dmStart2
                ' These add to instance fields, so the message reports totals for all calls on
                ' this object, not just this one.
                mTotalSeconds_Database += timeSpan.TotalSeconds
                mTotalSeconds_Process += timeSpan2.TotalSeconds
                Data.Status = ResponseBase.StatusID.Success
                Data.Message = "Load bảng điểm thành phần sinh viên thành công, thời gian truy vấn dữ liệu " & mTotalSeconds_Database.ToString & " , thời gian xử lý nghiệp vụ " & mTotalSeconds_Process.ToString
            Catch ex As Exception
                Data.Status = ResponseBase.StatusID.InternalServer
                Data.Message = "Lỗi hệ thống như sau: " & ex.Message
            End Try
            ' This runs after the Try block, so it also runs on an error. With Lan_hoc > 1, a
            ' resit keeps only retaking students and a first sitting drops them. With Lan_hoc = 1,
            ' a resit keeps only students flagged Thi_lai by Check_DiemThiLai, and a first sitting
            ' keeps everyone.
            If Lan_hoc > 1 Then
                If Lan_thi > 1 Then
                    ' Select(Function(s) s) returns each item unchanged, and ToList copies the
                    ' filtered result into a new list.
                    Data.Data = Data.Data.Where(Function(p) p.Hoc_lai = True).Select(Function(s) s).ToList
                Else
                    Data.Data = Data.Data.Where(Function(p) p.Hoc_lai = False).Select(Function(s) s).ToList
                End If
            Else
                If Lan_thi > 1 Then
                    Data.Data = Data.Data.Where(Function(p) p.Thi_lai = True).Select(Function(s) s).ToList
                End If
            End If
            Return Data
        End Function

        ''' <summary>
        ''' Applies the same sort setting as the grade-sheet load. When sorting by name, it also
        ''' renumbers STT as 1..n in the new order, so the view must have an STT column. When
        ''' sorting by code, STT is left as it was.
        ''' </summary>
        Public Function SapXepDanhSachSinhVienTheoThamSo(dvSV As DataView) As DataView
            Dim sort As String = QC.Doc_tham_so("Sap_xep_danh_sach_nhap_diem").ToString
            If sort.Contains("Ma_sv") Then
                dvSV.Sort = "Ma_sv"
            Else
                dvSV = (SapXepDanhSachTheoHoTen(dvSV))
                dvSV.Sort = "HoTenOrder"
                For i = 0 To dvSV.Count - 1
                    dvSV.Item(i).Item("STT") = i + 1
                Next
            End If
            Return dvSV
        End Function

        ''' <summary>
        ''' Fills the class header from the class-level subject fields. The class ids and names come
        ''' from the first student row, so an empty view leaves them at their defaults. Kiem_tra is
        ''' always 1 and Can_bo_giang_day is always empty.
        ''' </summary>
        Private Sub ConvertThongTinLop(objLop As GarviLin.MarkCore.Entity.Class, dvSV As DataView, Loai_lop As Integer, Ten_loai_lop As String, So_sv As Integer)
            Try
                With objLop
                    .Hoc_ky = mHoc_ky
                    .Nam_hoc = mNam_hoc
                    .Lan_hoc = mLan_hoc
                    .Kiem_tra = 1
                    .ID_mon = mID_mon
                    .Ky_hieu = mKy_hieu
                    .Loai_lop = Loai_lop
                    .So_sv = So_sv
                    .Ten_loai_lop = Ten_loai_lop
                    .Ten_mon = mTen_mon
                    .Ly_thuyet = mSo_tiet_LT
                    .Thuc_hanh = mSo_tiet_TH
                    .So_tin_chi = mSo_hoc_trinh
                    .Can_bo_giang_day = ""
                    If dvSV.Count > 0 Then
                        ' CInt of the text throws if the first row has a blank ID_lop or
                        ' ID_lop_tc, and that ends the whole load through the caller's Catch.
                        .ID_lop = CInt(dvSV(0).Item("ID_lop").ToString)
                        .ID_lop_tc = CInt(dvSV(0).Item("ID_lop_tc").ToString)
                        .Ten_lop = dvSV(0).Item("Ten_lop_tc").ToString
                        .Ten_khoa = dvSV(0).Item("Ten_khoa").ToString
                    End If
                End With
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Maps one student row. A positive ID_dt2 wins over ID_dt in the same way as the marks
        ''' filter, so the ID_dt on the object matches the rows its marks were read from.
        ''' </summary>
        Private Sub ConvertThongTinSinhVien(dr As DataRow, objSV As GarviLin.MarkCore.Entity.StudentCredit, ID_mon As Integer)
            Try
                With objSV
                    .ID_sv = dr.Item("ID_sv")
                    .ID_mon = ID_mon
                    If dr.Item("ID_dt2").ToString <> "" AndAlso CDbl(dr.Item("ID_dt2").ToString) > 0 Then
                        .ID_dt = dr.Item("ID_dt2")
                    Else
                        .ID_dt = dr.Item("ID_dt")
                    End If
                    .Ma_sv = dr.Item("Ma_sv").ToString
                    .Ho_ten = dr.Item("Ho_ten").ToString
                    ' A blank birth date leaves Ngay_sinh at its default instead of failing in
                    ' CDate.
                    If dr.Item("Ngay_sinh").ToString <> "" Then
                        .Ngay_sinh = CDate(dr.Item("Ngay_sinh").ToString)
                    End If
                    .Gioi_tinh = dr.Item("Gioi_tinh").ToString
                    .ID_lop = dr.Item("ID_lop").ToString
                    .Ten_lop = dr.Item("Ten_lop_tc").ToString
                    .Ten_khoa = dr.Item("Ten_khoa").ToString
                End With
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Builds the sheet's column headers. Only components with Chon = True are included, which
        ''' is the same test ConvertThongTinDiem uses, so each student's Diems list lines up with
        ''' these headers in the same order.
        ''' </summary>
        Private Sub ConvertThongTinThanhPhanDiem(dvTP As DataView, dsDiem As GarviLin.MarkCore.Entity.ResponseStudentsCreditList)
            Try
                For i_tp = 0 To dvTP.Count - 1
                    If CBool(dvTP(i_tp)("Chon")) = True Then
                        Dim objTP As New GarviLin.MarkCore.Entity.DiemThanhPhanGiaoVien
                        objTP.ID_Diem = dvTP(i_tp)("ID_thanh_phan")
                        objTP.Ten_Diem = dvTP(i_tp)("Ten_thanh_phan")
                        objTP.Nhom_thanh_phan = CInt(dvTP(i_tp)("Nhom_thanh_phan").ToString)
                        objTP.Ty_le = CDbl(dvTP(i_tp)("Ty_le").ToString)
                        objTP.Ty_le_nhom = CDbl(dvTP(i_tp)("Ty_le_nhom").ToString)
                        dsDiem.DiemThanhPhans.Add(objTP)
                    End If
                Next
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Expects dvDiem to be already filtered to one student's rows. The first row supplies the
        ''' record ids, attendance and eligibility data. Then the saved filter is extended once per
        ''' sitting kind. For example, "ID_sv=5 AND ID_dt=3" becomes "ID_sv=5 AND ID_dt=3 AND
        ''' Lan_thi=2" for the exam mark, and the same pattern applies to the practical mark and the
        ''' subject average.
        ''' </summary>
        Private Sub ConvertThongTinDiem(dvDiem As DataView, dvTP As DataView, objSV As GarviLin.MarkCore.Entity.StudentCredit, Lan_thi As Integer)
            Try
                Dim filter_old As String
                filter_old = dvDiem.RowFilter
                ' With no rows for the student, all of this is skipped and every component below
                ' ends up with no mark.
                If dvDiem.Count > 0 Then
                    If dvDiem(0).Item("ID_diem").ToString <> "" Then
                        objSV.idx_diem = dvDiem(0).Item("ID_diem").ToString
                        objSV.ID_diem = dvDiem(0).Item("ID_diem").ToString
                    End If
                    ' Attendance fields are copied only when an attendance record id exists. The
                    ' two boolean flags are parsed only when they are not blank.
                    If dvDiem(0).Item("ID_diem_danh").ToString <> "" Then
                        objSV.idx_diem_danh = dvDiem(0).Item("ID_diem_danh")
                        objSV.SoTietNghi = dvDiem(0).Item("So_tiet_nghi")
                        objSV.SoTietNghiTH = dvDiem(0).Item("So_tiet_nghi_TH")
                        If dvDiem(0).Item("Thieu_bai_thuc_hanh").ToString <> "" Then
                            objSV.Thieu_bai_thuc_hanh = CBool(dvDiem(0).Item("Thieu_bai_thuc_hanh").ToString)
                        End If
                        If dvDiem(0).Item("Khong_thi_lan").ToString <> "" Then
                            objSV.Khong_thi_lan = CBool(dvDiem(0).Item("Khong_thi_lan").ToString)
                        End If
                    End If
                    ' When there is an eligibility record, the same reason text goes into both
                    ' fields. Otherwise both fields are cleared to "".
                    If dvDiem(0).Item("ID_diem_kt").ToString <> "" Then
                        objSV.Khong_du_dieu_kien_thi = dvDiem(0).Item("Ly_do_kt").ToString
                        objSV.Ly_do_hoc_lai = dvDiem(0).Item("Ly_do_kt").ToString
                    Else
                        objSV.Khong_du_dieu_kien_thi = ""
                        objSV.Ly_do_hoc_lai = ""
                    End If
                    dvDiem.RowFilter = filter_old & " AND Lan_thi=" & Lan_thi.ToString
                    If dvDiem.Count > 0 Then
                        objSV.idx_diem_thi = dvDiem(0).Item("ID_diem_thi").ToString
                        objSV.Diem_thi = RoundUp(CDbl(dvDiem(0).Item("Diem_thi").ToString), QC.Thi_lam_tron)
                        objSV.LockDiemThi = dvDiem(0).Item("Locked_thi").ToString
                        objSV.Ghi_chu_khac = dvDiem(0).Item("Ghi_chu_khac").ToString
                    End If
                    dvDiem.RowFilter = filter_old & " AND Lan_thi_thuc_hanh=" & Lan_thi.ToString
                    If dvDiem.Count > 0 Then
                        objSV.idx_diem_thuc_hanh = dvDiem(0).Item("ID_diem_thuc_hanh").ToString
                        objSV.Diem_thuc_hanh = RoundUp(CDbl(dvDiem(0).Item("Diem_thuc_hanh").ToString), QC.Thi_lam_tron)
                    End If
                    dvDiem.RowFilter = filter_old & " AND Lan_thi_hp=" & Lan_thi.ToString
                    If dvDiem.Count > 0 Then
                        objSV.TBCHP = RoundUp(CDbl(dvDiem(0).Item("TBCHP").ToString), QC.TBCHP_lam_tron)
                        objSV.Diem_chu = dvDiem(0).Item("Diem_chu").ToString
                        objSV.Diem_so = RoundUp(CDbl(dvDiem(0).Item("Diem_so").ToString), 1)
                        objSV.Ghi_chu = dvDiem(0).Item("Ghi_chu_hp").ToString
                        ' A subject note of "M" locks the student's row, whatever the component
                        ' locks say.
                        If objSV.Ghi_chu = "M" Then
                            objSV.Lock = True
                        End If
                    End If
                End If
                ' The filter is restored so the component loop below scans all of this student's
                ' rows, not just one sitting.
                dvDiem.RowFilter = filter_old

                ' Once a locked component is found, this flag stays True for the remaining
                ' components. Lock is combined with Or, so nothing here ever unlocks a student.
                Dim Locked_Diem_TP As Boolean = False
                Dim Diem_tp As GarviLin.MarkCore.Entity.DiemThanhPhan
                Diem_tp = New GarviLin.MarkCore.Entity.DiemThanhPhan
                For idx_tp = 0 To dvTP.Count - 1
                    If CBool(dvTP(idx_tp).Item("Chon")) = True Then
                        Dim objTP As New GarviLin.MarkCore.Entity.DiemThanhPhanGiaoVien
                        ' -1 means no stored mark. Real marks are 0 or more.
                        Dim diemTP As Double = -1
                        For idx_diem = 0 To dvDiem.Count - 1
                            ' The first row with this component id and a non-blank Diem is used,
                            ' and later duplicate rows are ignored.
                            If dvTP(idx_tp).Item("ID_thanh_phan").ToString = dvDiem(idx_diem).Item("ID_thanh_phan").ToString AndAlso dvDiem(idx_diem).Item("Diem").ToString <> "" Then
                                diemTP = dvDiem(idx_diem).Item("Diem")
                                If CBool(dvDiem(idx_diem).Item("Locked_tp").ToString) = True Then
                                    Locked_Diem_TP = True
                                End If
                                Exit For
                            End If
                        Next
                        objTP.ID_Diem = dvTP(idx_tp).Item("ID_thanh_phan").ToString
                        objTP.Ten_Diem = dvTP(idx_tp).Item("Ten_thanh_phan").ToString
                        If diemTP >= 0 Then
                            objTP.Diem = RoundUp(diemTP, 1)
                        End If
                        objTP.Nhom_thanh_phan = CInt(dvTP(idx_tp).Item("Nhom_thanh_phan").ToString)
                        objTP.Ty_le = CDbl(dvTP(idx_tp).Item("Ty_le").ToString)
                        objTP.Ty_le_nhom = CDbl(dvTP(idx_tp).Item("Ty_le_nhom").ToString)
                        objSV.Lock = objSV.Lock Or Locked_Diem_TP Or Locked_Diem_TP_Auto
                        objSV.Diems.Add(objTP)
                        ' Only components that have a mark go into Diem_tp, so the weighted
                        ' average is worked out from marked components only.
                        If diemTP >= 0 Then
                            Dim item As New DiemThanhPhan
                            item.ID_thanh_phan = objTP.ID_Diem
                            item.Nhom_thanh_phan = objTP.Nhom_thanh_phan
                            item.Ty_le = objTP.Ty_le
                            item.Ty_le_nhom = objTP.Ty_le_nhom
                            item.Diem = objTP.Diem
                            Diem_tp.Add(item)
                        End If
                    End If
                Next

                ' A negative result from DiemTBCBP leaves TBCBP unset. Otherwise it is rounded
                ' with the training system's TBCBP setting.
                Dim Diem_TBCBP As Double = DiemTBCBP(dsThanhPhanDiem, Diem_tp, Cong_thuc_tinh_diem_TBCBP)
                If Diem_TBCBP >= 0 Then
                    objSV.TBCBP = RoundUp(Diem_TBCBP, QC.TBCBP_lam_tron)
                End If
                dvDiem.RowFilter = filter_old
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
    End Class
End Namespace
