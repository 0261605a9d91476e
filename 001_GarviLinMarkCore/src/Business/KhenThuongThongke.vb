' Builds reward statistics as a DataView that holds one row per group of classes, with counts and
' percentages for each entry of a reward catalog. The constructor that takes ID_he loads both
' catalog tables, the reward-type table and the reward-level table; the parameterless constructor
' does not load them. ThongKeXepLoaiHocTap loads the group rows from the base class and the raw
' reward rows through the DAL, then adds the output columns. For each group row it filters the raw
' rows and lets ThongKeTongSoSinhVien and ThongKeSoLuongTheoLoai fill that row. Timing totals and
' chart labels are kept in fields across calls.
Namespace Business
Public Class KhenThuongThongke
    Inherits SinhVienThongKe
    Enum LoaiThongke
        LoaiKhenThuong = 0
        CapKhenThuong = 1
    End Enum

    Enum NhomThongke
        Lop = 0
        KhoaKhoaHocNganh = 1
        KhoaKhoaHoc = 2
        Khoa = 3
        KhoaHoc = 4
        Nganh = 5
    End Enum

    Private mDon_vi_su_dung As String = ""
    Private mUserName As String = ""
    Private QC As New QuyCheDaoTaoCore
    Private ID_dv As String = "P1" 'Mặc định là P1, nếu là PO thì là coppy
    Private mID_he As Integer = 0
    Private mDMLoaiKhenThuong As DataTable
    Private mDMCapKhenThuong As DataTable
    ''' <summary>
    ''' Seconds spent loading data, summed over every call to ThongKeXepLoaiHocTap since
    ''' construction; it is never reset elsewhere.
    ''' </summary>
    Private mTotalSeconds_Database As Double
    Private mTotalSeconds_Process As Double
    ''' <summary>
    ''' Labels of the group rows that have students, rebuilt by each statistics call in the order of
    ''' the returned view.
    ''' </summary>
    Private mxNameChart As New List(Of String)
    Public Sub New()

    End Sub

    Public Sub New(ByVal ID_he As Integer)
        ' Reads Don_vi_su_dung through the QC made by the field initializer, before QC is replaced
        ' by the instance built for ID_he.
        Me.mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Me.mID_he = ID_he
        QC = New QuyCheDaoTaoCore(ID_he)
        ' The catalogs must be loaded here because Add_Columns and the statistics loops size
        ' themselves by their row counts.
        Me.Load_DanhMuc_LoaiKhenThuong()
        Me.Load_DanhMuc_CapKhenThuong()
        Me.mTotalSeconds_Database = 0
        Me.mTotalSeconds_Process = 0
    End Sub

    Public Function ThongKeXepLoaiHocTap(ByVal loai As KhenThuongThongke.LoaiThongke,
                               ByVal Hoc_ky As Integer, ByVal Nam_hoc As String,
                               ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke) As DataView
        Dim dK As New DataTable
        Dim dvDieuKien As New DataView
        Dim ID_loai As Integer
        Dim ID_cap As Integer
        Dim Tong_so_sv As Integer = 0
        Dim xepLoai_idx As Integer
        Dim capKT_idx As Integer

        Dim tb1 As DateTime = DateTime.Now
        Dim span1 As TimeSpan

        Dim tb2 As DateTime
        Dim span2 As TimeSpan

        'i. Load danh sách toàn bộ lớp.
        Select Case nhomtheo
            Case KhenThuongThongke.NhomThongke.Lop
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoLop(objLop)
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHocNganh
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHoc
                'Load danh mục các lớp theo điều kiện thống kê
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
            Case KhenThuongThongke.NhomThongke.Khoa
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
            Case KhenThuongThongke.NhomThongke.KhoaHoc
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
            Case KhenThuongThongke.NhomThongke.Nganh
                dK = MyBase.Load_DanhSachThongKeSinhVienTheoNganh(objLop)
        End Select

        'ii. Load Thống kê khen thưởng
        dvDieuKien = Load_KhenThuongThongkeLop(Hoc_ky, Nam_hoc, objLop).DefaultView()
        tb2 = DateTime.Now
        ' span1 covers both loads above and is added to the database total at the end.
        span1 = tb2 - tb1
        tb1 = DateTime.Now

        '1. Tạo margin cho bảng dữ liệu thống kê học tập
        Add_Columns(dK, loai)
        'iII. Thống kê
        For Each dr As DataRow In dK.Rows
            'Tạo lớp với điều kiện thống kê
            objLop = Convert_Lop(dr)
            ' The first filter has no reward id, so the sum below counts every student of the
            ' group, which is the denominator for the percentages.
            dvDieuKien.RowFilter = Add_Fillter(objLop, nhomtheo)

            'b. Tổng số sinh viên của lớp.
            dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvDieuKien)
            Tong_so_sv = dr("Tong_so_sv")


            ' Both branches fill Tong_so_sv_XL(n)/Tong_pt_sv_XL(n), where n is the catalog row
            ' index plus one, so the column number follows catalog order, not the catalog id.
            Select Case loai
                Case LoaiThongke.LoaiKhenThuong
                    For xepLoai_idx = 0 To Me.DMLoaiKhenThuong.Rows.Count - 1
                        'c. Thống kê số lượng sinh viên theo loại khen thưởng
                        ID_loai = DMLoaiKhenThuong.Rows(xepLoai_idx)("ID_loai_kt")
                        ' For example, Lop grouping with ID_lop 15 and ID_loai 2 gives
                        ' "ID_loai_kt=2 AND ID_lop=15".
                        dvDieuKien.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_loai)
                        ThongKeSoLuongTheoLoai(dr, dvDieuKien, Tong_so_sv, xepLoai_idx)
                    Next
                Case LoaiThongke.CapKhenThuong
                    For capKT_idx = 0 To Me.DMCapKhenThuong.Rows.Count - 1
                        'c. Thống kê số lượng sinh viên theo cấp khen thưởng
                        ID_cap = DMCapKhenThuong.Rows(capKT_idx)("ID_cap")
                        dvDieuKien.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_cap)
                        ThongKeSoLuongTheoLoai(dr, dvDieuKien, Tong_so_sv, capKT_idx)
                    Next
            End Select
            'd. Gán học kỳ năm học
            dr("Hoc_ky") = Hoc_ky
            dr("Nam_hoc") = Nam_hoc
        Next
        ' The filter hides empty groups only in the returned view; dK still holds them.
        dK.DefaultView.RowFilter = "Tong_so_sv>0"
        mxNameChart.Clear()
        ' Chart labels are read from the filtered view, so they line up one-to-one with the
        ' returned rows.
        For idr As Integer = 0 To dK.DefaultView.Count - 1
            mxNameChart.Add(dK.DefaultView(idr)("Ten_lop").ToString)
        Next
        tb2 = DateTime.Now
        span2 = tb2 - tb1
        mTotalSeconds_Database = mTotalSeconds_Database + span1.TotalSeconds
        mTotalSeconds_Process = mTotalSeconds_Process + span2.TotalSeconds

        Return dK.DefaultView
    End Function

    ''' <summary>
    ''' Adds up the Tong_so_sv column of the rows visible through the current RowFilter. Each value
    ''' goes through CInt. An empty view gives 0.
    ''' </summary>
    Friend Function ThongKeTongSoSinhVien(ByVal dvDuieuthongke As DataView) As Double
        Dim tongso_sv As Double = 0
        For idr As Integer = 0 To dvDuieuthongke.Count - 1
            tongso_sv = tongso_sv + CInt(dvDuieuthongke(idr)("Tong_so_sv"))
        Next
        Return tongso_sv
    End Function

    ''' <summary>
    ''' Writes the count and percentage for the catalog entry at idx_loai into the group row.
    ''' dvDuieuthongke must already be filtered to that entry and group.
    ''' </summary>
    Friend Sub ThongKeSoLuongTheoLoai(ByVal dr As DataRow, ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_loai As Integer)

        'b. Thống kê số lượng sinh viên theo loại khen thưởng        
        Dim Ngay_tong_hop As Date
        Dim So_luong_sv As Double
        Dim Ty_le_pt_sv As Double
        So_luong_sv = 0
        For idr As Integer = 0 To dvDuieuthongke.Count - 1
            ' Ngay_tong_hop keeps the value from the last visible row; with no rows it stays at
            ' the default Date.
            So_luong_sv = So_luong_sv + CInt(dvDuieuthongke(idr)("Tong_so_sv"))
            Ngay_tong_hop = dvDuieuthongke(idr)("Ngay_tong_hop")
        Next

        'Tính phần trăm sinh viên theo koại học bổng
        If Tong_so_sv > 0 Then
            Ty_le_pt_sv = RoundUp((So_luong_sv / Tong_so_sv) * 100, 2)
        End If

        ' Columns are written only if present, so an idx_loai beyond what Add_Columns created is
        ' skipped without error.
        If dr.Table.Columns.Contains("Tong_so_sv_XL" & (idx_loai + 1).ToString) Then dr("Tong_so_sv_XL" & (idx_loai + 1).ToString) = So_luong_sv
        If dr.Table.Columns.Contains("Tong_pt_sv_XL" & (idx_loai + 1).ToString) Then dr("Tong_pt_sv_XL" & (idx_loai + 1).ToString) = Ty_le_pt_sv
        'c. Gán ngày tổng hợp thống kê
        If Ngay_tong_hop.Year > 1900 Then dr("Ngay_tong_hop") = Ngay_tong_hop
    End Sub

    ''' <summary>
    ''' ID_he is read unconditionally, so every group table must have that column; the other keys
    ''' keep their Entity.Lop defaults when their column is absent.
    ''' </summary>
    Private Function Convert_Lop(ByVal dr As DataRow) As Entity.Lop
        Dim obj As New Entity.Lop
        obj.ID_he = dr("ID_he")
        If dr.Table.Columns.Contains("ID_khoa") Then obj.ID_khoa = dr("ID_khoa")
        If dr.Table.Columns.Contains("Khoa_hoc") Then obj.Khoa_hoc = dr("Khoa_hoc")
        If dr.Table.Columns.Contains("ID_nganh") Then obj.ID_nganh = dr("ID_nganh")
        If dr.Table.Columns.Contains("ID_chuyen_nganh") Then obj.ID_chuyen_nganh = dr("ID_chuyen_nganh")
        If dr.Table.Columns.Contains("ID_lop") Then obj.ID_lop = dr("ID_lop")
        Return obj
    End Function

    ''' <summary>
    ''' Builds a DataView RowFilter on the key columns of the chosen grouping, with values written
    ''' through ToString; a value outside the enum gets "1=1", which matches every row.
    ''' </summary>
    Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke) As String
        Dim dieukien As String = "1=1"
        Select Case nhomtheo
            Case KhenThuongThongke.NhomThongke.Lop
                dieukien = "ID_lop=" & objLop.ID_lop.ToString
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHocNganh
                dieukien = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHoc
                dieukien = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case KhenThuongThongke.NhomThongke.Khoa
                dieukien = "ID_khoa=" & objLop.ID_khoa.ToString
            Case KhenThuongThongke.NhomThongke.KhoaHoc
                dieukien = "Khoa_hoc=" & objLop.Khoa_hoc.ToString
            Case KhenThuongThongke.NhomThongke.Nganh
                dieukien = "ID_nganh=" & objLop.ID_nganh.ToString
        End Select
        Return dieukien
    End Function

    ''' <summary>
    ''' Same grouping keys as the other overload, plus either ID_loai_kt or ID_cap_khen_thuong
    ''' chosen by loai, with ID_loai holding the catalog id for that column.
    ''' </summary>
    Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke, ByVal loai As KhenThuongThongke.LoaiThongke, ByVal ID_loai As Integer) As String
        Dim dieukien As String = "1=1"
        Select Case nhomtheo
            Case KhenThuongThongke.NhomThongke.Lop
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
                End If
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHocNganh
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                End If
            Case KhenThuongThongke.NhomThongke.KhoaKhoaHoc
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                End If
            Case KhenThuongThongke.NhomThongke.Khoa
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString
                End If
            Case KhenThuongThongke.NhomThongke.KhoaHoc
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                End If
            Case KhenThuongThongke.NhomThongke.Nganh
                If loai = KhenThuongThongke.LoaiThongke.LoaiKhenThuong Then
                    dieukien = "ID_loai_kt=" & ID_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                Else
                    dieukien = "ID_cap_khen_thuong=" & ID_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                End If
        End Select
        Return dieukien
    End Function

    ''' <summary>
    ''' The fixed columns are added only when missing, but the numbered pairs are added
    ''' unconditionally, so a table that already has them would make DataColumnCollection.Add throw
    ''' on the duplicate name.
    ''' </summary>
    Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal loai As KhenThuongThongke.LoaiThongke)
        Dim idx_loai As Integer
        '1. Add tổng số sinh viên
        If dtThongke.Columns.Contains("Tong_so_sv") = False Then dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))

        '2. Add Học kỳ - Năm học
        If dtThongke.Columns.Contains("Hoc_ky") = False Then dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
        If dtThongke.Columns.Contains("Nam_hoc") = False Then dtThongke.Columns.Add("Nam_hoc")

        '3. Add số lượng sinh viên theo loại khen thưởng
        Select Case loai
            Case KhenThuongThongke.LoaiThongke.LoaiKhenThuong
                ' A catalog with three rows gives Tong_so_sv_XL1..3 and Tong_pt_sv_XL1..3.
                For idx_loai = 0 To Me.DMLoaiKhenThuong.Rows.Count - 1
                    dtThongke.Columns.Add("Tong_so_sv_XL" & (idx_loai + 1).ToString, GetType(Integer))
                    dtThongke.Columns.Add("Tong_pt_sv_XL" & (idx_loai + 1).ToString, GetType(Double))
                Next
            Case KhenThuongThongke.LoaiThongke.CapKhenThuong
                For idx_loai = 0 To Me.DMCapKhenThuong.Rows.Count - 1
                    dtThongke.Columns.Add("Tong_so_sv_XL" & (idx_loai + 1).ToString, GetType(Integer))
                    dtThongke.Columns.Add("Tong_pt_sv_XL" & (idx_loai + 1).ToString, GetType(Double))
                Next
        End Select


        '4. Add ngày tổng hợp thống kê
        If dtThongke.Columns.Contains("Ngay_tong_hop") = False Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(Date))

        '5. Ghi chu
        If dtThongke.Columns.Contains("Ghi_chu") = False Then dtThongke.Columns.Add("Ghi_chu")

    End Sub


    ''' <summary>
    ''' Fetches the raw reward rows for the term, year and class filter. Any exception is passed on
    ''' to the caller.
    ''' </summary>
    Private Function Load_KhenThuongThongkeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim dal As New DBManager.KhenThuongThongKeDAL
            Dim dTable As DataTable = dal.Load_KhenThuongThongKeLop(Hoc_ky, Nam_hoc, objLop)
            Return dTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub Load_DanhMuc_LoaiKhenThuong()
        Dim dal As New DBManager.KhenThuongThongKeDAL
        Me.mDMLoaiKhenThuong = dal.Load_DanhMuc_LoaiKhenThuong()
    End Sub

    Private Sub Load_DanhMuc_CapKhenThuong()
        Dim dal As New DBManager.KhenThuongThongKeDAL
        Me.mDMCapKhenThuong = dal.Load_DanhMuc_CapKhenThuong()
    End Sub

    ''' <summary>
    ''' Adds 1e-7 before rounding so values stored just below a half still round up, e.g.
    ''' 23.3349999999 + 1e-7 rounds to 23.34 at 2 digits.
    ''' </summary>
    Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
        Return (Math.Round(val + 0.0000001, digits))
    End Function

    ''' <summary>
    ''' Filled only by the constructor that takes ID_he; its row order fixes the column numbering
    ''' for the LoaiKhenThuong kind.
    ''' </summary>
    Public ReadOnly Property DMLoaiKhenThuong() As DataTable
        Get
            Return mDMLoaiKhenThuong
        End Get
    End Property

    ''' <summary>
    ''' Row order fixes the column numbering for the CapKhenThuong kind, in the same way as
    ''' DMLoaiKhenThuong.
    ''' </summary>
    Public ReadOnly Property DMCapKhenThuong() As DataTable
        Get
            Return mDMCapKhenThuong
        End Get
    End Property

    ''' <summary>
    ''' Returns the QuyCheDaoTaoCore built for ID_he when that constructor was used, otherwise the
    ''' one from the field initializer.
    ''' </summary>
    Public ReadOnly Property QuyChe As QuyCheDaoTaoCore
        Get
            Return QC
        End Get
    End Property

    Public Property Don_vi_su_dung() As String
        Get
            Return Me.mDon_vi_su_dung
        End Get
        Set(value As String)
            Me.mDon_vi_su_dung = value
        End Set

    End Property

    ''' <summary>
    ''' Load time summed over all calls, rounded to one decimal place.
    ''' </summary>
    Public ReadOnly Property TotalSeconds_Database As Double
        Get
            Return RoundUp(mTotalSeconds_Database, 1)
        End Get
    End Property

    ''' <summary>
    ''' Time spent building the statistics after the loads, summed over all calls and rounded to one
    ''' decimal place.
    ''' </summary>
    Public ReadOnly Property TotalSeconds_Process As Double
        Get
            Return RoundUp(mTotalSeconds_Process, 1)
        End Get
    End Property
    Public ReadOnly Property TotalSeconds As Double
        Get
            ' The two raw sums are added first and rounded once, so the result can differ by 0.1
            ' from the sum of the two rounded properties.
            Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
        End Get
    End Property

    ''' <summary>
    ''' Returns the list itself, which the next statistics call clears and refills.
    ''' </summary>
    Public ReadOnly Property xNameChart As List(Of String)
        Get
            Return Me.mxNameChart
        End Get
    End Property
End Class
End Namespace
