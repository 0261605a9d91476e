' Turns per-course rows into one record per student, stored through the Insert_ routines, and also
' passes four DiemTongHopDAL tables straight to callers. Each aggregation loads its tables for the
' class once. It then walks the student list and narrows the shared course table's DefaultView to
' one student and program. That view goes to TongHopDiemSinhVien, and the returned object gets its
' identifiers and is inserted. Where Don_vi_su_dung matches certain codes, the loaded course table
' or the dvDiemLanCuoi view is prepared before the student loop, so that step must run first. All
' routines except TongHopDiemHocKyNganh1VaNganh2 add their load and processing times to
' mTotalSeconds_Database and mTotalSeconds_Process.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Namespace Business
Partial Public Class DiemTongHop

    ''' <summary>
    ''' Handles the Don_vi_su_dung-specific step for a Hoc_ky run. For the first two codes it
    ''' replaces the caller's view. For the next two it fills extra columns on each row of
    ''' dtDiemHocPhan in place. Any other code leaves both arguments untouched.
    ''' </summary>
    Private Sub TongHopDiemHocKy_TuyBienTheoDonVi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop,
                                                  ByVal dtDiemHocPhan As DataTable, ByRef dvDiemLanCuoi As DataView)
        Dim dtDiemMonHoc, dtDiemMonHocThanhPhan As DataTable
        Dim drDiemHocPhan As DataRow
        Select Case Don_vi_su_dung
            Case "HVYDHCTVN", "DHYTOKYO"
                ' The reassignment reaches the caller's variable, because
                ' dvDiemLanCuoi is passed ByRef.
                dvDiemLanCuoi = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
            Case "CDYTHT", "CDDTWHD"
                ' Both lookup tables are loaded once and then filtered again for each row in the
                ' loop. Each course row therefore costs one RowFilter rebuild, not a database
                ' call.
                dtDiemMonHoc = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
                dtDiemMonHocThanhPhan = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh(ID_dv, objLop, Hoc_ky, Nam_hoc)
                ' Columns.Add throws if the name already exists, so this branch needs a table
                ' without these three columns. So_lan_thi is written below without being added, so
                ' it must already be present.
                dtDiemHocPhan.Columns.Add("Diem_thi", GetType(Double))
                dtDiemHocPhan.Columns.Add("So_lan_thi_TH", GetType(Integer))
                dtDiemHocPhan.Columns.Add("Diem_thi_TH", GetType(Double))
                For Each drDiemHocPhan In dtDiemHocPhan.Rows
                    ' Matches only Lan_thi=1 rows, keyed on student, program and subject. For
                    ' example, ID_sv 12, ID_dt 3 and ID_mon 45 give "Lan_thi=1 AND ID_sv=12 AND
                    ' ID_dt=3 AND ID_mon=45". The values are joined in unquoted, so they must be
                    ' numeric.
                    dtDiemMonHoc.DefaultView.RowFilter = "Lan_thi=1 AND ID_sv=" & drDiemHocPhan("ID_sv").ToString & " AND ID_dt=" & drDiemHocPhan("ID_dt").ToString & " AND ID_mon=" & drDiemHocPhan("ID_mon").ToString
                    If dtDiemMonHoc.DefaultView.Count > 0 Then
                        ' When several rows match, the first row of the view is the one copied.
                        drDiemHocPhan("So_lan_thi") = dtDiemMonHoc.DefaultView.Item(0).Item("So_lan_thi")
                        drDiemHocPhan("Diem_thi") = dtDiemMonHoc.DefaultView.Item(0).Item("Diem_thi")
                    Else
                        ' When nothing matches, the row gets a count of 0 and a Diem_thi of -1
                        ' instead of a copied value.
                        drDiemHocPhan("So_lan_thi") = 0
                        drDiemHocPhan("Diem_thi") = -1
                    End If
                    ' This second lookup has no Lan_thi condition, so the first matching row of
                    ' any Lan_thi value is used.
                    dtDiemMonHocThanhPhan.DefaultView.RowFilter = "ID_sv=" & drDiemHocPhan("ID_sv").ToString & " AND ID_dt=" & drDiemHocPhan("ID_dt").ToString & " AND ID_mon=" & drDiemHocPhan("ID_mon").ToString
                    If dtDiemMonHocThanhPhan.DefaultView.Count > 0 Then
                        drDiemHocPhan("So_lan_thi_TH") = dtDiemMonHocThanhPhan.DefaultView.Item(0).Item("So_lan_thi")
                        drDiemHocPhan("Diem_thi_TH") = dtDiemMonHocThanhPhan.DefaultView.Item(0).Item("Diem_thuc_hanh")
                    Else
                        drDiemHocPhan("So_lan_thi_TH") = 0
                        drDiemHocPhan("Diem_thi_TH") = -1
                    End If
                Next
        End Select
    End Sub

#Region "Nam hoc"
    ''' <summary>
    ''' First loads four tables, then copies Diem_thi and Diem_thi_TH values onto every course row.
    ''' Next it aggregates each student's rows with Hoc_lai=0 and So_hoc_trinh&gt;0. Finally it
    ''' stores each result with Insert_DiemNamHocLan1 instead of Insert_DiemNamHoc.
    ''' </summary>
    Public Function TongHopDiemNamHoc_XetHocBong(ByVal Nam_hoc As String, ByVal objLop As Lop) As Boolean
        Dim dtDanhSachSinhVien, dtDiemSinhVien, dtDiemSinhVienThi, dtDiemSinhVienThiThucHanh, dtKyLuatLop As DataTable
        Dim drSinhVien As DataRow
        Dim objDiemTongHop As DiemTongHopSinhVien
        Dim intMucKyLuat As Integer
        Dim dtm As DateTime = DateTime.Now
        dtDanhSachSinhVien = Load_DanhSachSinhVien_TongHop(objLop)
        dtDiemSinhVien = Load_DiemMonHoc_TongHop_NamHoc_HocBong(ID_dv, objLop, Nam_hoc)
        dtDiemSinhVienThi = Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi(ID_dv, objLop, Nam_hoc)
        dtDiemSinhVienThiThucHanh = Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi_ThucHanh(ID_dv, objLop, Nam_hoc)
        dtKyLuatLop = Load_KyLuatLop(objLop.dsID_lop)
        ' dt1 covers only the loads above. dtm is reset so that dt2 later measures the copying,
        ' aggregation and inserts.
        Dim dt1 As TimeSpan = DateTime.Now - dtm : dtm = DateTime.Now

        ' Does the same copy as the Don_vi_su_dung branch above, but without Lan_thi=1 and without
        ' adding columns. dtDiemSinhVien must therefore already carry So_lan_thi, Diem_thi,
        ' So_lan_thi_TH and Diem_thi_TH.
        For Each drSinhVien In dtDiemSinhVien.Rows
            dtDiemSinhVienThi.DefaultView.RowFilter = "ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString & " AND ID_mon=" & drSinhVien("ID_mon").ToString
            If dtDiemSinhVienThi.DefaultView.Count > 0 Then
                drSinhVien("So_lan_thi") = dtDiemSinhVienThi.DefaultView.Item(0).Item("So_lan_thi")
                drSinhVien("Diem_thi") = dtDiemSinhVienThi.DefaultView.Item(0).Item("Diem_thi")
            Else
                drSinhVien("So_lan_thi") = 0
                drSinhVien("Diem_thi") = -1
            End If
            dtDiemSinhVienThiThucHanh.DefaultView.RowFilter = "ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString & " AND ID_mon=" & drSinhVien("ID_mon").ToString
            If dtDiemSinhVienThiThucHanh.DefaultView.Count > 0 Then
                drSinhVien("So_lan_thi_TH") = dtDiemSinhVienThiThucHanh.DefaultView.Item(0).Item("So_lan_thi")
                drSinhVien("Diem_thi_TH") = dtDiemSinhVienThiThucHanh.DefaultView.Item(0).Item("Diem_thuc_hanh")
            Else
                drSinhVien("So_lan_thi_TH") = 0
                drSinhVien("Diem_thi_TH") = -1
            End If
        Next

        For Each drSinhVien In dtDanhSachSinhVien.Rows
            objDiemTongHop = New DiemTongHopSinhVien
            ' The filter is rebuilt for each student, so each aggregation sees only that student's
            ' rows in that ID_dt. Rows with nonzero Hoc_lai or no So_hoc_trinh are dropped.
            dtDiemSinhVien.DefaultView.RowFilter = "Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
            ' Reads the student's level from the class-wide table loaded once above, not with a
            ' query per student.
            intMucKyLuat = clsXetHV.MucKyLuatCaoNhat(dtKyLuatLop, drSinhVien("ID_sv"))
            ' Passes True as the third argument and Nothing as the view, whereas TongHopDiemNamHoc
            ' passes False and dvDiemLanCuoi.
            objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, intMucKyLuat, True, Nam_hoc, False, 0, Nothing, False)
            objDiemTongHop.ID_sv = drSinhVien("ID_sv")
            objDiemTongHop.ID_dt = drSinhVien("ID_dt")
            objDiemTongHop.Nam_hoc = Nam_hoc
            objDiemTongHop.UserName = mUserName
            Insert_DiemNamHocLan1(objDiemTongHop)
        Next
        Dim dt2 As TimeSpan = DateTime.Now - dtm
        mTotalSeconds_Database += dt1.TotalSeconds : mTotalSeconds_Process += dt2.TotalSeconds
        Return True
    End Function

    ''' <summary>
    ''' Aggregates one Nam_hoc for every student of the class and stores each result with
    ''' Insert_DiemNamHoc. Tinh_ca_hoc_phan_hoc_lai decides whether rows with nonzero Hoc_lai are
    ''' counted.
    ''' </summary>
    Public Function TongHopDiemNamHoc(ByVal Nam_hoc As String, ByVal objLop As Lop,
                                      ByVal Tinh_ca_hoc_phan_hoc_lai As Boolean) As Boolean
        Dim dtDanhSachSinhVien, dtDiemSinhVien, dtKyLuatLop As DataTable
        Dim drSinhVien As DataRow
        Dim objDiemTongHop As DiemTongHopSinhVien
        Dim intMucKyLuat As Integer
        ' Starts as an empty view, so codes outside the If below still pass a non-null view to
        ' TongHopDiemSinhVien.
        Dim dvDiemLanCuoi As New DataView
        Dim dtm As DateTime = DateTime.Now
        If Don_vi_su_dung = "HVYDHCTVN" Or Don_vi_su_dung = "DHYTOKYO" Then
            dvDiemLanCuoi = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
        End If
        dtDanhSachSinhVien = Load_DanhSachSinhVien_TongHop(objLop)
        dtDiemSinhVien = Load_DiemMonHoc_TongHop_NamHoc(ID_dv, objLop, Nam_hoc)
        dtKyLuatLop = Load_KyLuatLop(objLop.dsID_lop)
        Dim dt1 As TimeSpan = DateTime.Now - dtm : dtm = DateTime.Now
        For Each drSinhVien In dtDanhSachSinhVien.Rows
            objDiemTongHop = New DiemTongHopSinhVien
            If Tinh_ca_hoc_phan_hoc_lai Then
                ' Rows with nonzero Khong_tinh_TBCHT or no So_hoc_trinh never count. The flag only
                ' decides whether the extra Hoc_lai=0 condition is added.
                dtDiemSinhVien.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
            Else
                dtDiemSinhVien.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND So_hoc_trinh>0 AND Hoc_lai=0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
            End If
            intMucKyLuat = clsXetHV.MucKyLuatCaoNhat(dtKyLuatLop, drSinhVien("ID_sv"))
            ' Passes Nam_hoc and False as the fourth and fifth arguments. TongHopDiemToanKhoa
            ' passes nien_khoa_truoc_do and True instead.
            objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, intMucKyLuat, False, Nam_hoc, False, 0, dvDiemLanCuoi, False)
            'Gan ma sinh vien
            objDiemTongHop.ID_sv = drSinhVien("ID_sv")
            objDiemTongHop.ID_dt = drSinhVien("ID_dt")
            objDiemTongHop.Nam_hoc = Nam_hoc
            objDiemTongHop.UserName = mUserName
            Insert_DiemNamHoc(objDiemTongHop)
        Next
        Dim dt2 As TimeSpan = DateTime.Now - dtm
        mTotalSeconds_Database += dt1.TotalSeconds : mTotalSeconds_Process += dt2.TotalSeconds
        Return True
    End Function

#End Region


#Region "Toan khoa"
    ''' <summary>
    ''' Aggregates each student over all rows from Load_DiemMonHoc_TongHop_ToanKhoa, adding
    ''' diem_thuong and the MucKyLuatCaoNhat level, and stores each result with Insert_DiemToanKhoa.
    ''' </summary>
    Public Function TongHopDiemToanKhoa(ByVal objLop As Lop) As Boolean
        Dim dtDanhSachSinhVien, dtDiemSinhVien, dtKyLuatLop As DataTable
        Dim dtDiemThuong As DataTable
        Dim dvDiemLanCuoi As DataView
        Dim drSinhVien As DataRow
        Dim objDiemTongHop As DiemTongHopSinhVien
        Dim intMucKyLuat As Integer
        Dim diem_thuong As Double
        Dim nien_khoa_truoc_do As String = ""
        diem_thuong = 0
        dvDiemLanCuoi = New DataView
        Dim dtm As DateTime = DateTime.Now
        ' Builds the span ending at the last four characters of Nien_khoa. For example,
        ' "2015-2019" takes "2019" and yields "2018-2019". A value of four characters or fewer
        ' leaves it empty, and a non-numeric ending makes CInt throw.
        If objLop.Nien_khoa <> "" AndAlso objLop.Nien_khoa.Length > 4 Then
            nien_khoa_truoc_do = (CInt(Strings.Right(objLop.Nien_khoa, 4)) - 1).ToString & "-" & CInt(Strings.Right(objLop.Nien_khoa, 4)).ToString
        End If
        dtDanhSachSinhVien = Load_DanhSachSinhVien_TongHop(objLop)
        dtDiemThuong = Load_DanhSachSinhVien_DiemThuongToanKhoa(objLop)
        dtDiemSinhVien = Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
        dtKyLuatLop = Load_KyLuatLop(objLop.dsID_lop)
        ' Runs after loading and before any filtering, so added columns and a replaced
        ' dvDiemLanCuoi are in place for every student. Its return value is not used.
        TongHopDiemToanKhoaTuyBienTheoDonViSuDung(dtDiemSinhVien, dvDiemLanCuoi, objLop)
        Dim dt1 As TimeSpan = DateTime.Now - dtm : dtm = DateTime.Now

        For Each drSinhVien In dtDanhSachSinhVien.Rows
            objDiemTongHop = New DiemTongHopSinhVien
            ' Sets the class-level field mSo_tin_chi_trung_binh_nam by dividing one value by the
            ' other, for example So_tin_chi 120 over So_nam_dao_tao 4 gives 30. If either value is
            ' empty or the divisor is not positive, the field keeps whatever value it already had.
            If drSinhVien("So_tin_chi").ToString <> "" AndAlso drSinhVien("So_nam_dao_tao").ToString <> "" AndAlso CDbl(drSinhVien("So_nam_dao_tao").ToString) > 0 Then mSo_tin_chi_trung_binh_nam = drSinhVien("So_tin_chi").ToString / drSinhVien("So_nam_dao_tao").ToString
            ' Rows whose Ghi_chu_hp is 'HU' and rows without So_hoc_trinh are left out of this
            ' aggregation.
            dtDiemSinhVien.DefaultView.RowFilter = "Ghi_chu_hp<>'HU' AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
            dtDiemThuong.DefaultView.RowFilter = "ID_sv=" & drSinhVien("ID_sv").ToString
            ' diem_thuong is reused across iterations, so the Else branch must reset it to 0 for a
            ' student with no row.
            If dtDiemThuong.DefaultView.Count > 0 Then
                diem_thuong = dtDiemThuong.DefaultView(0)("Diem").ToString
            Else
                diem_thuong = 0
            End If
            intMucKyLuat = clsXetHV.MucKyLuatCaoNhat(dtKyLuatLop, drSinhVien("ID_sv"))
            objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, intMucKyLuat, False, nien_khoa_truoc_do, True, diem_thuong, dvDiemLanCuoi, False)
            objDiemTongHop.ID_sv = drSinhVien("ID_sv")
            objDiemTongHop.ID_dt = drSinhVien("ID_dt")
            objDiemTongHop.UserName = mUserName
            Select Case Don_vi_su_dung
                ' For this code, Tong_so_hoc_trinh_mien_hoc is added into
                ' Tong_so_hoc_trinh_tich_luy before the insert.
                Case "DHMOHN"
                    objDiemTongHop.Tong_so_hoc_trinh_tich_luy = objDiemTongHop.Tong_so_hoc_trinh_tich_luy + objDiemTongHop.Tong_so_hoc_trinh_mien_hoc
            End Select
            Insert_DiemToanKhoa(objDiemTongHop)
        Next
        Dim dt2 As TimeSpan = DateTime.Now - dtm
        mTotalSeconds_Database += dt1.TotalSeconds : mTotalSeconds_Process += dt2.TotalSeconds
        Return True
    End Function
    ''' <summary>
    ''' conditional functions for each hospital or universities
    ''' </summary>
    ''' <param name="dtDiemHocPhan"></param>
    ''' <param name="dvDiemLanCuoi"></param>
    ''' <param name="objLop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TongHopDiemToanKhoaTuyBienTheoDonViSuDung(ByRef dtDiemHocPhan As DataTable,
                                                              ByRef dvDiemLanCuoi As DataView,
                                                              ByVal objLop As Lop)
        ' No return type is declared and none is assigned, so the function returns Nothing as
        ' Object. Its effects reach the caller only through the ByRef table and view.
        Dim dtDiemMonHoc, dtDiemMonHocThueThanhPhan As DataTable
        Dim drDiemHocPhan As DataRow
        Select Case Don_vi_su_dung
            Case "HVYDHCTVN", "DHYTOKYO"
                dvDiemLanCuoi = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
            ' Only this one code fills columns here. The Hoc_ky routine handles this code and one
            ' more.
            Case "CDYTHT"
                dtDiemMonHoc = Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi(ID_dv, objLop)
                dtDiemMonHocThueThanhPhan = Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi_ThucHanh(ID_dv, objLop)
                ' Columns are added only when missing, so the step can run on a table that already
                ' has them. Columns added this way get no type and hold strings.
                If dtDiemHocPhan.Columns.Contains("Diem_thi") = False Then dtDiemHocPhan.Columns.Add("Diem_thi")
                If dtDiemHocPhan.Columns.Contains("So_lan_thi") = False Then dtDiemHocPhan.Columns.Add("So_lan_thi")
                If dtDiemHocPhan.Columns.Contains("Diem_thi_TH") = False Then dtDiemHocPhan.Columns.Add("Diem_thi_TH")
                If dtDiemHocPhan.Columns.Contains("So_lan_thi_TH") = False Then dtDiemHocPhan.Columns.Add("So_lan_thi_TH")
                For Each drDiemHocPhan In dtDiemHocPhan.Rows
                    ' Unlike the Hoc_ky routine, this lookup has no Lan_thi condition, so the
                    ' first matching row of any Lan_thi value is used.
                    dtDiemMonHoc.DefaultView.RowFilter = "ID_sv=" & drDiemHocPhan("ID_sv").ToString & " AND ID_dt=" & drDiemHocPhan("ID_dt").ToString & " AND ID_mon=" &
                        drDiemHocPhan("ID_mon").ToString
                    If dtDiemMonHoc.DefaultView.Count > 0 Then
                        drDiemHocPhan("So_lan_thi") = dtDiemMonHoc.DefaultView.Item(0).Item("So_lan_thi")
                        drDiemHocPhan("Diem_thi") = dtDiemMonHoc.DefaultView.Item(0).Item("Diem_thi")
                    Else
                        drDiemHocPhan("So_lan_thi") = 0
                        drDiemHocPhan("Diem_thi") = -1
                    End If
                    dtDiemMonHocThueThanhPhan.DefaultView.RowFilter = "ID_sv=" & drDiemHocPhan("ID_sv").ToString & " AND ID_dt=" & drDiemHocPhan("ID_dt").ToString & " AND ID_mon=" &
                        drDiemHocPhan("ID_mon").ToString
                    If dtDiemMonHocThueThanhPhan.DefaultView.Count > 0 Then
                        drDiemHocPhan("So_lan_thi_TH") = dtDiemMonHocThueThanhPhan.DefaultView.Item(0).Item("So_lan_thi")
                        drDiemHocPhan("Diem_thi_TH") = dtDiemMonHocThueThanhPhan.DefaultView.Item(0).Item("Diem_thuc_hanh")
                    Else
                        drDiemHocPhan("So_lan_thi_TH") = 0
                        drDiemHocPhan("Diem_thi_TH") = -1
                    End If
                Next
        End Select
    End Function
#End Region

#Region "Nganh 2"
    ''' <summary>
    ''' Runs the same all-rows aggregation for an objNganh2 group. No MucKyLuat data or diem_thuong
    ''' is loaded, so 0 is passed for both, and Nothing is passed as the view.
    ''' </summary>
    Public Function TongHopDiemToanKhoaNganh2(ByVal objNganh2 As Lop) As Boolean
        Dim dtDanhSachSinhVien, dtDiemSinhVien As DataTable
        Dim drSinhVien As DataRow
        Dim objDiemTongHop As DiemTongHopSinhVien
        Dim nien_khoa_truoc_do As String = ""
        Dim dtm As DateTime = DateTime.Now
        If objNganh2.Nien_khoa <> "" AndAlso objNganh2.Nien_khoa.Length > 4 Then
            nien_khoa_truoc_do = (CInt(Strings.Right(objNganh2.Nien_khoa, 4)) - 1).ToString & "-" & CInt(Strings.Right(objNganh2.Nien_khoa, 4)).ToString
        End If
        dtDanhSachSinhVien = Load_DanhSachSinhVien_TongHop_Nganh2(objNganh2)
        dtDiemSinhVien = Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objNganh2, QC.Tinh_diem_cai_thien)
        Dim dt1 As TimeSpan = DateTime.Now - dtm : dtm = DateTime.Now

        For Each drSinhVien In dtDanhSachSinhVien.Rows
            objDiemTongHop = New DiemTongHopSinhVien
            dtDiemSinhVien.DefaultView.RowFilter = "Ghi_chu_hp<>'HU' AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
            objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, 0, False, nien_khoa_truoc_do, True, 0, Nothing, False)
            objDiemTongHop.ID_sv = drSinhVien("ID_sv")
            objDiemTongHop.ID_dt = drSinhVien("ID_dt")
            ' Marks the record so that Insert_DiemToanKhoa receives it with Nganh2 set to True.
            objDiemTongHop.Nganh2 = True
            objDiemTongHop.UserName = mUserName
            Insert_DiemToanKhoa(objDiemTongHop)
        Next
        Dim dt2 As TimeSpan = DateTime.Now - dtm
        mTotalSeconds_Database += dt1.TotalSeconds : mTotalSeconds_Process += dt2.TotalSeconds
        Return True
    End Function
    ''' <summary>
    ''' Writes Hoc_ky records for an objNganh2 group, once under ID_dt1 and once under ID_dt. Each
    ''' is written only when that identifier is not empty, and no timing is recorded.
    ''' </summary>
    Public Function TongHopDiemHocKyNganh1VaNganh2(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String,
                                                   ByVal objNganh2 As Lop) As Boolean
        Dim dtDanhSachSinhVien, dtDiemSinhVien As DataTable
        Dim drSinhVien As DataRow
        Dim objDiemTongHop, objDiemTongHopNganh2 As DiemTongHopSinhVien
        dtDanhSachSinhVien = Load_DanhSachSinhVien_TongHop_Nganh2(objNganh2)
        ' One load covers both programs, so only the ID_dt condition in each filter below keeps
        ' the two sets of rows apart.
        dtDiemSinhVien = Load_DiemMonHoc_TongHop_HocKy_Nganh1VaNganh2(ID_dv, Hoc_ky, Nam_hoc, objNganh2, QC.Tinh_diem_cai_thien)

        For Each drSinhVien In dtDanhSachSinhVien.Rows
            objDiemTongHop = New DiemTongHopSinhVien
            If drSinhVien("ID_dt1").ToString <> "" Then
                dtDiemSinhVien.DefaultView.RowFilter = "Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt1").ToString
                ' Nam_hoc is passed as the fourth argument, as in the Nam_hoc aggregation. Hoc_ky
                ' is only set on the result afterwards.
                objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, 0, False, Nam_hoc, False, 0, Nothing, False)
                'Gan ma sinh vien
                objDiemTongHop.ID_sv = drSinhVien("ID_sv")
                objDiemTongHop.ID_dt = drSinhVien("ID_dt1")
                objDiemTongHop.Hoc_ky = Hoc_ky
                objDiemTongHop.Nam_hoc = Nam_hoc
                objDiemTongHop.UserName = mUserName
                Insert_DiemHocKy(objDiemTongHop)
            End If
            If drSinhVien("ID_dt").ToString <> "" Then
                objDiemTongHopNganh2 = New DiemTongHopSinhVien
                dtDiemSinhVien.DefaultView.RowFilter = "Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & drSinhVien("ID_sv").ToString & " AND ID_dt=" & drSinhVien("ID_dt").ToString
                objDiemTongHop = TongHopDiemSinhVien(dtDiemSinhVien.DefaultView, 0, False, Nam_hoc, False, 0, Nothing, False)
                'Gan ma sinh vien
                objDiemTongHop.ID_sv = drSinhVien("ID_sv")
                objDiemTongHop.ID_dt = drSinhVien("ID_dt")
                objDiemTongHop.Hoc_ky = Hoc_ky
                objDiemTongHop.Nam_hoc = Nam_hoc
                objDiemTongHop.UserName = mUserName
                Insert_DiemHocKy(objDiemTongHop)
            End If
        Next
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Creates a new DiemTongHopDAL on each call, passes an empty string as the first argument, and
    ''' returns its table unchanged. Any exception goes back to the caller.
    ''' </summary>
    Public Function TongHopNhapDiemThanhPhanLopKeHoachHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim mDAL As New DiemTongHopDAL
            Dim TongHopDiemMonHoc As DataTable = mDAL.TongHopNhapDiemThanhPhanLopKeHoachHocKy("", objLop, Hoc_ky, Nam_hoc)
            Return TongHopDiemMonHoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has the same shape as the wrapper above and delegates to the DAL method of the same name.
    ''' </summary>
    Public Function TongHopNhapDiemThanhPhanLopTinChiHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim mDAL As New DiemTongHopDAL
            Dim TongHopDiemMonHoc As DataTable = mDAL.TongHopNhapDiemThanhPhanLopTinChiHocKy("", objLop, Hoc_ky, Nam_hoc)
            Return TongHopDiemMonHoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Another pass-through with the same arguments and the same rethrow, delegating to the DAL
    ''' method of the same name.
    ''' </summary>
    Public Function TongHopNhapDiemThiLopKeHoachHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim mDAL As New DiemTongHopDAL
            Dim TongHopDiemMonHoc As DataTable = mDAL.TongHopNhapDiemThiLopKeHoachHocKy("", objLop, Hoc_ky, Nam_hoc)
            Return TongHopDiemMonHoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The last pass-through of this group, again returning the DAL table as it comes back.
    ''' </summary>
    Public Function TongHopNhapDiemThiLopTinChiHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim mDAL As New DiemTongHopDAL
            Dim TongHopDiemMonHoc As DataTable = mDAL.TongHopNhapDiemThiLopTinChiHocKy("", objLop, Hoc_ky, Nam_hoc)
            Return TongHopDiemMonHoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
