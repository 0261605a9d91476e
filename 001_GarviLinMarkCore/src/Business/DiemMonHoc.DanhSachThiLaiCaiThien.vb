#Region "Imports"
Imports GarviLin.MarkCore.Entity
#End Region

Namespace Business
Partial Public Class DiemMonHoc

#Region "Properties"
#End Region


#Region "Hàm xây dựng dữ liệu kế thừa"


#Region "Danh sách thi lại học lại"


    ''' <summary>
    ''' Hàm lấy danh sách học phần thi lại, học lại nhiều môn
    ''' </summary>
    ''' <param name="objLop"></param>
    ''' <param name="Thi_lai"></param>
    ''' <param name="ID_mon"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(ByVal objLop As Entity.Lop, ByVal Thi_lai As Boolean, Optional ByVal ID_mon As Integer = 0, Optional ByVal Hoc_lai_LT As Boolean = False, Optional ByVal Hoc_lai_TH As Boolean = False, Optional ByVal Thi_lai_TH As Boolean = False) As DataView
        ' Loads candidate rows and their earlier grades, then fills in first-attempt and best
        ' grades. Rows that fail the check for the chosen mode are removed.
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim mDiem_thi_dat As Double
        Dim mDiem_thuc_hanh_dat As Double
        Dim mDiem_thi_max As Double
        Dim mDiem_thuc_hanh_max As Double
        Dim dtDiemLan1 As DataTable
        Dim dtDanhSachHocLai As DataTable
        Dim dvDiemLan1 As DataView
        Dim mSolanThilai As Integer

        Dim dtimeStart As DateTime = DateTime.Now()

        Dim mDiem_TBCHP_dat, mDiem_TBCHP_chung_chi_dat, mDiem_TBCHP_chuyen_nganh_dat As Double
        mDiem_TBCHP_chung_chi_dat = QuyChe.Diem_hoc_phan_dat_chung_chi
        mDiem_TBCHP_chuyen_nganh_dat = QuyChe.Diem_hoc_phan_dat_chuyen_nganh
        mDiem_TBCHP_dat = QuyChe.Diem_hoc_phan_dat
        mDiem_thi_dat = QuyChe.Diem_thi_dat
        mSolanThilai = QuyChe.So_lan_thi_lai

        ' A zero certificate or major threshold falls back to the general course pass mark. For
        ' example, with Diem_hoc_phan_dat 5 and a certificate threshold of 0, the certificate
        ' threshold becomes 5.
        If mDiem_TBCHP_chung_chi_dat = 0 Then
            mDiem_TBCHP_chung_chi_dat = mDiem_TBCHP_dat
        End If
        If mDiem_TBCHP_chuyen_nganh_dat = 0 Then
            mDiem_TBCHP_chuyen_nganh_dat = mDiem_TBCHP_dat
        End If
        dtDanhSachHocLai = mDiemMonHoc.Load_DanhSachHocPhan_ThiLai_ChiTietNhieuMon(ID_dv, objLop, ID_mon)
        dvDiemLan1 = mDiemMonHoc.Load_DanhSachHocPhan_ThiLai_ChiTietNhieuMon_DiemLan1(ID_dv, objLop, ID_mon).DefaultView

        ' Measures only the two loads above. The loop and the deletes are timed separately into
        ' procesTime.
        Dim dbstartTime As TimeSpan = DateTime.Now() - dtimeStart
        dtimeStart = DateTime.Now()

        ' Rows are only marked here by setting ID_sv to 0, never removed, so every index stays
        ' valid for the whole loop. The rows are deleted after the loop.
        For i As Integer = dtDanhSachHocLai.Rows.Count - 1 To 0 Step -1
            ' For unit "VDTQTHVTC", the pass thresholds come from each row instead of the rule
            ' set. The certificate and major thresholds are then set equal to the general one.
            If Don_vi_su_dung = "VDTQTHVTC" Then
                mDiem_TBCHP_dat = CType(dtDanhSachHocLai.Rows(i).Item("Diem_TBCHP_dat"), Double)
                mDiem_thi_dat = CType(dtDanhSachHocLai.Rows(i).Item("Diem_thi_dat"), Double)
                mDiem_TBCHP_chung_chi_dat = mDiem_TBCHP_dat
                mDiem_TBCHP_chuyen_nganh_dat = mDiem_TBCHP_dat
            End If
            dvDiemLan1.RowFilter = "ID_sv=" & dtDanhSachHocLai.Rows(i).Item("ID_sv").ToString & " AND ID_mon=" & dtDanhSachHocLai.Rows(i).Item("ID_mon").ToString & " AND ID_dt=" & dtDanhSachHocLai.Rows(i).Item("ID_dt").ToString
            With dvDiemLan1
                ' This narrows the match to the same study attempt, term and year. Nam_hoc_hp is
                ' quoted because it is text, while the other values are compared as numbers.
                .RowFilter = .RowFilter & " AND Lan_hoc_hp=" & dtDanhSachHocLai.Rows(i).Item("Lan_hoc_hp").ToString & " AND Hoc_ky_hp=" & dtDanhSachHocLai.Rows(i).Item("Hoc_ky_hp").ToString & " AND Nam_hoc_hp='" & dtDanhSachHocLai.Rows(i).Item("Nam_hoc_hp").ToString & "'"
            End With
            ' When no earlier grade row matches, the *_lan1 columns and So_lan_da_thi keep the
            ' values the loader gave them.
            If dvDiemLan1.Count > 0 Then
                dtDanhSachHocLai.Rows(i)("TBCMH1") = dvDiemLan1(0)("TBCHP").ToString
                dtDanhSachHocLai.Rows(i)("TBCHP1") = dvDiemLan1(0)("TBCHP").ToString
                dtDanhSachHocLai.Rows(i)("Ghi_chu_lan1") = dvDiemLan1(0)("Ghi_chu_hp").ToString
                dtDanhSachHocLai.Rows(i)("Diem_thi_lan1") = dvDiemLan1(0)("Diem_thi").ToString
                ' An empty practical grade leaves Diem_thuc_hanh_lan1 as loaded instead of
                ' blanking it.
                If dvDiemLan1(0)("Diem_thuc_hanh").ToString <> "" Then
                    dtDanhSachHocLai.Rows(i)("Diem_thuc_hanh_lan1") = dvDiemLan1(0)("Diem_thuc_hanh").ToString
                End If
                If Don_vi_su_dung <> "DHCNDMHN" Then
                    ' Except for unit "DHCNDMHN", rows whose Ghi_chu_hp is 'P' are left out of
                    ' So_lan_da_thi. The first-attempt values copied above are read before this
                    ' filter, so they can come from a 'P' row.
                    dvDiemLan1.RowFilter = dvDiemLan1.RowFilter & " AND Ghi_chu_hp<>'P'"
                End If
                dtDanhSachHocLai.Rows(i)("So_lan_da_thi") = dvDiemLan1.Count
            End If


            ' The maxima are reset for every row, so a student with no numeric grade gets 0 in
            ' both columns.
            mDiem_thi_max = 0
            mDiem_thuc_hanh_max = 0

            ' The filter is widened back to student, course and program only, so the maxima cover
            ' every attempt, term and year. For example, exam grades 3.5 and 6 in two years give
            ' Diem_thi_max 6.
            dvDiemLan1.RowFilter = "ID_sv=" & dtDanhSachHocLai.Rows(i).Item("ID_sv").ToString & " AND ID_mon=" & dtDanhSachHocLai.Rows(i).Item("ID_mon").ToString & " AND ID_dt=" & dtDanhSachHocLai.Rows(i).Item("ID_dt").ToString


            For j As Integer = 0 To dvDiemLan1.Count - 1

                ' Empty grades are skipped. A non-empty value that is not a number makes CType
                ' throw, and that ends the whole call.
                If dvDiemLan1(j)("Diem_thi").ToString <> "" AndAlso CType(dvDiemLan1(j)("Diem_thi").ToString(), Double) > mDiem_thi_max Then
                    mDiem_thi_max = CType(dvDiemLan1(j)("Diem_thi").ToString(), Double)
                End If
                If dvDiemLan1(j)("Diem_thuc_hanh").ToString <> "" AndAlso CType(dvDiemLan1(j)("Diem_thuc_hanh").ToString(), Double) > mDiem_thuc_hanh_max Then
                    mDiem_thuc_hanh_max = CType(dvDiemLan1(j)("Diem_thuc_hanh").ToString(), Double)
                End If
            Next

            dtDanhSachHocLai.Rows(i)("Diem_thi_max") = mDiem_thi_max
            dtDanhSachHocLai.Rows(i)("Diem_thuc_hanh_max") = mDiem_thuc_hanh_max
            ' Only one mode applies, checked in this order: Hoc_lai_LT, Hoc_lai_TH, Thi_lai_TH,
            ' Thi_lai, then retake. The first three drop every row of the student and course.
            ' Thi_lai and the retake mode drop only the current row.
            If Hoc_lai_LT Then
                If Not Check_HocLai_LyThuyet(dtDanhSachHocLai.Rows(i)) Then
                    DanhDauXoaHocPhanThiLaiHocLai(dtDanhSachHocLai, dtDanhSachHocLai.Rows(i))
                End If
            ElseIf Hoc_lai_TH Then
                If Not Check_HocLai_ThucHanh(dtDanhSachHocLai.Rows(i)) Then
                    DanhDauXoaHocPhanThiLaiHocLai(dtDanhSachHocLai, dtDanhSachHocLai.Rows(i))
                End If
            ElseIf Thi_lai_TH Then
                If Not Check_ThiLai_ThucHanh(dtDanhSachHocLai.Rows(i)) Then
                    DanhDauXoaHocPhanThiLaiHocLai(dtDanhSachHocLai, dtDanhSachHocLai.Rows(i))
                End If
            ElseIf Thi_lai Then
                If Not Check_ThiLai(dtDanhSachHocLai.Rows(i), mDiem_TBCHP_dat, mDiem_TBCHP_chung_chi_dat, mDiem_TBCHP_chuyen_nganh_dat, mDiem_thi_dat) Then
                    ' ID_sv = 0 is the deletion marker used by the filter after the loop.
                    dtDanhSachHocLai.Rows(i)("ID_sv") = 0
                End If
            Else
                If Not Check_HocLai(dtDanhSachHocLai.Rows(i), mDiem_TBCHP_dat, mDiem_TBCHP_chung_chi_dat, mDiem_TBCHP_chuyen_nganh_dat, mDiem_thi_dat) Then
                    dtDanhSachHocLai.Rows(i)("ID_sv") = 0
                End If
            End If

        Next

        'Xóa những dòng không đủ điểm.
        dtDanhSachHocLai.DefaultView.RowFilter = "ID_sv=0"
        ' Each Delete takes the row out of the filtered view at once, so the loop runs backwards
        ' to keep the remaining indices valid.
        For j As Integer = dtDanhSachHocLai.DefaultView.Count - 1 To 0 Step -1
            dtDanhSachHocLai.DefaultView(j).Delete()
        Next
        ' Commits the deletes, so the marked rows are gone from the table rather than left in
        ' Deleted state.
        dtDanhSachHocLai.AcceptChanges()
        ' The returned view is the table's DefaultView, so the caller receives it with this
        ' filter, which shows all rows.
        dtDanhSachHocLai.DefaultView.RowFilter = "1=1"
        Dim procesTime As TimeSpan = DateTime.Now() - dtimeStart

        ' The timings add up across calls on the same instance and are never reset here.
        mTotalSeconds_Database += dbstartTime.TotalSeconds
        mTotalSeconds_Process += procesTime.TotalSeconds

        Return dtDanhSachHocLai.DefaultView
    End Function


    Private Sub DanhDauXoaHocPhanThiLaiHocLai(ByVal dtHPThilai As DataTable, ByVal dr As DataRow)
        dtHPThilai.DefaultView.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_mon=" & dr("ID_mon").ToString
        ' Setting ID_sv to 0 drops the row out of the filtered view, so the loop runs backwards.
        ' Every row of the student and course is marked, whatever its program, term or year.
        For j As Integer = dtHPThilai.DefaultView.Count - 1 To 0 Step -1
            dtHPThilai.DefaultView(j)("ID_sv") = 0
        Next
        ' Clearing the filter does not affect the caller's loop, which indexes the table's Rows
        ' and not this view.
        dtHPThilai.DefaultView.RowFilter = ""
    End Sub
#End Region

#Region "Thi cải thiện HP_đăng ký"
    ''' <summary>
    ''' Hàm thực hiện việc load lên các học phần đủ điều kiện thi cải thiện. Hàm được kế thừa ở các phần kế thừa, đặt tên dtDanhDachThiCaiThien
    ''' Yêu cầu tham số vào: đơn vị, ngành, lớp, TBCHP dat, số lần thi lại
    ''' </summary>
    ''' <param name="objLop"></param>
    ''' <param name="TBCHP_dat"></param>
    ''' <param name="So_lan_thi_lai"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhan_ThiCaiThien_TongHop(ByVal objLop As Entity.Lop, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim arr As String()
        ' The class IDs are split by position into two lists, and each list is loaded separately.
        ' Each list starts with "0" so it is never empty. For example, "5,7,9" gives odd "0,7" and
        ' even "0,5,9".
        arr = objLop.dsID_lop.Split(","c)
        Dim ID_lop_odd As String = "0"
        Dim ID_lop_even As String = "0"
        Dim dtDanhDachThiCaiThien_chan As DataTable
        Dim dtDanhDachThiCaiThien As DataTable
        For i As Integer = 0 To arr.Length - 1
            If i Mod 2 <> 0 Then
                ID_lop_odd &= "," & arr(i)
            Else
                ID_lop_even &= "," & arr(i)
            End If
        Next
        ' objLop.dsID_lop is set to each list in turn for the loads and restored afterwards.
        Dim dsID_lop_goc As String = objLop.dsID_lop
        objLop.dsID_lop = ID_lop_odd
        ' The DAL receives one more than So_lan_thi_lai; for example, 2 is passed as 3. The same
        ' holds in the two detail loaders.
        dtDanhDachThiCaiThien = mDiemMonHoc.Load_DanhSachHocPhan_ThiCaiThien_TongHop(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)

        objLop.dsID_lop = ID_lop_even
        dtDanhDachThiCaiThien_chan = mDiemMonHoc.Load_DanhSachHocPhan_ThiCaiThien_TongHop(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)
        objLop.dsID_lop = dsID_lop_goc
        ' The second result is merged into the first only when it has rows, and the first table's
        ' view is returned.
        If dtDanhDachThiCaiThien_chan.Rows.Count > 0 Then
            dtDanhDachThiCaiThien.Merge(dtDanhDachThiCaiThien_chan)
        End If

        Return dtDanhDachThiCaiThien.DefaultView
    End Function


    ''' <summary>
    ''' Hàm thực hiện việc load lên các học phần đủ điều kiện thi cải thiện
    ''' </summary>
    ''' <param name="ID_mon"></param>
    ''' <param name="objLop"></param>
    ''' <param name="TBCHP_dat"></param>
    ''' <param name="So_lan_thi_lai"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhan_ThiCaiThien_ChiTietTungMon(ByVal ID_mon As Integer, ByVal objLop As Entity.Lop, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhDachThiCaiThien As DataTable
        Dim dtDanhDachThanhPhan As DataTable
        dtDanhDachThiCaiThien = mDiemMonHoc.Load_DanhSachHocPhan_ThiCaiThien_ChiTietTungMon(ID_dv, ID_mon, objLop, TBCHP_dat, So_lan_thi_lai + 1)
        dtDanhDachThanhPhan = mDiemMonHoc.Load_Diem_ThanhPhan_LopHanhChinh(ID_mon, objLop)
        dtDanhDachThiCaiThien = Fill_Diem_ThanhPhan(dtDanhDachThiCaiThien, dtDanhDachThanhPhan)

        Return dtDanhDachThiCaiThien.DefaultView
    End Function

    ''' <summary>
    ''' Hàm thực hiện lấy danh sách hoc phần thi cải thiện, nhiều môn
    ''' </summary>
    ''' <param name="objLop"></param>
    ''' <param name="TBCHP_dat"></param>
    ''' <param name="So_lan_thi_lai"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhan_ThiCaiThien_ChiTietNhieuMon(ByVal objLop As Entity.Lop, ByVal TBCHP_dat As Double, ByVal So_lan_thi_lai As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhDachThiCaiThien As DataTable
        dtDanhDachThiCaiThien = mDiemMonHoc.Load_DanhSachHocPhan_ThiCaiThien_ChiTietNhieuMon(ID_dv, objLop, TBCHP_dat, So_lan_thi_lai + 1)

        Return dtDanhDachThiCaiThien.DefaultView
    End Function


#End Region

#Region "Lấy thông tin học phần đăng ký/không đủ điều kiện thi(ko đủ điều kiện thi)"

    ''' <summary>
    ''' Hàm thực hiện lấy danh sách Đăng ký thi kết thúc khóa học
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="objLop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhanKhongDuDieuKienThiTongHop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal ID_bm As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhSachThilaiHocLai As DataTable
        dtDanhSachThilaiHocLai = mDiemMonHoc.Load_DanhSachHocPhanKhongDuDieuKienThiTongHop(ID_dv, Hoc_ky, Nam_hoc, objLop, ID_bm)
        Return dtDanhSachThilaiHocLai.DefaultView
    End Function

    Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal objLop As Entity.Lop) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhSachThilaiHocLai As DataTable
        dtDanhSachThilaiHocLai = mDiemMonHoc.Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon(ID_dv, Hoc_ky, Nam_hoc, ID_mon, objLop)
        Return dtDanhSachThilaiHocLai.DefaultView
    End Function
    ''' <summary>
    ''' Hàm thực hiện lấy danh sách Đăng ký thi kết thúc khóa học: Tổ chức thi
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="ID_thi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon_ToChucThi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_thi As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhSachThilaiHocLai As DataTable
        dtDanhSachThilaiHocLai = mDiemMonHoc.Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon_ToChucThi(Hoc_ky, Nam_hoc, ID_thi)
        Return dtDanhSachThilaiHocLai.DefaultView
    End Function
    ''' <summary>
    ''' Hàm thực hiện lấy danh sách Đăng ký thi kết thúc khóa học
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="objLop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietNhieuMon(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal ID_bm As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtDanhSachThilaiHocLai As DataTable
        dtDanhSachThilaiHocLai = mDiemMonHoc.Load_DanhSachHocPhanKhongDuDieuKienThiChiTietNhieuMon(ID_dv, Hoc_ky, Nam_hoc, objLop, ID_bm)
        Return dtDanhSachThilaiHocLai.DefaultView
    End Function


#End Region

#Region "Lấy thông tin sinh viên cho điểm"

    ''' <summary>
    ''' Hàm thực hiện lấy danh sách sinh viên của môn học cần cho điểm (đối với toàn bộ sinh viên trong lớp, ko phải trong kế hoạch)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_List_DanhSachSinhVien_List_Full(ByVal ID_lops As String) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim item As DataTable
        item = mDiemMonHoc.Load_List_DanhSachSinhVien_List_Full(ID_lops)
        Return item
    End Function

#End Region


#Region "Lấy danh danh sách sinh viên cho điểm"

    ''' <summary>
    ''' Trường hợp chuyển điểm: Hàm dùng để load thông tin sinh viên theo lớp tin chỉ trong kế hoạch. khác với hàm DanhSachSinhVienKeHoach_Load_List ở chỗ hàm này load lên cả sinh viên không có tên trong kế hoạch mở lớp tin chỉ
    ''' </summary>
    ''' <param name="ID_mon_tc"></param>
    ''' <param name="ID_lop_tc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachSinhVienLopTinChi_List(ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, Optional ByVal ID_mon As Integer = 0, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_lop As String = "") As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtSinhVienLopTC As DataTable
        dtSinhVienLopTC = mDiemMonHoc.Load_DanhSachSinhVienLopTinChi_List(ID_mon_tc, ID_lop_tc, ID_mon, Hoc_ky, Nam_hoc, dsID_lop)
        Return dtSinhVienLopTC
    End Function

    ''' <summary>
    ''' Lấy thông tin sinh viên lớp chung của lớp tín chỉ
    ''' </summary>
    ''' <param name="ID_lop_tc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DanhSachSinhVienLopTinChi_Load_List(ByVal ID_lop_tc As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtSinhVien As DataTable
        dtSinhVien = mDiemMonHoc.DanhSachSinhVienLopTinChi_Load_List(ID_lop_tc)
        Return dtSinhVien
    End Function

    ''' <summary>
    ''' Lấy danh sách sinh viên lớp chung của lớp tín chỉ
    ''' </summary>
    ''' <param name="ID_lop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DanhSachSinhVienLopNienChe_Load_List(ByVal ID_lop As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtSinhVien As DataTable
        dtSinhVien = mDiemMonHoc.DanhSachSinhVienLopNienChe_Load_List(ID_lop)
        Return dtSinhVien
    End Function


    ''' <summary>
    ''' Trường hợp chuyển điểm: Hàm dùng để load danh sách sinh viên trong kế hoạch
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DanhSachSinhVienLopKeHoach_Load_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtSinhVienLopKeHoach As DataTable
        dtSinhVienLopKeHoach = mDiemMonHoc.DanhSachSinhVienLopKeHoach_Load_List(Hoc_ky, Nam_hoc, ID_mon, ID_lop)
        Return dtSinhVienLopKeHoach
    End Function

    ''' <summary>
    ''' Hàm thực hiện sinh viên trong lớp tín chỉ, nằm trong kế hoạch
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LopTinChi_Load_ThongTinLop(ByVal ID_lop_tc As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtThongTinLop As DataTable
        dtThongTinLop = mDiemMonHoc.LopTinChi_Load_ThongTinLop(ID_lop_tc)
        Return dtThongTinLop
    End Function

    ''' <summary>
    ''' Load thông tin của lớp kế hoạch.
    ''' </summary>
    ''' <param name="ID_mon"></param>
    ''' <param name="ID_lop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LopKeHoach_Load_ThongTinLop(ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtThongTinLop As DataTable
        dtThongTinLop = mDiemMonHoc.LopKeHoach_Load_ThongTinLop(ID_mon, ID_lop)
        Return dtThongTinLop
    End Function

    ''' <summary>
    ''' Gán thông tin lớp dựa vào thông tin lớp kế hoạch
    ''' </summary>
    ''' <param name="UserName"></param>
    ''' <param name="ID_mon"></param>
    ''' <param name="ID_lop"></param>
    ''' <remarks></remarks>
    Public Function ThongTinLop_GiangVien(ByVal UserName As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataView
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtThongTinGiangVien As DataTable
        dtThongTinGiangVien = mDiemMonHoc.ThongTinLop_GiangVien(UserName)
        ' The DAL returns every class of the user; only the matching course and class show through
        ' the returned view.
        dtThongTinGiangVien.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString & " AND ID_lop=" & ID_lop.ToString
        Return dtThongTinGiangVien.DefaultView
    End Function

    ''' <summary>
    ''' Hàm thực hiện lấy danh sách sinh viên kế hoạch + sinh viên đã có tên trong ds sv-môn học
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="ID_mon"></param>
    ''' <param name="ID_lop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Danh_sach_sinh_vien_ke_hoach_mon(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
        Try
            Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
            Return mDiemMonHoc.Danh_sach_sinh_vien_ke_hoach_mon(Hoc_ky, Nam_hoc, ID_mon, ID_lop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy danh sách sinh viên đăng ký ngành 2"


    ''' <summary>
    ''' Hàm thực hiện lấy danh sách sinh viên đăng ký ngành 2. Đối với sinh viên đăng ký ngành 2 thì cho điểm theo lớp tin chỉ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachSinhVienNganh2_List(ByVal ID_dt As Integer) As DataTable
        Try
            Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
            Return (mDiemMonHoc.Load_DanhSachSinhVienNganh2_List(ID_dt))
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

#Region "Lấy thông tin toàn bộ sinh viên thi cùng phòng thi, lọc ra theo lớp, có kèm kế hoạch"


    ''' <summary>
    ''' Hàm thực hiện lấy thông tin toàn bộ sinh viên thi cùng phòng thi, lọc theo lớp
    ''' Đối với phần mềm ngoài quy chế 17
    ''' </summary>
    ''' <param name="ID_thi"></param>
    ''' <param name="ID_phong_thi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhsachSinhVien_PhongThi(ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
        Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
        Dim dtTatCaSinhVienPhongThi As DataTable
        dtTatCaSinhVienPhongThi = mDiemMonHoc.Load_DanhsachSinhVien_PhongThi(ID_thi, ID_phong_thi)
        Return dtTatCaSinhVienPhongThi
    End Function

#End Region

#Region "Lấy điểm ký hiệu"


    Public Function Load_DiemKyHieu_List() As DataTable
        Try
            Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
            Dim dr As DataRow
            Dim dtDanhSach As DataTable
            dtDanhSach = mDiemMonHoc.Load_DiemKyHieu_List()
            ' One row with an empty Ky_hieu is always added after the loaded symbols. Its other
            ' columns keep their defaults.
            dr = dtDanhSach.NewRow()
            dr.Item("Ky_hieu") = ""
            dtDanhSach.Rows.Add(dr)
            Return dtDanhSach
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region


    Public Function Load_DanhSachMonHoc_TongHopDieuKienThi_HocKy(ByVal ID_dv As String, ByVal objLop As Entity.Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim mDiemMonHoc As New DBManager.DiemMonHoc_DAL
            Return mDiemMonHoc.Load_DanhSachMonHoc_TongHopDieuKienThi_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Hàm thực hiện việc nhập các giá trị điểm thành phần vào cơ sở dữ liệu
    ''' </summary>
    ''' <param name="dvDiem">Dataview lưu trữ dữ liệu điểm chi tiết của sinh viên</param>
    ''' <param name="ID_mon">Mã môn học</param>
    ''' <param name="ID_lop_tc">Mã lớp tín chỉ</param>
    ''' <param name="Lan_hoc">Lần học</param>
    ''' <param name="Hoc_ky">Học kỳ của môn học</param>
    ''' <param name="Nam_hoc">Năm học của môn học</param>
    ''' <param name="Loai_lop">Loại lớp được cho điểm</param>
    ''' <param name="UserName">Tên người đánh điểm</param>
    ''' <returns>Chuỗi xác nhận thông tin cho điểm</returns>
    ''' <remarks></remarks>
    Public Function ImportBangDiemThanhPhan_GiangVien(ByRef dvDiem As DataView, ByVal ID_mon As Integer, ByVal ID_lop_tc As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Loai_lop As Integer, ByVal UserName As String) As String
        ' The file must have the ID_he, ID_diem, ID_sv and ID_dt columns. Otherwise nothing is
        ' written and the template message is returned.
        If dvDiem.Table.Columns.Contains("ID_he") AndAlso dvDiem.Table.Columns.Contains("ID_diem") AndAlso dvDiem.Table.Columns.Contains("ID_sv") AndAlso _
            dvDiem.Table.Columns.Contains("ID_dt") AndAlso dvDiem.Table.Columns.Contains("ID_diem") Then


            Try

                Dim objDiem As New Entity.Diem
                Dim objDiemThanhPhan As New Entity.DiemThanhPhan

                Dim Single_TP As Boolean = False
                Dim ID_diem, Lan_kiem_tra, ID_mon_file, ID_sv_file As Integer
                Dim dvThanhPhan As DataView


                ' Fixed for every import: test attempt 1, ID_mon_file 0 and Single_TP True.
                Lan_kiem_tra = 1
                ID_mon_file = 0
                Single_TP = True


                If dvDiem.Count > 0 Then
                    ' ID_he is taken from the first row and used for every row. An empty view
                    ' keeps the previous mID_he.
                    mID_he = CType(dvDiem(0)("ID_he"), Integer)
                End If
                ' The unit setting is read from the QC instance that exists before this call. The
                ' instance built from mID_he on the next line serves later calls.
                mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
                QC = New QuyCheDaoTaoCore(mID_he)


                Dim dtThanhPhan As New DataTable
                ' Any other Loai_lop leaves dtThanhPhan as the empty table created above. The
                ' class ID is passed to the loaders as text.
                Select Case Loai_lop
                    Case enumLoaiLopHoc.TinChi
                        dtThanhPhan = Load_ThanhPhanMonDiemLopTinChi(ID_dv, mID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_file, CType(ID_lop_tc, String))
                    Case enumLoaiLopHoc.Chung
                        dtThanhPhan = Load_ThanhPhanMonDiemLopHanhChinh(ID_dv, mID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, CType(ID_lop_tc, String))
                    Case enumLoaiLopHoc.KeHoach
                        dtThanhPhan = Load_ThanhPhanMonDiemLopKeHoach(ID_dv, mID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, CType(ID_lop_tc, String))
                End Select


                dvThanhPhan = Load_ThanhPhanMon(ID_dv, mID_he.ToString(), dtThanhPhan, Single_TP).DefaultView

                ' Per-row results are written into this column, so they reach the caller through
                ' the ByRef view.
                If Not dvDiem.Table.Columns.Contains("Loi_du_lieu") Then
                    dvDiem.Table.Columns.Add("Loi_du_lieu")
                End If


                For i As Integer = 0 To dvDiem.Count - 1
                    objDiem = New Entity.Diem
                    'Lưu thông tin điểm (chưa có điểm thành phần
                    If dvDiem(i).Item("ID_diem").ToString <> "" Then
                        ID_diem = CType(dvDiem(i)("ID_diem").ToString, Integer)
                    Else
                        ID_diem = 0
                    End If
                    objDiem.ID_diem = ID_diem

                    objDiem.Hoc_ky = Hoc_ky
                    objDiem.Nam_hoc = Nam_hoc
                    objDiem.ID_mon = ID_mon

                    ' ID_dt2 replaces ID_dt only when the column exists and holds a value above 0.
                    ' An empty ID_dt2 cell keeps ID_dt.
                    If dvDiem.Table.Columns.Contains("ID_dt2") AndAlso dvDiem(i)("ID_dt2").ToString <> "" AndAlso CType(dvDiem(i)("ID_dt2").ToString, Double) > 0 Then
                        objDiem.ID_dt = CType(dvDiem(i)("ID_dt2"), Integer)
                    Else
                        objDiem.ID_dt = CType(dvDiem(i)("ID_dt"), Integer)
                    End If
                    objDiem.ID_sv = CType(dvDiem(i)("ID_sv"), Integer)
                    objDiem.ID_dv = ID_dv
                    objDiem.UserName = UserName
                    If ID_diem = 0 Then
                        ID_diem = Insert_Diem(objDiem)
                    End If
                    'Tiến hành lưu điểm thành phần.
                    Dim dem_insert As Integer = 0
                    Dim dem_update As Integer = 0


                    ' Only checked components are imported, each read from the column "TP" plus
                    ' its ID. For example, component 3 is read from "TP3".
                    For j As Integer = 0 To ThanhPhanDiem.Count - 1
                        If ThanhPhanDiem(j).Checked Then
                            Dim objTPD As Entity.ThanhPhanDiem = ThanhPhanDiem(j)
                            Dim mDaucham As Boolean = False
                            objDiemThanhPhan = New DiemThanhPhan
                            objDiemThanhPhan.ID_thanh_phan = objTPD.ID_thanh_phan
                            objDiemThanhPhan.Ty_le = objTPD.Ty_le
                            objDiemThanhPhan.Lan_kiem_tra = Lan_kiem_tra
                            objDiemThanhPhan.Lan_hoc_TP = Lan_hoc
                            objDiemThanhPhan.Hoc_ky_TP = Hoc_ky
                            objDiemThanhPhan.Nam_hoc_TP = Nam_hoc
                            Dim mTen_nhom_Diem_TP8, mTen_nhom_Diem_TP9, mTen_cot_diem_TP As String
                            ' An empty cell is skipped with no message. A non-numeric cell appends
                            ' an error to Loi_du_lieu at the else branch below.
                            If dvDiem.Table.Columns.Contains("TP" & objTPD.ID_thanh_phan.ToString) AndAlso dvDiem(i)("TP" & objTPD.ID_thanh_phan.ToString).ToString <> "" Then
                                mDaucham = True
                            End If

                            If mDaucham Then
                                If IsNumeric(dvDiem(i)("TP" & objTPD.ID_thanh_phan.ToString).ToString) Then '#Mindmap: Cho điểm thành phần - ImportBangDiemThanhPhan_GiangVien - Kiểm tra sinh viên đã được cho điểm chưa?
                                    'Cập nhật thông tin điểm thành phần
                                    mTen_cot_diem_TP = "TP" & objTPD.ID_thanh_phan.ToString
                                    objDiemThanhPhan.Diem = CType(dvDiem(i).Item(mTen_cot_diem_TP), Double)
                                    ' Built from the text "ID_diem-component-grade", for example
                                    ' "12-3-7.5". String.GetHashCode can differ between 32- and
                                    ' 64-bit processes and framework versions.
                                    objDiemThanhPhan.Hash_code = String.Concat(ID_diem.ToString, "-", objDiemThanhPhan.ID_thanh_phan.ToString, "-", objDiemThanhPhan.Diem.ToString()).ToString.GetHashCode()
                                    objDiemThanhPhan.Nhom_thanh_phan = objTPD.Nhom_thanh_phan
                                    objDiemThanhPhan.Ty_le_nhom = objTPD.Ty_le_nhom
                                    objDiemThanhPhan.UserName = UserName
                                    objDiemThanhPhan.Edited = True
                                    ' An existing component is updated only when
                                    ' Locked_DiemThanhPhan returns True. Otherwise the message
                                    ' is appended to the row's earlier
                                    ' Loi_du_lieu text.
                                    If CheckExist_DiemThanhPhan(ID_diem, objTPD.ID_thanh_phan, Lan_kiem_tra, Lan_hoc, Hoc_ky, Nam_hoc) Then
                                        If Locked_DiemThanhPhan(ID_diem, objTPD.ID_thanh_phan, Lan_kiem_tra, Lan_hoc, Hoc_ky, Nam_hoc, True) Then
                                            Update_DiemThanhPhan(ID_diem, objDiemThanhPhan)
                                            dem_update += 1
                                        Else
                                            dvDiem(i)("Loi_du_lieu") = dvDiem(i)("Loi_du_lieu").ToString & "Đã khóa điểm TP " & objTPD.Ky_hieu & ", "
                                        End If
                                    Else
                                        Insert_DiemThanhPhan(ID_diem, objDiemThanhPhan)
                                        dem_insert += 1
                                    End If
                                Else
                                    dvDiem(i)("Loi_du_lieu") = dvDiem(i)("Loi_du_lieu").ToString & "Lỗi điểm TP " & objTPD.Ky_hieu & ", "
                                End If
                            End If
                        End If
                    Next
                    ' Counts are appended after any error text. For example, two new components
                    ' add "Thêm mới 2 điểm TP ".
                    If dem_insert > 0 Then
                        dvDiem(i)("Loi_du_lieu") = dvDiem(i)("Loi_du_lieu").ToString & "Thêm mới " & dem_insert.ToString & " điểm TP "
                    End If
                    If dem_update > 0 Then
                        dvDiem(i)("Loi_du_lieu") = dvDiem(i)("Loi_du_lieu").ToString & "Cập nhật " & dem_update.ToString & " điểm TP"
                    End If
                Next


                ' This message is returned even when rows carry errors, so the caller has to read
                ' Loi_du_lieu for each row.
                Return "Chuyển đổi dữ liệu thành công !"
            Catch ex As Exception
                ' Any exception stops the remaining rows. Rows already written before the failure
                ' are not undone here.
                Return "Có lỗi sảy ra: " & ex.Message
            End Try
        Else
            Return "Cấu trúc file dữ liệu không hợp lệ, bạn phải sử dụng mẫu xuất ra từ phần mềm !"
        End If
    End Function


#End Region
End Class
End Namespace
