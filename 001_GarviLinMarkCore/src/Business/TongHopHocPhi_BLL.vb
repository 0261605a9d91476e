' Turns the fee and receipt tables returned by TongHopHocPhi_DAL into report-ready DataTables for
' per-student and per-class fee summaries. Each public method creates its own DAL object, fetches
' one or more tables, and reshapes them in memory. The reshaping numbers rows in an STT column,
' appends extra text to item names, copies shortfall amounts across rows with the same ID_thu_chi,
' and sets Thoi_hoc to "1" for students who also appear in Load_SinhVienThoiHoc_List. The in-term
' debt methods merge a current-term table with a prior-term table keyed by ID_sv, and they append
' students who only have a balance from the earlier term. Every method catches and rethrows any
' exception, and the class keeps no state between calls.
Imports GarviLin.MarkCore.DBManager
Namespace Business
''' <summary>
''' Has no fields, so every method depends only on its arguments and on the tables the DAL returns
''' for that call.
''' </summary>
Public Class TongHopHocPhi_BLL

    ''' <summary>
    ''' Hands the student code to the DAL and returns the integer it resolves, with no lookup or
    ''' check done here.
    ''' </summary>
    Public Function getID_sv(ByVal Ma_sv As String) As Integer
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            getID_sv = objTHDAL.getID_sv(Ma_sv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the class-list string and the three search texts to the DAL unchanged and returns its
    ''' table as is.
    ''' </summary>
    Public Function Search_ThongTin_SinhVien(ByVal ID_lop_list As String, ByVal Ho_ten As String, ByVal Ma_sv As String, ByVal SBD As String) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Search_ThongTin_SinhVien = objTHDAL.Search_ThongTin_SinhVien(ID_lop_list, Ho_ten, Ma_sv, SBD)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Numbers each fee item and extends its display name. The DAL table must already contain an
    ''' STT column, because none is added here.
    ''' </summary>
    Public Function Load_DanhsachKhoanThu_All(ByVal ID_sv As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.Load_DanhsachKhoanThu_all(ID_sv)
            For i As Integer = 0 To dt.Rows.Count - 1
                ' STT is written through Rows(i), while the name edits below go through
                ' DefaultView(i). The two refer to the same row only while the view has no sort or
                ' filter.
                dt.Rows(i)("STT") = i + 1
                ' ToString turns DBNull into an empty string, so a null note and an empty note are
                ' both skipped.
                If dt.DefaultView(i)("Ghi_chu").ToString <> "" Then
                    ' The += appends to the text already there, so a row with both parts becomes
                    ' name(note)(subject). For example, item A with note n and subject s ends up
                    ' as A(n)(s).
                    dt.DefaultView(i)("Ten_thu_chi") += "(" + dt.DefaultView(i)("Ghi_chu") + ")"
                End If
                If dt.DefaultView(i)("Ten_mon").ToString <> "" Then
                    dt.DefaultView(i)("Ten_thu_chi") += "(" + dt.DefaultView(i)("Ten_mon") + ")"
                End If
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists a student's receipts with an STT number and two Boolean flags, Thu and Chi, that are
    ''' always opposites of each other.
    ''' </summary>
    Public Function Load_BienLaiThu_SinhVien_List(ByVal ID_sv As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.Load_BienLaiThu_SinhVien_List(ID_sv)
            ' These two flag columns are added to the DAL result, so a DAL table that already had
            ' either column would make Columns.Add throw.
            dt.Columns.Add("Thu", GetType(Boolean))
            dt.Columns.Add("Chi", GetType(Boolean))
            For i As Integer = 0 To dt.Rows.Count - 1
                dt.Rows(i)("STT") = i + 1
                ' CBool on the raw field means a DBNull in Thu_chi raises an InvalidCastException,
                ' which is rethrown. A true value sets Thu and a false value sets Chi.
                If CBool(dt.Rows(i)("Thu_chi")) Then
                    dt.Rows(i)("Thu") = True
                    dt.Rows(i)("Chi") = False
                Else
                    dt.Rows(i)("Thu") = False
                    dt.Rows(i)("Chi") = True
                End If
                ' Only the subject name is appended here, whereas Load_DanhsachKhoanThu_All also
                ' appends Ghi_chu.
                If dt.DefaultView(i)("Ten_mon").ToString <> "" Then
                    dt.DefaultView(i)("Ten_thu_chi") += "(" + dt.DefaultView(i)("Ten_mon") + ")"
                End If
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the summary of collected amounts and attaches a shortfall to each fee item, taken
    ''' from a second query that uses the same class, term and year filters.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChi(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String) As DataTable
        Try
            ' Despite its name, this local holds the result of Load_BaoCaoTongHopThuChiPhaiThu,
            ' not receipts.
            Dim Load_BienLaiThu_SinhVien_List As DataTable
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.Load_BaoCaoTongHopThuChi(ID_lop_list, Hoc_ky_list, Nam_hoc)
            Load_BienLaiThu_SinhVien_List = objTHDAL.Load_BaoCaoTongHopThuChiPhaiThu(ID_lop_list, Hoc_ky_list, Nam_hoc)
            ' STT and So_tien_thieu are added here, so the DAL result must not already contain
            ' either column, or a DuplicateNameException is thrown.
            dt.Columns.Add("STT", GetType(Integer))
            dt.Columns.Add("So_tien_thieu", GetType(Double))
            'Them cot STT

            For i As Integer = 0 To dt.Rows.Count - 1
                dt.Rows(i)("STT") = i + 1
                ' Nested scan over both tables that matches rows by ID_thu_chi compared as
                ' strings. If several rows share an ID, the last one wins, and rows with no match
                ' keep DBNull. For example, with IDs 5 and 7 in dt and only 5 in the second table,
                ' row 7 stays empty.
                For j As Integer = 0 To Load_BienLaiThu_SinhVien_List.Rows.Count - 1
                    If dt.Rows(i)("ID_thu_chi").ToString = Load_BienLaiThu_SinhVien_List.Rows(j)("ID_thu_chi").ToString Then
                        dt.Rows(i)("So_tien_thieu") = Load_BienLaiThu_SinhVien_List.Rows(j)("So_tien_thieu")
                    End If
                Next
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as Load_BaoCaoTongHopThuChi, except that both queries are limited to the
    ''' Tu_ngay to Den_ngay range.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChiTuNgayDenNgay(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim Load_BienLaiThu_SinhVien_List As DataTable
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.Load_BaoCaoTongHopThuChiTuNgayDenNgay(ID_lop_list, Hoc_ky_list, Nam_hoc, Tu_ngay, Den_ngay)
            Load_BienLaiThu_SinhVien_List = objTHDAL.Load_BaoCaoTongHopThuChiTuNgayDenNgayPhaiThu(ID_lop_list, Hoc_ky_list, Nam_hoc, Tu_ngay, Den_ngay)
            dt.Columns.Add("STT", GetType(Integer))
            dt.Columns.Add("So_tien_thieu", GetType(Double))
            'Them cot STT

            For i As Integer = 0 To dt.Rows.Count - 1
                dt.Rows(i)("STT") = i + 1
                For j As Integer = 0 To Load_BienLaiThu_SinhVien_List.Rows.Count - 1
                    ' Unlike the sibling method, this compares the two ID fields as Objects
                    ' instead of as strings, so both ID_thu_chi columns must hold comparable
                    ' types.
                    If dt.Rows(i)("ID_thu_chi") = Load_BienLaiThu_SinhVien_List.Rows(j)("ID_thu_chi") Then
                        dt.Rows(i)("So_tien_thieu") = Load_BienLaiThu_SinhVien_List.Rows(j)("So_tien_thieu")
                    End If
                Next
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL list unchanged, with no numbering or reshaping.
    ''' </summary>
    Public Function Load_DanhMucLoaiThuChiLePhi_List() As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Load_DanhMucLoaiThuChiLePhi_List = objTHDAL.Load_DanhMucLoaiThuChiLePhi_List
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL list unchanged, with no numbering or reshaping.
    ''' </summary>
    Public Function Load_DanhMucLoaiThuChi_List() As DataTable
        Try
            Dim objTHDALc As New TongHopHocPhi_DAL
            Load_DanhMucLoaiThuChi_List = objTHDALc.Load_DanhMucLoaiThuChi_List
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL table for the given Hoc_ky, Nam_hoc and ID_he unchanged.
    ''' </summary>
    Public Function Load_MucHocPhiTinChi_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_he As Integer) As DataTable
        Try
            Dim objTHDALc As New TongHopHocPhi_DAL
            Load_MucHocPhiTinChi_List = objTHDALc.Load_MucHocPhiTinChi_List(Hoc_ky, Nam_hoc, ID_he)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes Hoc_phi and Kinh_phi to the DAL as integers together with the class list, term and
    ''' year, and returns the result unchanged.
    ''' </summary>
    Public Function Load_BienLaiThu_TheoHocKy_List(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Load_BienLaiThu_TheoHocKy_List = objTHDAL.Load_BienLaiThu_TheoHocKy_List(dsID_lop, Hoc_ky, Nam_hoc, Hoc_phi, Kinh_phi)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds and fills STT, so the DAL result must not already contain that column.
    ''' </summary>
    Public Function Load_TongHopKhoanThuNop(ByVal ID_sv As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.Load_TongHopKhoanThuNop(ID_sv)
            dt.Columns.Add("STT", GetType(Integer))
            For i As Integer = 0 To dt.Rows.Count - 1
                dt.Rows(i)("STT") = i + 1
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The DAL computes all the figures for the whole-course summary. This method only marks the
    ''' students who also appear in the Load_SinhVienThoiHoc_List result for the same classes.
    ''' </summary>
    Public Function TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ByVal ID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt, thoiHoc As DataTable
            dt = objTHDAL.TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ID_lops, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay)
            ' Thoi_hoc is added without a type, so it becomes a String column. Matched rows get
            ' "1" and all other rows stay DBNull.
            dt.Columns.Add("Thoi_hoc")
            thoiHoc = Load_SinhVienThoiHoc_List(ID_lops)

            ' The outer loop runs over the flagged students and the inner loop over the report,
            ' comparing ID_sv as strings. A student listed twice just sets the same flag twice.
            For i As Integer = 0 To thoiHoc.Rows.Count - 1
                For j As Integer = 0 To dt.Rows.Count - 1
                    If thoiHoc.Rows(i)("ID_sv").ToString = dt.Rows(j)("ID_sv").ToString Then
                        dt.Rows(j)("Thoi_hoc") = "1"
                    End If
                Next
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Applies the same Thoi_hoc flagging to the DAL fee table selected by ID_thu_chi_list within
    ''' the date range.
    ''' </summary>
    Public Function TongHop_No_LePhi_ToanKhoa(ByVal ID_lops As String, ByVal ID_thu_chi_list As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt, thoiHoc As DataTable
            dt = objTHDAL.TongHop_No_LePhi_ToanKhoa(ID_lops, ID_thu_chi_list, Tu_ngay, Den_ngay)
            dt.Columns.Add("Thoi_hoc")
            thoiHoc = Load_SinhVienThoiHoc_List(ID_lops)
            For i As Integer = 0 To thoiHoc.Rows.Count - 1
                For j As Integer = 0 To dt.Rows.Count - 1
                    If thoiHoc.Rows(i)("ID_sv").ToString = dt.Rows(j)("ID_sv").ToString Then
                        dt.Rows(j)("Thoi_hoc") = "1"
                    End If
                Next
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Pure pass-through that forwards all ten arguments, including Tu_ngay_hoc and Den_ngay_hoc,
    ''' in their declared order.
    ''' </summary>
    Public Function TongHop_No_HocPhi_MonTinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Tu_ngay_hoc As Date, ByVal Den_ngay_hoc As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.TongHop_No_HocPhi_MonTinChi_TrongKy(ID_lops, Hoc_ky, Nam_hoc, Dot, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay, Tu_ngay_hoc, Den_ngay_hoc)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the in-term table from the DAL with two Double columns and the Thoi_hoc flag column
    ''' added.
    ''' </summary>
    Public Function TongHop_No_HocPhi_TinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Tu_ngay_hoc As Date, ByVal Den_ngay_hoc As Date, ByVal Hoc_lai As Integer, ByVal Nganh2 As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim nganh1, thoiHoc As DataTable
            nganh1 = objTHDAL.TongHop_No_HocPhi_TinChi_TrongKy(ID_lops, Hoc_ky, Nam_hoc, Dot, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay, Hoc_lai, Nganh2)
            nganh1.Columns.Add("Thieu_thua_ky_truoc", GetType(Double))
            nganh1.Columns.Add("Thieu_thua_cuoi_cung", GetType(Double))
            ' AcceptChanges runs before Thoi_hoc is added and set, so the flag writes below leave
            ' the matched rows in the Modified state.
            nganh1.AcceptChanges()
            nganh1.Columns.Add("Thoi_hoc")
            thoiHoc = Load_SinhVienThoiHoc_List(ID_lops)

            For i As Integer = 0 To thoiHoc.Rows.Count - 1
                For j As Integer = 0 To nganh1.Rows.Count - 1
                    If thoiHoc.Rows(i)("ID_sv").ToString = nganh1.Rows(j)("ID_sv").ToString Then
                        nganh1.Rows(j)("Thoi_hoc") = "1"
                    End If
                Next
            Next
            Return nganh1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function TongHop_Rut_MonTinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Tu_ngay_hoc As Date, ByVal Den_ngay_hoc As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.TongHop_Rut_MonTinChi_TrongKy(ID_lops, Hoc_ky, Nam_hoc, Dot, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay, Tu_ngay_hoc, Den_ngay_hoc)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The DAL takes these arguments in a different order, with term first and the class list
    ''' fourth. Nam_hoc and ID_lops are both strings, so swapping them would still compile.
    ''' </summary>
    Public Function TongHop_TinhHinh_ThuHocPhi_TrongKy(ByVal ID_he As Integer, ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim dt As DataTable = objTHDAL.TongHop_TinhHinh_ThuHocPhi_TrongKy(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Merges in-term balances with prior-term balances for each student, in three steps. First,
    ''' each current row gets its prior Thieu_thua and a combined total. Next, students with only a
    ''' nonzero prior balance are appended as zero-amount rows. Last, the Thoi_hoc flags are set.
    ''' </summary>
    Public Function TongHop_No_HocPhi_KinhPhiDT_TrongKy(ByVal ID_he As Integer, ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim bl_thu_hoc_phi, bl_thu_hoc_phi_ky_truoc, thoiHoc As DataTable
            bl_thu_hoc_phi = objTHDAL.BienLaiThu_TongHop_No_TrongKy(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi, Tu_ngay, Den_ngay)
            bl_thu_hoc_phi.Columns.Add("Thieu_thua_ky_truoc", GetType(Double))
            bl_thu_hoc_phi.Columns.Add("Thieu_thua_cuoi_cung", GetType(Double))
            bl_thu_hoc_phi_ky_truoc = objTHDAL.BienLaiThu_TongHop_No_KyTruoc(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi)
            'ky truoc
            For i As Integer = 0 To bl_thu_hoc_phi.Rows.Count - 1
                ' The filter is built by concatenating ID_sv, so the ID must be numeric text. An
                ' empty ID would produce the invalid expression ID_sv= and throw.
                bl_thu_hoc_phi_ky_truoc.DefaultView.RowFilter = "ID_sv=" + bl_thu_hoc_phi.Rows(i)("ID_sv").ToString
                If bl_thu_hoc_phi_ky_truoc.DefaultView.Count > 0 Then
                    ' Only the first matching prior row is used. For example, a current Thieu_thua
                    ' of 200000 and a prior one of 150000 give a Thieu_thua_cuoi_cung of 350000.
                    ' An empty value on either side makes CDbl throw.
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_ky_truoc") = bl_thu_hoc_phi_ky_truoc.DefaultView(0)("Thieu_thua")
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_cuoi_cung") = CDbl(bl_thu_hoc_phi.Rows(i)("Thieu_thua").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc.DefaultView(0)("Thieu_thua").ToString)
                Else
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_ky_truoc") = 0
                    ' With no prior row, the final balance is the current Thieu_thua copied as is,
                    ' including DBNull.
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_cuoi_cung") = bl_thu_hoc_phi.Rows(i)("Thieu_thua")
                End If
            Next
            'Them sinh vien
            Dim newRow As DataRow
            For i As Integer = 0 To bl_thu_hoc_phi_ky_truoc.Rows.Count - 1
                ' Prior rows with an empty or zero balance are skipped, so only students with a
                ' remaining positive or negative balance from the earlier term are considered.
                If bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua").ToString = "" OrElse CDbl(bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua").ToString) = 0 Then Continue For
                ' This filter is set on the returned table's DefaultView for each student and is
                ' cleared after the loop.
                bl_thu_hoc_phi.DefaultView.RowFilter = "ID_sv=" + bl_thu_hoc_phi_ky_truoc.Rows(i)("ID_sv").ToString
                ' A count of 0 means the student has no row yet. Rows appended in earlier
                ' iterations also pass the filter, so a student listed twice in the prior table is
                ' added only once.
                If bl_thu_hoc_phi.DefaultView.Count = 0 Then
                    newRow = bl_thu_hoc_phi.NewRow
                    newRow("ID_sv") = bl_thu_hoc_phi_ky_truoc.Rows(i)("ID_sv")
                    newRow("Ma_sv") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ma_sv")
                    newRow("Ho_ten") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ho_ten")
                    ' Ngay_sinh is copied as an object, while the text fields use ToString, which
                    ' turns DBNull into an empty string. Khoa_hoc is copied only when it is
                    ' non-empty and otherwise stays DBNull.
                    newRow("Ngay_sinh") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ngay_sinh")
                    newRow("Gioi_tinh") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Gioi_tinh").ToString
                    newRow("Ten_lop") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ten_lop").ToString
                    newRow("Ten_he") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ten_he").ToString
                    newRow("Ten_khoa") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Ten_khoa").ToString
                    If bl_thu_hoc_phi_ky_truoc.Rows(i)("Khoa_hoc").ToString <> "" Then newRow("Khoa_hoc") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Khoa_hoc")
                    ' Every current-term amount is zero for an appended student, so the student's
                    ' final balance equals the prior balance.
                    newRow("So_tien_nop") = 0
                    newRow("So_tien_da_nop") = 0
                    newRow("So_tien_tra_lai") = 0
                    newRow("So_tien_phai_nop") = 0
                    newRow("So_tien_mien_giam") = 0
                    newRow("Thieu_thua") = 0
                    newRow("Thieu_thua_ky_truoc") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua")
                    newRow("Thieu_thua_cuoi_cung") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua")
                    bl_thu_hoc_phi.Rows.Add(newRow)
                End If
            Next
            bl_thu_hoc_phi.DefaultView.RowFilter = ""
            ' Marks the appended rows as Unchanged before the Thoi_hoc column is added and filled.
            bl_thu_hoc_phi.AcceptChanges()
            bl_thu_hoc_phi.Columns.Add("Thoi_hoc")
            thoiHoc = Load_SinhVienThoiHoc_List(ID_lops)

            For i As Integer = 0 To thoiHoc.Rows.Count - 1
                For j As Integer = 0 To bl_thu_hoc_phi.Rows.Count - 1
                    If thoiHoc.Rows(i)("ID_sv").ToString = bl_thu_hoc_phi.Rows(j)("ID_sv").ToString Then
                        bl_thu_hoc_phi.Rows(j)("Thoi_hoc") = "1"
                    End If
                Next
            Next
            Return bl_thu_hoc_phi
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds three prior-term columns to the caller's table and fills them in place, then returns
    ''' that same table. Calling this twice on one table throws, because the columns already exist.
    ''' </summary>
    Public Function TongHop_No_HocPhi_KinhPhiDT_Ky_Truoc(ByRef dtDanhSachSinhVien As DataTable, ByVal ID_he As Integer, ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            dtDanhSachSinhVien.Columns.Add("so_tien_nop_ky_truoc", GetType(Double))
            dtDanhSachSinhVien.Columns.Add("So_tien_da_nop_ky_truoc", GetType(Double))
            dtDanhSachSinhVien.Columns.Add("Thieu_thua_ky_truoc", GetType(Double))
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim bl_thu_hoc_phi_ky_truoc_pai_nop, bl_thu_hoc_phi_ky_truoc_da_nop, bl_thu_hoc_phi_ky_truoc_da_tra As DataTable
            bl_thu_hoc_phi_ky_truoc_pai_nop = objTHDAL.BienLaiThu_TongHop_PhaiNop_KyTruoc(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi)
            bl_thu_hoc_phi_ky_truoc_da_nop = objTHDAL.BienLaiThu_TongHop_DaNop_KyTruoc(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi)
            bl_thu_hoc_phi_ky_truoc_da_tra = objTHDAL.BienLaiThu_TongHop_DaTra_KyTruoc(Hoc_ky, Nam_hoc, Dot, ID_lops, Hoc_phi, Kinh_phi)
            'tinh so tien phai nop ky truoc
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView.Count - 1
                    ' Accumulates So_tien over every matching row, where the "0" prefix turns a
                    ' still-empty cell into 0 on the first pass. For example, matches of 300000
                    ' and 200000 give 0+300000 and then 300000+200000 = 500000.
                    dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = CDbl("0" + dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView(j)("So_tien").ToString)
                Next
            Next
            'tinh so tien da nop ky truoc
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView.Count - 1
                    dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc") = bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView(j)("So_tien_nop")
                Next
                ' Empty cells are set to zero before the subtraction so that CDbl never sees an
                ' empty string. For example, 500000 payable and 450000 paid leave a
                ' Thieu_thua_ky_truoc of 50000.
                If dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = 0
                If dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc") = 0
                dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc") = CDbl(dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString) - CDbl(dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc").ToString)
            Next
            ' The third pass adds refunds: each matching So_tien_tra_lai is added to the prior
            ' balance. For example, 50000 owed plus a 20000 refund gives 70000.
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView.Count - 1
                    If dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = 0
                    ' Empty refund cells are set to 0 in the DAL table itself before the
                    ' conversion.
                    If bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai").ToString = "" Then bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai") = 0
                    dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc") = CDbl(dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai").ToString)
                Next
            Next
            Return dtDanhSachSinhVien
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fee counterpart of TongHop_No_HocPhi_KinhPhiDT_TrongKy, filtered by ID_thu_chi_list. Here,
    ''' prior rows are added even when their balance is zero, and each appended row copies the prior
    ''' row's whole ItemArray.
    ''' </summary>
    Public Function TongHop_No_LePhi_TrongKy(ByVal ID_he As Integer, ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal ID_thu_chi_list As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim bl_thu_hoc_phi, bl_thu_hoc_phi_ky_truoc, thoiHoc As DataTable
            Dim newRow As DataRow
            bl_thu_hoc_phi = objTHDAL.BienLaiThu_TongHop_No_TrongKy_LePhi(Hoc_ky, Nam_hoc, Dot, ID_lops, ID_thu_chi_list, Tu_ngay, Den_ngay)
            bl_thu_hoc_phi.Columns.Add("Thieu_thua_ky_truoc", GetType(Double))
            bl_thu_hoc_phi.Columns.Add("Thieu_thua_cuoi_cung", GetType(Double))
            bl_thu_hoc_phi_ky_truoc = objTHDAL.BienLaiThu_TongHop_No_KyTruoc_LePhi(Hoc_ky, Nam_hoc, Dot, ID_lops, ID_thu_chi_list)
            'ky truoc
            For i As Integer = 0 To bl_thu_hoc_phi.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc.DefaultView.RowFilter = "ID_sv=" + bl_thu_hoc_phi.Rows(i)("ID_sv").ToString
                If bl_thu_hoc_phi_ky_truoc.DefaultView.Count > 0 Then
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_ky_truoc") = bl_thu_hoc_phi_ky_truoc.DefaultView(0)("Thieu_thua")
                    ' Combined balance is the current Thieu_thua plus the first matching prior
                    ' Thieu_thua. Both are parsed from text, so an empty value throws.
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_cuoi_cung") = CDbl(bl_thu_hoc_phi.Rows(i)("Thieu_thua").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc.DefaultView(0)("Thieu_thua").ToString)
                Else
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_ky_truoc") = 0
                    bl_thu_hoc_phi.Rows(i)("Thieu_thua_cuoi_cung") = bl_thu_hoc_phi.Rows(i)("Thieu_thua")
                End If
            Next

            'Them sinh vien
            For i As Integer = 0 To bl_thu_hoc_phi_ky_truoc.Rows.Count - 1
                bl_thu_hoc_phi.DefaultView.RowFilter = "ID_sv=" + bl_thu_hoc_phi_ky_truoc.Rows(i)("ID_sv").ToString
                If bl_thu_hoc_phi.DefaultView.Count = 0 Then
                    newRow = bl_thu_hoc_phi.NewRow
                    ' ItemArray is assigned by position, so the prior table's columns must line up
                    ' in order and type with this table's leading columns. A prior table with more
                    ' columns than this one makes the assignment throw.
                    newRow.ItemArray = bl_thu_hoc_phi_ky_truoc.Rows(i).ItemArray
                    newRow("So_tien_nop") = 0
                    newRow("So_tien_mien_giam") = 0
                    newRow("So_tien_da_nop") = 0
                    newRow("So_tien_tra_lai") = 0
                    newRow("Thieu_thua") = 0
                    newRow("Thieu_thua_ky_truoc") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua")
                    newRow("Thieu_thua_cuoi_cung") = bl_thu_hoc_phi_ky_truoc.Rows(i)("Thieu_thua")
                    bl_thu_hoc_phi.Rows.Add(newRow)
                End If
            Next
            ' Clearing the filter lets the returned table's default view show every row again,
            ' including the appended ones.
            bl_thu_hoc_phi.DefaultView.RowFilter = ""
            bl_thu_hoc_phi.AcceptChanges()
            bl_thu_hoc_phi.Columns.Add("Thoi_hoc")
            thoiHoc = Load_SinhVienThoiHoc_List(ID_lops)

            For i As Integer = 0 To thoiHoc.Rows.Count - 1
                For j As Integer = 0 To bl_thu_hoc_phi.Rows.Count - 1
                    If thoiHoc.Rows(i)("ID_sv").ToString = bl_thu_hoc_phi.Rows(j)("ID_sv").ToString Then
                        bl_thu_hoc_phi.Rows(j)("Thoi_hoc") = "1"
                    End If
                Next
            Next
            Return bl_thu_hoc_phi
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The parameter is ByVal, but DataTable is a reference type, so the caller's table still gains
    ''' the three columns and any appended students.
    ''' </summary>
    Public Function TongHop_No_LePhi_Ky_Truoc(ByVal dtDanhSachSinhVien As DataTable, ByVal ID_he As Integer, ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal ID_thu_chi_list As String) As DataTable
        Try
            dtDanhSachSinhVien.Columns.Add("so_tien_nop_ky_truoc", GetType(Double))
            dtDanhSachSinhVien.Columns.Add("So_tien_da_nop_ky_truoc", GetType(Double))
            dtDanhSachSinhVien.Columns.Add("Thieu_thua_ky_truoc", GetType(Double))
            Dim objTHDAL As New TongHopHocPhi_DAL
            Dim bl_thu_hoc_phi_ky_truoc_pai_nop, bl_thu_hoc_phi_ky_truoc_da_nop, bl_thu_hoc_phi_ky_truoc_da_tra As DataTable, newRow As DataRow
            bl_thu_hoc_phi_ky_truoc_pai_nop = objTHDAL.BienLaiThu_TongHop_PhaiNop_KyTruoc_LePhi(Hoc_ky, Nam_hoc, Dot, ID_lops, ID_thu_chi_list)
            bl_thu_hoc_phi_ky_truoc_da_nop = objTHDAL.BienLaiThu_TongHop_DaNop_KyTruoc_LePhi(Hoc_ky, Nam_hoc, Dot, ID_lops, ID_thu_chi_list)
            bl_thu_hoc_phi_ky_truoc_da_tra = objTHDAL.BienLaiThu_TongHop_DaTra_KyTruoc_LePhi(Hoc_ky, Nam_hoc, Dot, ID_lops, ID_thu_chi_list)
            'them hoc sinh
            Dim rowFilterGoc As String = dtDanhSachSinhVien.DefaultView.RowFilter
            ' The caller's RowFilter is saved before this loop and restored after it, because the
            ' loop reuses the same view to test whether each student is already present.
            For i As Integer = 0 To bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView.Count - 1
                ' Only a positive payable amount adds a student. Empty, zero or negative amounts
                ' are skipped.
                If bl_thu_hoc_phi_ky_truoc_pai_nop.Rows(i)("So_tien").ToString = "" OrElse Not CDbl(bl_thu_hoc_phi_ky_truoc_pai_nop.Rows(i)("So_tien").ToString) > 0 Then Continue For
                dtDanhSachSinhVien.DefaultView.RowFilter = "ID_sv=" + bl_thu_hoc_phi_ky_truoc_pai_nop.Rows(i)("ID_sv").ToString
                If dtDanhSachSinhVien.DefaultView.Count = 0 Then
                    newRow = dtDanhSachSinhVien.NewRow
                    ' The new row copies the whole payable row by position, then So_tien_nop is
                    ' set to zero so the student starts with no current-term amount.
                    newRow.ItemArray = bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView(i).Row.ItemArray
                    newRow("So_tien_nop") = 0
                    dtDanhSachSinhVien.Rows.Add(newRow)
                End If
            Next
            dtDanhSachSinhVien.DefaultView.RowFilter = rowFilterGoc
            'tinh so tien phai nop ky truoc
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView.Count - 1
                    ' An empty cell is set to zero first, so the sum starts from 0. For example,
                    ' two matches of 100000 and 50000 give 150000.
                    If dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = 0
                    dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = CDbl(dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc_pai_nop.DefaultView(j)("So_tien").ToString)
                Next
            Next
            'tinh so tien da nop ky truoc
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView.Count - 1
                    dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc") = bl_thu_hoc_phi_ky_truoc_da_nop.DefaultView(j)("So_tien_nop")
                Next
                If dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = 0
                If dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc") = 0
                ' The balance is payable minus paid for the prior term. Both values are set to
                ' zero beforehand, so neither conversion receives an empty string.
                dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc") = CDbl(dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString) - CDbl(dtDanhSachSinhVien.Rows(i)("So_tien_da_nop_ky_truoc").ToString)
            Next
            For i As Integer = 0 To dtDanhSachSinhVien.Rows.Count - 1
                bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView.RowFilter = "ID_sv=" + dtDanhSachSinhVien.Rows(i)("ID_sv").ToString
                For j As Integer = 0 To bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView.Count - 1
                    If dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc").ToString = "" Then dtDanhSachSinhVien.Rows(i)("so_tien_nop_ky_truoc") = 0
                    If bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai").ToString = "" Then bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai") = 0
                    ' Each matching refund increases the prior balance, using the same rule as in
                    ' TongHop_No_HocPhi_KinhPhiDT_Ky_Truoc.
                    dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc") = CDbl(dtDanhSachSinhVien.Rows(i)("Thieu_thua_ky_truoc").ToString) + CDbl(bl_thu_hoc_phi_ky_truoc_da_tra.DefaultView(j)("So_tien_tra_lai").ToString)
                Next
            Next
            Return dtDanhSachSinhVien
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL table for one student unchanged.
    ''' </summary>
    Public Function Load_ThongTin_SinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Load_ThongTin_SinhVien = objTHDAL.Load_ThongTin_SinhVien(ID_sv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Used by every Thoi_hoc flagging step in this class, and each call runs its own DAL query for
    ''' the given class list.
    ''' </summary>
    Public Function Load_SinhVienThoiHoc_List(ByVal ID_lops As String) As DataTable
        Try
            Dim objTHDAL As New TongHopHocPhi_DAL
            Load_SinhVienThoiHoc_List = objTHDAL.Load_SinhVienThoiHoc_List(ID_lops)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
