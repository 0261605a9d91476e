' Reads student fee, receipt and debt summaries from the database for reporting. Nearly every
' public method packs its arguments into SqlParameter objects under fixed names and passes them,
' with a stored procedure name, to UDB.SelectTableSP, returning the DataTable it gives back. A few
' methods build SQL text and call UDB.SelectTable instead. The class has no fields, so the methods
' share no state and can be called in any order. getID_sv turns a typed student code into the
' numeric ID_sv that the per-student loaders expect.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Namespace DBManager
''' <summary>
''' Stateless data-access class, so a new instance can be made per call. Its methods fall into
''' families that differ mainly in which procedure they call. Variants taking Hoc_phi and Kinh_phi
''' integers pair with variants ending in _LePhi, which take ID_thu_chi_list instead. The TrongKy,
''' KyTruoc, PhaiNop, DaNop and DaTra names each select a different procedure over the same kind of
''' arguments.
''' </summary>
Public Class TongHopHocPhi_DAL

    ''' <summary>
    ''' Resolves a code typed by the user to an ID_sv, matching it against either Ma_sv or SBD. It
    ''' returns 0 when nothing matches, so callers should treat 0 as "not found" rather than as a
    ''' real ID.
    ''' </summary>
    Public Function getID_sv(ByVal Ma_sv As String) As Long
        Dim dt As New DataTable
        Dim sql As String
        ' Each single quote in the input is doubled so the value stays inside the N'...' literal.
        ' For example, O'Ha becomes N'O''Ha'. The same text is tested against both columns, so a
        ' code that equals one student's Ma_sv and another student's SBD returns several rows.
        sql = "SELECT ID_sv, Nam_nhap_hoc " & _
            " FROM svHoSoSinhVien" & _
            " WHERE Ma_sv = N'" & Replace(Ma_sv, "'", "''") & "' OR SBD=N'" & Replace(Ma_sv, "'", "''") & "'"
        ' SELECT lists ID_sv first, which is why later lines can read the ID with Item(0).
        dt = UDB.SelectTable(sql)
        If (dt.Rows.Count > 0) Then
            ' When the code matches more than one student, the view is narrowed to rows whose
            ' Nam_nhap_hoc equals the current calendar year. Rows whose Nam_nhap_hoc is NULL drop
            ' out of this filter.
            If dt.Rows.Count > 1 Then
                dt.DefaultView.RowFilter = "Nam_nhap_hoc=" & Now.Year.ToString
                ' The filtered row is used only when exactly one match remains. For example, if
                ' two rows match and only one has Nam_nhap_hoc equal to this year, that row's
                ' ID_sv is returned.
                If dt.DefaultView.Count = 1 Then
                    Return CLng(dt.DefaultView.Item(0)("ID_sv"))
                Else
                    ' Zero or several rows survive the year filter here. RowFilter changes only
                    ' DefaultView, so dt.Rows(0) is the first row of the unfiltered result, in
                    ' whatever order the query returned it, since it has no ORDER BY.
                    Return CLng(dt.Rows(0).Item(0))
                End If
            Else
                Return CLng(dt.Rows(0).Item(0))
            End If
        End If
        ' Reached only when the query returns no rows at all.
        Return 0
    End Function
    ''' <summary>
    ''' Searches students by class list, name, code or SBD through a stored procedure. All four
    ''' values are sent as strings, so the procedure decides how blanks or partial values are
    ''' matched.
    ''' </summary>
    Public Function Search_ThongTin_SinhVien(ByVal ID_lop_list As String, ByVal Ho_ten As String, ByVal Ma_sv As String, ByVal SBD As String) As DataTable
        Try
            ' A VB array declaration gives the upper bound, so pr(3) holds four slots, indexes 0
            ' to 3. Every slot must be filled before the call, or the array passes a Nothing
            ' entry.
            Dim pr(3) As SqlParameter
            pr(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            pr(1) = New SqlParameter("@Ho_ten", Ho_ten)
            pr(2) = New SqlParameter("@Ma_sv", Ma_sv)
            pr(3) = New SqlParameter("@SBD", SBD)

            ' The catch block below only rethrows, so a failure inside UDB reaches the caller as
            ' an exception, and no empty table is returned in its place.
            Return UDB.SelectTableSP("sp_svBienLaiThu_SearchSinhVien_Load", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the "to be collected" summary for a set of classes, terms and a school year.
    ''' ID_lop_list and Hoc_ky_list are passed whole as single strings, so any list format is
    ''' decided by the procedure.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChiPhaiThu(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String) As DataTable
        Try
            Dim pr(2) As SqlParameter
            pr(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            pr(1) = New SqlParameter("@Hoc_ky_list", Hoc_ky_list)
            pr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)

            ' Uses the same three arguments as Load_BaoCaoTongHopThuChi but calls the _PhaiThu
            ' procedure.
            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List_All_PhaiThu", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_sv is Integer here, while getID_sv returns Long. Passing that result narrows it, which
    ''' fails with an overflow for values above Integer.MaxValue.
    ''' </summary>
    Public Function Load_DanhsachKhoanThu_all(ByVal ID_sv As Integer) As DataTable
        Try
            Dim pr(0) As SqlParameter
            pr(0) = New SqlParameter("@ID_sv", ID_sv)

            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_Load_List_all", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Date-bounded version of Load_BaoCaoTongHopThuChi. SqlParameter infers a date-time type from
    ''' the Date values, so any time part of Tu_ngay and Den_ngay is sent as well.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChiTuNgayDenNgay(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            pr(1) = New SqlParameter("@Hoc_ky_list", Hoc_ky_list)
            pr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(3) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(4) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists the receipts of one student, keyed by ID_sv.
    ''' </summary>
    Public Function Load_BienLaiThu_SinhVien_List(ByVal ID_sv As Integer) As DataTable
        Try
            Dim pr(0) As SqlParameter
            pr(0) = New SqlParameter("@ID_sv", ID_sv)

            Return UDB.SelectTableSP("sp_svBienLaiThu_Load_List_SinhVien", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Whole-period summary with no date bounds. Its PhaiThu and TuNgayDenNgay siblings take the
    ''' same first three arguments.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChi(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String) As DataTable
        Try
            Dim pr(2) As SqlParameter
            pr(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            pr(1) = New SqlParameter("@Hoc_ky_list", Hoc_ky_list)
            pr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)

            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List_All", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Combines the date bounds of Load_BaoCaoTongHopThuChiTuNgayDenNgay with the PhaiThu
    ''' procedure.
    ''' </summary>
    Public Function Load_BaoCaoTongHopThuChiTuNgayDenNgayPhaiThu(ByVal ID_lop_list As String, ByVal Hoc_ky_list As String, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            pr(1) = New SqlParameter("@Hoc_ky_list", Hoc_ky_list)
            pr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(3) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(4) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List_All_TuNgay_DenNgay_PhaiThu", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' SELECT * returns whatever columns svLoaiThuChi has, so callers that read columns by name
    ''' depend on the table schema, not on this method.
    ''' </summary>
    Public Function Load_DanhMucLoaiThuChi_List() As DataTable
        Try
            Return UDB.SelectTable("SELECT * FROM svLoaiThuChi")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_DanhMucLoaiThuChiLePhi_List() As DataTable
        Try
            ' Keeps only rows with Thu_chi=1 whose Hoc_phi and Kinh_phi_DT flags are both 0, and
            ' returns just ID_thu_chi and Ten_thu_chi. ID_thu_chi is also the key named by the
            ' ID_thu_chi_list argument of the _LePhi methods.
            Return UDB.SelectTable("SELECT ID_thu_chi, Ten_thu_chi FROM svLoaiThuChi WHERE Thu_chi=1 AND Hoc_phi=0 AND Kinh_phi_DT=0")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the per-credit fee rates for one term, school year and ID_he.
    ''' </summary>
    Public Function Load_MucHocPhiTinChi_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_he As Integer) As DataTable
        Try
            Dim pr(2) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@ID_he", ID_he)

            Return UDB.SelectTableSP("sp_svMucHocPhiTinChi_Load", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_BienLaiThu_TheoHocKy_List(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@dsID_lop", dsID_lop)
            pr(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(3) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(4) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiThuTheoHocKy_Load_List", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Per-student summary of amounts due and paid, keyed by ID_sv like Load_DanhsachKhoanThu_all.
    ''' </summary>
    Public Function Load_TongHopKhoanThuNop(ByVal ID_sv As Integer) As DataTable
        Try
            Dim pr(0) As SqlParameter
            pr(0) = New SqlParameter("@ID_sv", ID_sv)

            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Whole-course debt summary filtered by the Hoc_phi and Kinh_phi integers and a date range. It
    ''' has no term or school-year argument.
    ''' </summary>
    Public Function TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer,
                                                          ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(1) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(2) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(3) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(4) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_ToanKhoa", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fee-type counterpart of the method above, where ID_thu_chi_list replaces the Hoc_phi and
    ''' Kinh_phi flags.
    ''' </summary>
    Public Function TongHop_No_LePhi_ToanKhoa(ByVal dsID_lops As String, ByVal ID_thu_chi_list As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(3) As SqlParameter
            pr(0) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(1) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)
            pr(2) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(3) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_ToanKhoa_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds four inputs beyond the date range: Dot, Hoc_lai and Nganh2, all integers, and the class
    ''' list ID_lops.
    ''' </summary>
    Public Function TongHop_No_HocPhi_TinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, _
                ByVal Tu_ngay As Date, _
                ByVal Den_ngay As Date, ByVal Hoc_lai As Integer, ByVal Nganh2 As Integer) As DataTable
        Try
            ' Ten parameters fill indexes 0 to 9. Their array order starts with Hoc_ky, not the
            ' argument order, and each value reaches the procedure under the name set in its
            ' SqlParameter.
            Dim pr(9) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@ID_lops", ID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(7) = New SqlParameter("@Den_ngay", Den_ngay)
            pr(8) = New SqlParameter("@Hoc_lai", Hoc_lai)
            pr(9) = New SqlParameter("@Nganh2", Nganh2)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_TinChi_TrongKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function TongHop_No_HocPhi_MonTinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, _
                ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Tu_ngay_hoc As Date, ByVal Den_ngay_hoc As Date) As DataTable
        Try
            Dim pr(9) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@ID_lops", ID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(7) = New SqlParameter("@Den_ngay", Den_ngay)
            pr(8) = New SqlParameter("@Tu_ngay_hoc", Tu_ngay_hoc)
            pr(9) = New SqlParameter("@Den_ngay_hoc", Den_ngay_hoc)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_MonTinChi_TrongKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same ten arguments and parameter names as TongHop_No_HocPhi_MonTinChi_TrongKy; only the
    ''' procedure differs, the RutMonTinChi one.
    ''' </summary>
    Public Function TongHop_Rut_MonTinChi_TrongKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, _
                ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Tu_ngay_hoc As Date, ByVal Den_ngay_hoc As Date) As DataTable
        Try
            Dim pr(9) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@ID_lops", ID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(7) = New SqlParameter("@Den_ngay", Den_ngay)
            pr(8) = New SqlParameter("@Tu_ngay_hoc", Tu_ngay_hoc)
            pr(9) = New SqlParameter("@Den_ngay_hoc", Den_ngay_hoc)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_RutMonTinChi_TrongKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function TongHop_TinhHinh_ThuHocPhi_TrongKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, _
                ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(7) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(7) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_TinhHinh_ThuHocPhi_TrongKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same eight arguments and parameter names as TongHop_TinhHinh_ThuHocPhi_TrongKy, sent to the
    ''' No_TrongKy procedure.
    ''' </summary>
    Public Function BienLaiThu_TongHop_No_TrongKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, _
                ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(7) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(7) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_TrongKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Previous-term debt uses no date range. Only term, year, Dot, classes and the two flags are
    ''' sent.
    ''' </summary>
    Public Function BienLaiThu_TongHop_No_KyTruoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_KyTruoc", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Credit-based previous-term debt. Hoc_lai and Nganh2 are passed as in
    ''' TongHop_No_HocPhi_TinChi_TrongKy, but there are no dates.
    ''' </summary>
    Public Function BienLaiThu_TongHop_No_HocPhi_TinChi_KyTruoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Hoc_lai As Integer, ByVal Nganh2 As Integer) As DataTable
        Try
            Dim pr(7) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)
            pr(6) = New SqlParameter("@Hoc_lai", Hoc_lai)
            pr(7) = New SqlParameter("@Nganh2", Nganh2)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_HocPhi_TinChi_KyTruoc", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fee-type version of BienLaiThu_TongHop_No_TrongKy: ID_thu_chi_list takes the place of
    ''' Hoc_phi and Kinh_phi, and the date range is kept.
    ''' </summary>
    Public Function BienLaiThu_TongHop_No_TrongKy_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String,
                                                       ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim pr(6) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)
            pr(5) = New SqlParameter("@Tu_ngay", Tu_ngay)
            pr(6) = New SqlParameter("@Den_ngay", Den_ngay)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_TrongKy_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Previous-term fee-type debt, with five parameters at indexes 0 to 4 and no dates.
    ''' </summary>
    Public Function BienLaiThu_TongHop_No_KyTruoc_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_KyTruoc_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Amount due for the selected term, restricted to the fee types in ID_thu_chi_list.
    ''' </summary>
    Public Function BienLaiThu_TongHop_PhaiNop_TheoKy_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_PhaiNop_TheoKy_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Amount due for earlier terms, filtered by the Hoc_phi and Kinh_phi flags instead of a
    ''' fee-type list.
    ''' </summary>
    Public Function BienLaiThu_TongHop_PhaiNop_KyTruoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fee-type counterpart of BienLaiThu_TongHop_PhaiNop_KyTruoc, using the same five-argument
    ''' pattern as the other _LePhi methods.
    ''' </summary>
    Public Function BienLaiThu_TongHop_PhaiNop_KyTruoc_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_PhaiNop_KyTruoc_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'DA NOP
    Public Function BienLaiThu_TongHop_DaNop_TheoKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        ' This method and the next three cover amounts already paid. Each takes term, year, Dot
        ' and classes, plus either the two flags or a fee-type list, and no dates.
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_DaNop_TheoKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Paid amounts for the selected term, limited to the listed fee types.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaNop_TheoKy_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_DaNop_TheoKy_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Paid amounts from earlier terms, filtered by the Hoc_phi and Kinh_phi flags.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaNop_KyTruoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_DaNop_KyTruoc", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Paid amounts from earlier terms for the listed fee types.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaNop_KyTruoc_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_DaNop_KyTruoc_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Although the method name says DaTra, it calls sp_svBienLaiTongHopDaChiHocPhi_TheoKy. Search
    ''' for that procedure name, not the method name, when tracing it in the database.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaTra_TheoKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiTongHopDaChiHocPhi_TheoKy", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fee-type version of the DaTra term summary, routed to the _LePhi variant of the same
    ''' DaChiHocPhi procedure.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaTra_TheoKy_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiTongHopDaChiHocPhi_TheoKy_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Earlier-term DaTra summary, filtered by the Hoc_phi and Kinh_phi flags.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaTra_KyTruoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer) As DataTable
        Try
            Dim pr(5) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@Hoc_phi", Hoc_phi)
            pr(5) = New SqlParameter("@Kinh_phi", Kinh_phi)

            Return UDB.SelectTableSP("sp_svBienLaiTongHopDaChiHocPhi_KyTruoc", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Earlier-term DaTra summary for the listed fee types. It follows the same five-parameter
    ''' layout as the other _LePhi methods.
    ''' </summary>
    Public Function BienLaiThu_TongHop_DaTra_KyTruoc_LePhi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal dsID_lops As String, ByVal ID_thu_chi_list As String) As DataTable
        Try
            Dim pr(4) As SqlParameter
            pr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            pr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            pr(2) = New SqlParameter("@Dot", Dot)
            pr(3) = New SqlParameter("@dsID_lops", dsID_lops)
            pr(4) = New SqlParameter("@ID_thu_chi_list", ID_thu_chi_list)

            Return UDB.SelectTableSP("sp_svBienLaiTongHopDaChiHocPhi_KyTruoc_LePhi", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads one student's details for the receipt screens, keyed by ID_sv. An ID of 0 from
    ''' getID_sv is sent as is.
    ''' </summary>
    Public Function Load_ThongTin_SinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            Dim pr(0) As SqlParameter
            pr(0) = New SqlParameter("@ID_sv", ID_sv)

            Return UDB.SelectTableSP("sp_svBienLaiThu_ThongTinSinhVien_Load", pr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists records from svQuyetDinhThoiHocChiTiet whose ID_lop_cu is one of the given classes,
    ''' leaving out students who still appear in svDanhSach under any of those same classes.
    ''' </summary>
    Public Function Load_SinhVienThoiHoc_List(ByVal ID_lops As String) As DataTable
        Try
            ' Removes every character except digits, commas and whitespace, and turns Nothing into
            ' an empty string, before the list goes into the SQL text. For example, "12, 7;x"
            ' becomes "12, 7".
            Dim safeIDs As String = System.Text.RegularExpressions.Regex.Replace(If(ID_lops, ""), "[^0-9,\s]", "")
            ' The same cleaned list fills both IN clauses. If nothing survives the cleaning, the
            ' text contains IN (), which SQL Server rejects, and the error is rethrown to the
            ' caller.
            Dim sql As String = "SELECT * FROM svQuyetDinhThoiHocChiTiet WHERE ID_lop_cu IN (" & _
            safeIDs & ") AND NOT ID_sv IN (SELECT ID_sv FROM svDanhSach WHERE ID_lop IN(" & safeIDs & "))"

            Return UDB.SelectTable(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
