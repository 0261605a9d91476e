' Builds per-group student profile statistics as DataTables for display and charting, inside the
' Business namespace. The constructor loads a category table (gender, ethnicity, age and so on)
' into mDMLoaiThongKe. ThongKeHoSoSinhVien then loads one grouping table and one detail table
' through HoSoSinhVienThongKeDAL. For every group row and every category it sets a RowFilter on
' the detail view and writes the count and percentage into numbered columns. Time spent loading
' and processing is added to running totals, and the visible group names are kept in mxNameChart
' for a chart.
Namespace Business
Public Class HoSoSinhVienThongke
    Inherits SinhVienThongKe
    ''' <summary>
    ''' The numeric value of each member matters: filters look up the detail column
    ''' "ID_loai_thong_ke" followed by value+1. For example, DoTuoi (5) reads ID_loai_thong_ke6 and
    ''' TonGiao (2) reads ID_loai_thong_ke3, so renumbering members changes which column is read.
    ''' </summary>
    Public Enum LoaiThongke
        GioiTinh = 0
        DanToc = 1
        TonGiao = 2
        KhuVuc = 3
        QuocTich = 4
        DoTuoi = 5
        DTChinhSach = 6
        DTTroCap = 7
        ThanhPhan = 8
        NhomDT = 9
    End Enum
    ''' <summary>
    ''' TinhTP, QuanHuyen and XaPhuong take a separate path in ThongKeHoSoSinhVien. They use the
    ''' group row's own total and filter on ID_tinh, ID_huyen or ID_xa, not on class or faculty
    ''' keys.
    ''' </summary>
    Public Enum NhomThongke
        Lop = 0
        KhoaKhoaHocNganh = 1
        KhoaKhoaHoc = 2
        Khoa = 3
        KhoaHoc = 4
        Nganh = 5
        HeDaoTao = 6
        TinhTP = 7
        QuanHuyen = 8
        XaPhuong = 9
    End Enum

    Private mDon_vi_su_dung As String = ""
    Private mUserName As String = ""
    Private QC As New QuyCheDaoTaoCore
    Private ID_dv As String = "P1"
    Private mID_he As Integer = 0

    ''' <summary>
    ''' Category rows (ID_loai, Ten_loai) for the chosen statistic. Row index i maps to result
    ''' columns Tong_so_sv{i+1} and Tong_pt_sv{i+1}. It is set only by the parameterized
    ''' constructor.
    ''' </summary>
    Private mDMLoaiThongKe As DataTable
    ''' <summary>
    ''' Running totals in seconds across every ThongKeHoSoSinhVien call on this instance. They are
    ''' reset to zero only in the parameterized constructor.
    ''' </summary>
    Private mTotalSeconds_Database As Double
    Private mTotalSeconds_Process As Double
    Private mxNameChart As New System.Collections.Generic.List(Of String)
    ''' <summary>
    ''' Leaves mDMLoaiThongKe unset, so ThongKeHoSoSinhVien needs an instance made with the other
    ''' constructor, because it reads DMLoaiThongKe.Rows.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal ID_he As Integer, ByVal loai As LoaiThongke)
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        mID_he = ID_he
        ' Only one category table is loaded, so the loai later passed to ThongKeHoSoSinhVien must
        ' match this one. Otherwise filters pair one statistic's column with another statistic's
        ' IDs.
        Select Case loai
            Case LoaiThongke.GioiTinh
                Load_DanhMuc_GioiTinh()
            Case LoaiThongke.DanToc
                Load_DanhMuc_DanToc()
            Case LoaiThongke.TonGiao
                Load_DanhMuc_TonGiao()
            Case LoaiThongke.QuocTich
                Load_DanhMuc_QuocTich()
            Case LoaiThongke.KhuVuc
                Load_DanhMuc_KhuVuc()
            Case LoaiThongke.DoTuoi
                Load_DanhMuc_DoTuoi()
            Case LoaiThongke.DTChinhSach
                Load_DanhMuc_DTChinhSach()
            Case LoaiThongke.DTTroCap
                Load_DanhMuc_DTTroCap()
            Case LoaiThongke.ThanhPhan
                Load_DanhMuc_ThanhPhan()
            Case LoaiThongke.NhomDT
                Load_DanhMuc_NhomDT()
        End Select
        mTotalSeconds_Database = 0
        mTotalSeconds_Process = 0
    End Sub

#Region "Chuc nang"
    ''' <summary>
    ''' Produces one row per group with a total and, for each category, a count and a percentage,
    ''' then returns the table's DefaultView filtered to groups with students. The grouping table
    ''' sets the rows, and the detail view supplies the counts.
    ''' </summary>
    Public Function ThongKeHoSoSinhVien(ByVal loai As LoaiThongke, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, _
                                 ByVal nhomtheo As NhomThongke) As DataView
        Dim dtThongke As New DataTable
        Dim dvThongke As New DataView
        Dim Tong_so_sv As Integer = 0
        Dim time_start As Date = Date.Now
        Select Case nhomtheo
            Case NhomThongke.Lop
                dtThongke = Load_DanhSachThongKeSinhVienTheoLop(objLop)
            Case NhomThongke.KhoaKhoaHocNganh
                dtThongke = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
            Case NhomThongke.KhoaKhoaHoc
                dtThongke = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
            Case NhomThongke.Khoa
                dtThongke = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
            Case NhomThongke.KhoaHoc
                dtThongke = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
            Case NhomThongke.Nganh
                dtThongke = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
            Case NhomThongke.HeDaoTao
                dtThongke = Load_DanhSachThongKeSinhVienTheoHeDaoTao(objLop)
            Case NhomThongke.TinhTP
                dtThongke = Load_DanhSachThongKeSinhVienTheoTinhTP(objLop)
            Case NhomThongke.QuanHuyen
                dtThongke = Load_DanhSachThongKeSinhVienTheoQuanHuyen(objLop)
            Case NhomThongke.XaPhuong
                dtThongke = Load_DanhSachThongKeSinhVienTheoXaPhuong(objLop)
        End Select
        ' Policy and subsidy statistics depend on term and year. Every other statistic reads the
        ' general profile data, which ignores Hoc_ky and Nam_hoc here.
        If loai = LoaiThongke.DTChinhSach Then
            dvThongke = Load_DoiTuongChinhSachThongKeLop(Hoc_ky, Nam_hoc, objLop).DefaultView
        ElseIf loai = LoaiThongke.DTTroCap Then
            dvThongke = Load_DoiTuongTroCapThongKeLop(Hoc_ky, Nam_hoc, objLop).DefaultView
        Else
            dvThongke = Load_HoSoSinhVienThongKeLop(objLop).DefaultView
        End If
        ' This first interval covers both DAL loads and is counted as database time. The clock
        ' restarts for the in-memory processing phase.
        Dim timespan1 As TimeSpan = System.DateTime.Now - time_start
        time_start = Date.Now
        Add_Columns(dtThongke, loai)
        For Each dr As DataRow In dtThongke.Rows
            ' For geographic groups the total comes straight from the grouping row, so the loaded
            ' table must already hold Tong_so_sv for those rows.
            If nhomtheo = NhomThongke.TinhTP Or nhomtheo = NhomThongke.QuanHuyen Or nhomtheo = NhomThongke.XaPhuong Then
                Tong_so_sv = dr("Tong_so_sv")
            Else
                ' Rebuilds a Lop from the group row's key columns. Its filter narrows the detail
                ' view to that group before totalling, so the filter must be set before
                ' ThongKeTongSoSinhVien runs.
                objLop = Convert_Lop(dr)
                dvThongke.RowFilter = Add_Fillter(objLop, nhomtheo)
                dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvThongke)
                Tong_so_sv = dr("Tong_so_sv")
            End If
            Dim ID_loai As String
            For i As Integer = 0 To DMLoaiThongKe.Rows.Count - 1
                ID_loai = DMLoaiThongKe.Rows(i)("ID_loai").ToString
                If nhomtheo = NhomThongke.TinhTP Or nhomtheo = NhomThongke.QuanHuyen Or nhomtheo = NhomThongke.XaPhuong Then
                    ' Religion IDs are compared as quoted strings. Other categories go through the
                    ' Integer overload, whose ID_loai parameter receives the string ID_loai.
                    If loai = LoaiThongke.TonGiao Then
                        dvThongke.RowFilter = "ID_loai_thong_ke" & (CInt(loai) + 1).ToString & "='" & ID_loai & "' AND " & Add_FillterTinh(nhomtheo, dr("ID").ToString)
                    Else
                        dvThongke.RowFilter = Add_FillterTinh(dr("ID"), nhomtheo, loai, ID_loai)
                    End If
                Else
                    dvThongke.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_loai)
                End If
                ' The same dvThongke is reused. Each iteration replaces its RowFilter, then sums
                ' the rows that remain for category i.
                ThongKeSoLuongTheoLoai(dr, dvThongke, Tong_so_sv, i)
            Next
            dr("Hoc_ky") = Hoc_ky
            dr("Nam_hoc") = Nam_hoc
        Next
        ' Zero-total groups stay in dtThongke but are hidden from the returned view and from the
        ' chart names. The caller therefore sees only groups that have students.
        dtThongke.DefaultView.RowFilter = "Tong_so_sv>0"
        mxNameChart.Clear()
        ' Each row of the grouping table must have a Ten_lop column, whatever the grouping,
        ' because the chart labels read it.
        For i As Integer = 0 To dtThongke.DefaultView.Count - 1
            ' mxNameChart is cleared above, so it holds only this call's names.
            mxNameChart.Add(dtThongke.DefaultView(i).Item("Ten_lop").ToString)
        Next

        Dim timespan2 As TimeSpan = System.DateTime.Now - time_start
        mTotalSeconds_Database += timespan1.TotalSeconds
        mTotalSeconds_Process += timespan2.TotalSeconds
        Return dtThongke.DefaultView
    End Function
    ''' <summary>
    ''' Sums Tong_so_sv over the view's current filtered rows, converting each with CInt. An empty
    ''' view gives 0.
    ''' </summary>
    Friend Function ThongKeTongSoSinhVien(ByVal dvDuieuthongke As DataView) As Double
        Dim Tong_so_sv As Double = 0
        For i As Integer = 0 To dvDuieuthongke.Count - 1
            Tong_so_sv = Tong_so_sv + CInt(dvDuieuthongke(i)("Tong_so_sv"))
        Next
        Return Tong_so_sv
    End Function
    ''' <summary>
    ''' Sums the filtered rows into a count for category idx_loai and computes its share of
    ''' Tong_so_sv as a percentage. Example: 3 out of 7 gives 42.857… plus 0.0000001, rounded to
    ''' 42.86.
    ''' </summary>
    Friend Sub ThongKeSoLuongTheoLoai(ByVal dr As DataRow, ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_loai As Integer)
        Dim Tong_so_sv_theo_tung_loai As Double
        Dim ty_le_sv As Double
        Dim ngay_tong_hop As Date
        For i As Integer = 0 To dvDuieuthongke.Count - 1
            Tong_so_sv_theo_tung_loai = Tong_so_sv_theo_tung_loai + CInt(dvDuieuthongke(i)("Tong_so_sv"))
            ' Each pass overwrites the date, so the value kept is from the last row in the view's
            ' order.
            ngay_tong_hop = dvDuieuthongke(i)("Ngay_tong_hop")
        Next
        ' With a zero total the percentage stays 0, which avoids dividing by zero.
        If Tong_so_sv > 0 Then
            ty_le_sv = RoundUp(Tong_so_sv_theo_tung_loai / Tong_so_sv * 100, 2)
        End If
        ' Writes happen only when Add_Columns created the numbered columns, so an index past the
        ' category table is ignored silently.
        If dr.Table.Columns.Contains("Tong_so_sv" & (idx_loai + 1).ToString) Then
            dr("Tong_so_sv" & (idx_loai + 1).ToString) = Tong_so_sv_theo_tung_loai
        End If
        If dr.Table.Columns.Contains("Tong_pt_sv" & (idx_loai + 1).ToString) Then
            dr("Tong_pt_sv" & (idx_loai + 1).ToString) = ty_le_sv
        End If
        ' An empty view leaves ngay_tong_hop at the default Date, year 1. This check keeps that
        ' default from overwriting a date set earlier.
        If ngay_tong_hop.Year > 1900 Then
            dr("Ngay_tong_hop") = ngay_tong_hop
        End If
    End Sub
    ''' <summary>
    ''' ID_he must exist in the row. The other keys are copied only when the grouping table has
    ''' them, otherwise they keep Lop's defaults.
    ''' </summary>
    Private Function Convert_Lop(ByVal dr As DataRow) As Entity.Lop
        Dim objLop As New Entity.Lop
        objLop.ID_he = dr("ID_he")
        If dr.Table.Columns.Contains("ID_khoa") Then
            objLop.ID_khoa = dr("ID_khoa")
        End If
        If dr.Table.Columns.Contains("Khoa_hoc") Then
            objLop.Khoa_hoc = dr("Khoa_hoc")
        End If
        If dr.Table.Columns.Contains("ID_nganh") Then
            objLop.ID_nganh = dr("ID_nganh")
        End If
        If dr.Table.Columns.Contains("ID_chuyen_nganh") Then
            objLop.ID_chuyen_nganh = dr("ID_chuyen_nganh")
        End If
        If dr.Table.Columns.Contains("ID_lop") Then
            objLop.ID_lop = dr("ID_lop")
        End If
        Return objLop
    End Function
    ''' <summary>
    ''' Builds the filter that selects one group's detail rows from its key values. Any grouping not
    ''' listed returns "1=1", which matches all rows.
    ''' </summary>
    Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke) As String
        Dim strbuil = "1=1"
        Select Case nhomtheo
            Case NhomThongke.Lop
                strbuil = "ID_lop=" & objLop.ID_lop.ToString
            Case NhomThongke.KhoaKhoaHocNganh
                strbuil = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
            Case NhomThongke.KhoaKhoaHoc
                strbuil = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case NhomThongke.Khoa
                strbuil = "ID_khoa=" & objLop.ID_khoa.ToString
            Case NhomThongke.KhoaHoc
                strbuil = "Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case NhomThongke.Nganh
                strbuil = "ID_nganh=" & objLop.ID_nganh.ToString
            Case NhomThongke.HeDaoTao
                strbuil = "ID_he=" & objLop.ID_he.ToString
        End Select
        Return strbuil
    End Function
    ''' <summary>
    ''' Same group filter as the two-argument overload, prefixed with the category condition.
    ''' Example: DoTuoi with ID_loai "20" and Khoa gives "ID_loai_thong_ke6=20 AND ID_khoa=…".
    ''' </summary>
    Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke, ByVal loai As LoaiThongke, ByVal ID_loai As String) As String
        Dim strbuil = "1=1"
        Dim str As String
        Dim id_LTK As Integer
        id_LTK = loai + 1
        str = ""
        Dim dau_dieu_kien As String = "="
        ' Age category 25 stands for 25 and older in Load_DanhMuc_DoTuoi, so its condition becomes
        ' ">=" and not "=".
        If loai = LoaiThongke.DoTuoi AndAlso ID_loai = "25" Then dau_dieu_kien = ">="
        If loai = LoaiThongke.TonGiao Then
            str = "ID_loai_thong_ke" & id_LTK.ToString & dau_dieu_kien & "'" & ID_loai.ToString & "'"
        Else
            str = "ID_loai_thong_ke" & id_LTK.ToString & dau_dieu_kien & ID_loai.ToString
        End If
        Select Case nhomtheo
            Case NhomThongke.Lop
                strbuil = str & " AND ID_lop=" & objLop.ID_lop.ToString
            Case NhomThongke.KhoaKhoaHocNganh
                strbuil = str & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
            Case NhomThongke.KhoaKhoaHoc
                strbuil = str & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case NhomThongke.Khoa
                strbuil = str & " AND ID_khoa=" & objLop.ID_khoa.ToString
            Case NhomThongke.KhoaHoc
                strbuil = str & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case NhomThongke.Nganh
                strbuil = str & " AND ID_nganh=" & objLop.ID_nganh.ToString
            Case NhomThongke.HeDaoTao
                strbuil = str & " AND ID_he=" & objLop.ID_he.ToString
        End Select
        Return strbuil
    End Function
    ''' <summary>
    ''' Geographic filter without a category condition, with the ID quoted as a string. Groupings
    ''' other than the three regions give "1=1".
    ''' </summary>
    Private Function Add_FillterTinh(ByVal nhomtheo As NhomThongke, ByVal ID As String) As String
        Dim strbuil = "1=1"
        Select Case nhomtheo
            Case NhomThongke.TinhTP
                strbuil = "ID_tinh='" & ID & "'"
            Case NhomThongke.QuanHuyen
                strbuil = "ID_huyen='" & ID & "'"
            Case NhomThongke.XaPhuong
                strbuil = "ID_xa='" & ID & "'"
        End Select
        Return strbuil
    End Function
    ''' <summary>
    ''' Geographic filter with an unquoted numeric category condition. Example: DoTuoi, ID_loai 25,
    ''' TinhTP gives "ID_loai_thong_ke6&gt;=25 AND ID_tinh='…'".
    ''' </summary>
    Private Function Add_FillterTinh(ByVal ID As String, ByVal nhomtheo As NhomThongke, ByVal loai As LoaiThongke, ByVal ID_loai As Integer) As String
        Dim strbuil = "1=1"
        Dim id_LTK As Integer
        id_LTK = loai
        Dim dau_dieu_kien As String = "="
        If loai = LoaiThongke.DoTuoi And ID_loai = 25 Then dau_dieu_kien = ">="
        id_LTK = id_LTK + 1
        Select Case nhomtheo
            Case NhomThongke.TinhTP
                strbuil = "ID_loai_thong_ke" & id_LTK.ToString & dau_dieu_kien & ID_loai.ToString & " AND ID_tinh='" & ID & "'"
            Case NhomThongke.QuanHuyen
                strbuil = "ID_loai_thong_ke" & id_LTK.ToString & dau_dieu_kien & ID_loai.ToString & " AND ID_huyen='" & ID & "'"
            Case NhomThongke.XaPhuong
                strbuil = "ID_loai_thong_ke" & id_LTK.ToString & dau_dieu_kien & ID_loai.ToString & " AND ID_xa='" & ID & "'"
        End Select
        Return strbuil
    End Function
    ''' <summary>
    ''' The numbered per-category columns are added without a Contains check. The table passed in
    ''' must not already have them, because DataColumnCollection.Add throws on a duplicate name.
    ''' </summary>
    Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal loai As LoaiThongke)
        If Not dtThongke.Columns.Contains("Tong_so_sv") Then
            dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))
        End If
        If Not dtThongke.Columns.Contains("Hoc_ky") Then
            dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
        End If
        If Not dtThongke.Columns.Contains("Nam_hoc") Then
            dtThongke.Columns.Add("Nam_hoc")
        End If
        ' Column numbers follow the category table's row order, which ThongKeSoLuongTheoLoai
        ' relies on through idx_loai.
        For i As Integer = 0 To DMLoaiThongKe.Rows.Count - 1
            dtThongke.Columns.Add("Tong_so_sv" & (i + 1).ToString, GetType(Integer))
            dtThongke.Columns.Add("Tong_pt_sv" & (i + 1).ToString, GetType(Double))
        Next
        If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then
            dtThongke.Columns.Add("Ngay_tong_hop", GetType(DateTime))
        End If
        If Not dtThongke.Columns.Contains("Ghi_chu") Then
            dtThongke.Columns.Add("Ghi_chu")
        End If
    End Sub
#End Region

#Region "Load data"
    ''' <summary>
    ''' The three detail loaders create a new DAL object per call and return its table, which
    ''' ThongKeHoSoSinhVien uses through DefaultView.
    ''' </summary>
    Private Function Load_HoSoSinhVienThongKeLop(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
            Return mDALHoSoSinhVienThongKe.Load_HoSoSinhVienThongKeLop(objLop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Load_DoiTuongChinhSachThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
            Return mDALHoSoSinhVienThongKe.Load_DoiTuongChinhSachThongKeLop(Hoc_ky, Nam_hoc, objLop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Load_DoiTuongTroCapThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
            Return mDALHoSoSinhVienThongKe.Load_DoiTuongTroCapThongKeLop(Hoc_ky, Nam_hoc, objLop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub Load_DanhMuc_GioiTinh()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_GioiTinh
    End Sub
    Private Sub Load_DanhMuc_DanToc()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_DanToc
    End Sub
    Private Sub Load_DanhMuc_TonGiao()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_TonGiao
    End Sub
    Private Sub Load_DanhMuc_QuocTich()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_QuocTich
    End Sub
    Private Sub Load_DanhMuc_KhuVuc()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_KhuVuc
    End Sub
    ''' <summary>
    ''' Age categories are built in memory, not loaded: IDs 17 to 24 with their own number as the
    ''' name, then 25 named "&gt;=25".
    ''' </summary>
    Private Sub Load_DanhMuc_DoTuoi()
        mDMLoaiThongKe = New DataTable
        mDMLoaiThongKe.Columns.Add("ID_loai", GetType(Integer))
        mDMLoaiThongKe.Columns.Add("Ten_loai")
        Dim dr As DataRow
        For i As Integer = 17 To 25
            dr = mDMLoaiThongKe.NewRow
            dr("ID_loai") = i
            If i < 25 Then
                dr("Ten_loai") = i
            Else
                dr("Ten_loai") = ">=25"
            End If
            mDMLoaiThongKe.Rows.Add(dr)
        Next
        ' AcceptChanges marks the built rows as unchanged, so the table looks like a freshly
        ' loaded catalogue.
        mDMLoaiThongKe.AcceptChanges()
    End Sub
    Private Sub Load_DanhMuc_DTChinhSach()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_DTChinhSach
    End Sub
    Private Sub Load_DanhMuc_DTTroCap()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_DTTroCap
    End Sub
    Private Sub Load_DanhMuc_ThanhPhan()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_ThanhPhan
    End Sub
    Private Sub Load_DanhMuc_NhomDT()
        Dim mDALHoSoSinhVienThongKe As New DBManager.HoSoSinhVienThongKeDAL
        mDMLoaiThongKe = mDALHoSoSinhVienThongKe.Load_DanhMuc_NhomDT
    End Sub
#End Region
    ''' <summary>
    ''' Math.Round uses banker's rounding by default. The tiny offset pushes exact halves upward, so
    ''' 12.125 becomes 12.13, not 12.12. Values already above a half are unaffected.
    ''' </summary>
    Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
        Return Math.Round(val + 0.0000001, digits)
    End Function
#Region "Properties"
    Public ReadOnly Property DMLoaiThongKe() As DataTable
        Get
            Return mDMLoaiThongKe
        End Get
    End Property
    Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
        Get
            Return QC
        End Get
    End Property
    ''' <summary>
    ''' The constructor fills this from the Don_vi_su_dung parameter read through QC. The setter can
    ''' override it afterwards.
    ''' </summary>
    Public Property Don_vi_su_dung() As String
        Get
            Return mDon_vi_su_dung
        End Get
        Set(ByVal Value As String)
            mDon_vi_su_dung = Value
        End Set
    End Property
    ''' <summary>
    ''' Accumulated time rounded to one decimal. The raw sum keeps full precision across calls.
    ''' </summary>
    Public ReadOnly Property TotalSeconds_Database() As Double
        Get
            Return RoundUp(mTotalSeconds_Database, 1)
        End Get
    End Property
    Public ReadOnly Property TotalSeconds_Process() As Double
        Get
            Return RoundUp(mTotalSeconds_Process, 1)
        End Get
    End Property
    Public ReadOnly Property TotalSeconds() As Double
        Get
            Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
        End Get
    End Property
    ''' <summary>
    ''' Returns the live list, not a copy, so the next ThongKeHoSoSinhVien call clears and refills
    ''' what the caller holds.
    ''' </summary>
    Public ReadOnly Property xNameChart() As System.Collections.Generic.List(Of String)
        Get
            Return mxNameChart
        End Get
    End Property
#End Region
End Class
End Namespace
