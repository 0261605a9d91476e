' Computes per-group discipline statistics for one semester (Hoc_ky) and school year (Nam_hoc),
' returning one row per group with student totals and, for each entry of a chosen category table,
' a count and a percentage. The ID_he constructor loads the three category tables DMHanhVi, DMXuLy
' and DMCapKyLuat once. ThongKeXepLoaiHocTap first loads the group rows and the aggregated
' discipline records, then appends the result columns. For each group it narrows a single DataView
' with RowFilter strings from Add_Fillter and sums it through ThongKeTongSoSinhVien and
' ThongKeSoLuongTheoLoai. Timing totals and chart labels are kept on the instance between calls.
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity

Namespace Business
    ''' <summary>
    ''' The base class supplies the Load_DanhSachThongKeSinhVienTheo… loaders, each returning one
    ''' row per group; this class adds the statistic columns to those rows and fills them.
    ''' </summary>
    Public Class TuyenSinhThongke
        Inherits SinhVienThongKe
        Private mDon_vi_su_dung As String = ""
        Private mUserName As String = ""
        ''' <summary>
        ''' Starts as a default instance so the ID_he constructor can read Don_vi_su_dung through it
        ''' before replacing it with an instance built for that ID_he.
        ''' </summary>
        Private QC As New QuyCheDaoTaoCore
        Private ID_dv As String = "P1"
        Private mID_he As Integer = 0
        ''' <summary>
        ''' Category tables: the row order fixes column numbering, so the row at 0-based position
        ''' idx fills Tong_so_sv_XL{idx+1} and Tong_pt_sv_XL{idx+1}, whatever its ID.
        ''' </summary>
        Private mDMXuLy As DataTable
        Private mDMHanhVi As DataTable
        Private mDMCapKyLuat As DataTable

        ''' <summary>
        ''' Seconds summed over every ThongKeXepLoaiHocTap call since construction; only the ID_he
        ''' constructor sets them to zero.
        ''' </summary>
        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double

        ''' <summary>
        ''' Ten_lop labels of the rows last returned by ThongKeXepLoaiHocTap, in the same order as
        ''' that view.
        ''' </summary>
        Private mxNameChart As New List(Of String)

        ''' <summary>
        ''' Leaves the three category tables as Nothing, so ThongKeXepLoaiHocTap needs an instance
        ''' built with the ID_he constructor.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ID_he As Integer)
            ' Runs through the default QC from the field initializer; the next step swaps QC, so
            ' reordering these lines changes which instance the parameter is read from.
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mID_he = ID_he
            QC = New QuyCheDaoTaoCore(ID_he)
            ' Categories are read once here; later ThongKeXepLoaiHocTap calls reuse these
            ' snapshots for both column creation and filtering.
            Call Load_DanhMuc_XuLy()
            Call Load_DanhMuc_HanhVi()
            Call Load_DanhMuc_CapKyLuat()
            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub

        ''' <summary>
        ''' Returns the group table's DefaultView filtered to groups with students, plus columns
        ''' Hoc_ky, Nam_hoc and one count/percentage pair per row of the category table chosen by
        ''' loai.
        ''' </summary>
        Public Function ThongKeXepLoaiHocTap(ByVal loai As LoaiThongke, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal nhomtheo As NhomThongke) As DataView
            Dim objThongke As New DataTable

            Dim tg As DateTime
            tg = DateTime.Now
            Dim RunTime1, RunTime2 As TimeSpan

            Dim dvDulieuPhatsinh As New DataView()
            Dim idx As Integer
            Dim idx_Vipham As Integer
            Dim idx_Xuly As Integer
            Dim idx_CapKL As Integer
            Dim Tong_so_sv As Integer = 0
            ' A nhomtheo with no matching case leaves objThongke as an empty table, so the method
            ' returns an empty view.
            Select Case nhomtheo
                Case NhomThongke.Lop
                    objThongke = Load_DanhSachThongKeSinhVienTheoLop(objLop)
                Case NhomThongke.KhoaKhoaHocNganh
                    objThongke = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
                Case NhomThongke.KhoaKhoaHoc
                    objThongke = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
                Case NhomThongke.Khoa
                    objThongke = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
                Case NhomThongke.KhoaHoc
                    objThongke = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
                Case NhomThongke.Nganh
                    objThongke = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
            End Select
            ' Loads with the caller's objLop; this must happen before the loop below reuses objLop
            ' for each group row.
            dvDulieuPhatsinh = Load_KyLuatThongKeLop(Hoc_ky, Nam_hoc, objLop).DefaultView
            ' RunTime1 covers both loads above and is added to TotalSeconds_Database.
            RunTime1 = DateTime.Now - tg

            tg = DateTime.Now

            ' The columns must exist before the loop writes into them; ThongKeSoLuongTheoLoai
            ' skips any pair that is missing.
            Call Add_Columns(objThongke, loai)
            Dim r As DataRow

            For Each r In objThongke.Rows
                ' objLop now holds only the key fields of this group row; the caller's object is
                ' no longer used.
                objLop = Convert_Lop(r)
                ' Group-only filter: every discipline record of this group is summed to give the
                ' group's total.
                dvDulieuPhatsinh.RowFilter = Add_Fillter(objLop, nhomtheo)

                ' The Double sum is stored in an Integer column, then read back as the denominator
                ' for every category of this row.
                r("Tong_so_sv") = ThongKeTongSoSinhVien(dvDulieuPhatsinh)

                Tong_so_sv = r("Tong_so_sv")
                Select Case loai
                    Case LoaiThongke.ViPham
                        ' One pass per category row; idx, not ID_hanh_vi, chooses the column pair
                        ' that is filled.
                        For idx = 0 To DMHanhVi.Rows.Count - 1
                            idx_Vipham = DMHanhVi.Rows(idx)("ID_hanh_vi")
                            dvDulieuPhatsinh.RowFilter = Add_Fillter(objLop, nhomtheo, loai, idx_Vipham)
                            Call ThongKeSoLuongTheoLoai(r, dvDulieuPhatsinh, Tong_so_sv, idx)
                        Next
                    Case LoaiThongke.HinhThucXuLy
                        For idx = 0 To DMXuLy.Rows.Count - 1
                            idx_Xuly = DMXuLy.Rows(idx)("ID_xu_ly")
                            dvDulieuPhatsinh.RowFilter = Add_Fillter(objLop, nhomtheo, loai, idx_Xuly)
                            Call ThongKeSoLuongTheoLoai(r, dvDulieuPhatsinh, Tong_so_sv, idx)
                        Next
                    Case LoaiThongke.CapKyLuat
                        For idx = 0 To DMCapKyLuat.Rows.Count - 1
                            idx_CapKL = DMCapKyLuat.Rows(idx)("ID_cap")
                            dvDulieuPhatsinh.RowFilter = Add_Fillter(objLop, nhomtheo, loai, idx_CapKL)
                            Call ThongKeSoLuongTheoLoai(r, dvDulieuPhatsinh, Tong_so_sv, idx)
                        Next
                End Select
                r("Hoc_ky") = Hoc_ky
                r("Nam_hoc") = Nam_hoc
            Next
            ' Groups with a zero or null total are hidden from the returned view but remain in the
            ' table.
            objThongke.DefaultView.RowFilter = "Tong_so_sv>0"

            ' Rebuilt from the filtered view, so labels line up one-to-one with the returned rows.
            mxNameChart.Clear()
            For idx = 0 To objThongke.DefaultView.Count - 1
                ' Labels are appended to the list kept on the instance; it is cleared at the
                ' start of each call.
                mxNameChart.Add(objThongke.DefaultView(idx)("Ten_lop").ToString)
            Next
            ' RunTime2 covers column creation, every filter pass and label building.
            RunTime2 = DateTime.Now - tg
            mTotalSeconds_Database += RunTime1.TotalSeconds
            mTotalSeconds_Process += RunTime2.TotalSeconds


            Return objThongke.DefaultView
        End Function
        ''' <summary>
        ''' Adds Tong_so_sv over all rows visible through the view's current RowFilter; an empty
        ''' view gives 0.
        ''' </summary>
        Friend Function ThongKeTongSoSinhVien(ByVal dvDuieuthongke As DataView) As Double
            Dim Tong As Double = 0
            For idx As Integer = 0 To dvDuieuthongke.Count - 1
                Tong += CInt(dvDuieuthongke(idx)("Tong_so_sv"))
            Next
            Return Tong
        End Function
        ''' <summary>
        ''' Writes a category's count and share into the pair numbered idx_loai+1. Example: group
        ''' total 40, matching rows summing to 3 → Tong_so_sv_XL = 3, Tong_pt_sv_XL =
        ''' RoundUp(3/40*100, 2) = 7.5.
        ''' </summary>
        Friend Sub ThongKeSoLuongTheoLoai(ByVal dr As DataRow, ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_loai As Integer)
            Dim Ngay_tong_hop As Date
            Dim Tong_phan_tram As Double
            Dim Tong_so_SV_loai As Double = 0
            For idx As Integer = 0 To dvDuieuthongke.Count - 1
                Tong_so_SV_loai += CInt(dvDuieuthongke(idx)("Tong_so_sv"))
                ' Overwritten on each row, so the last visible row's Ngay_tong_hop is the one
                ' kept.
                Ngay_tong_hop = dvDuieuthongke(idx)("Ngay_tong_hop")
            Next
            ' With a zero total the percentage keeps its default of 0 instead of dividing by zero.
            If (Tong_so_sv > 0) Then
                Tong_phan_tram = RoundUp(Tong_so_SV_loai / Tong_so_sv * 100, 2)
            End If
            ' Column names are checked first, so an idx_loai beyond the columns Add_Columns
            ' created writes nothing.
            If dr.Table.Columns.Contains("Tong_so_sv_XL" + (idx_loai + 1).ToString) Then
                dr("Tong_so_sv_XL" + (idx_loai + 1).ToString) = Tong_so_SV_loai
            End If
            If dr.Table.Columns.Contains("Tong_pt_sv_XL" + (idx_loai + 1).ToString) Then
                dr("Tong_pt_sv_XL" + (idx_loai + 1).ToString) = Tong_phan_tram
            End If
            ' An empty view leaves Ngay_tong_hop at Date's default of year 1, which this check
            ' filters out so the row keeps its old value.
            If (Ngay_tong_hop.Year > 1900) Then dr("Ngay_tong_hop") = Ngay_tong_hop
        End Sub
        ''' <summary>
        ''' Copies only the key columns that exist in the group table; ID_he must be present, and
        ''' absent keys stay at Lop's defaults.
        ''' </summary>
        Private Function Convert_Lop(ByVal dr As DataRow) As Lop
            Dim objLop As New Lop
            objLop.ID_he = dr("ID_he")
            If dr.Table.Columns.Contains("ID_khoa") Then objLop.ID_khoa = dr("ID_khoa")
            If dr.Table.Columns.Contains("Khoa_hoc") Then objLop.Khoa_hoc = dr("Khoa_hoc")
            If dr.Table.Columns.Contains("ID_nganh") Then objLop.ID_nganh = dr("ID_nganh")
            If dr.Table.Columns.Contains("ID_chuyen_nganh") Then objLop.ID_chuyen_nganh = dr("ID_chuyen_nganh")
            If dr.Table.Columns.Contains("ID_lop") Then objLop.ID_lop = dr("ID_lop")
            Return objLop
        End Function
        ''' <summary>
        ''' Builds a DataView RowFilter matching the group's key columns, e.g. KhoaKhoaHoc with
        ''' ID_khoa 5 and Khoa_hoc 12 gives "ID_khoa=5 AND Khoa_hoc=12"; an unmatched nhomtheo gives
        ''' "1=1", which matches every row.
        ''' </summary>
        Private Function Add_Fillter(ByVal objLop As Lop, ByVal nhomtheo As NhomThongke) As String
            Add_Fillter = "1=1"
            Select Case nhomtheo
                Case NhomThongke.Lop
                    Add_Fillter = "ID_lop=" + objLop.ID_lop.ToString
                Case NhomThongke.KhoaKhoaHocNganh
                    Add_Fillter = "ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                Case NhomThongke.KhoaKhoaHoc
                    Add_Fillter = "ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                Case NhomThongke.Khoa
                    Add_Fillter = "ID_khoa=" + objLop.ID_khoa.ToString
                Case NhomThongke.KhoaHoc
                    Add_Fillter = "Khoa_hoc=" + objLop.Khoa_hoc.ToString
                Case NhomThongke.Nganh
                    Add_Fillter = "ID_nganh=" + objLop.ID_nganh.ToString
            End Select
        End Function
        ''' <summary>
        ''' Same group condition, prefixed by the category column that loai selects: ViPham →
        ''' ID_hanh_vi, HinhThucXuLy → ID_xu_ly, and any other value → ID_cap_ky_luat. Values are
        ''' concatenated without quotes, so they are compared as numbers.
        ''' </summary>
        Private Function Add_Fillter(ByVal objLop As Lop, ByVal nhomtheo As NhomThongke, ByVal loai As LoaiThongke, ByVal ID_loai As Integer) As String
            Add_Fillter = "1=1"
            Select Case nhomtheo
                Case NhomThongke.Lop
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND ID_lop=" + objLop.ID_lop.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND ID_lop=" + objLop.ID_lop.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND ID_lop=" + objLop.ID_lop.ToString
                    End If
                Case NhomThongke.KhoaKhoaHocNganh
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    End If
                Case NhomThongke.KhoaKhoaHoc
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    End If
                Case NhomThongke.Khoa
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND ID_khoa=" + objLop.ID_khoa.ToString
                    End If
                Case NhomThongke.KhoaHoc
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND Khoa_hoc=" + objLop.Khoa_hoc.ToString
                    End If
                Case NhomThongke.Nganh
                    If (loai = LoaiThongke.ViPham) Then
                        Add_Fillter = "ID_hanh_vi=" + ID_loai.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    ElseIf (loai = LoaiThongke.HinhThucXuLy) Then
                        Add_Fillter = "ID_xu_ly=" + ID_loai.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    Else
                        Add_Fillter = "ID_cap_ky_luat=" + ID_loai.ToString + " AND ID_nganh=" + objLop.ID_nganh.ToString
                    End If
            End Select
        End Function
        ''' <summary>
        ''' Adds the fixed columns only when absent, but adds the numbered pairs unconditionally;
        ''' DataColumnCollection.Add throws on a duplicate name, so the table must not already
        ''' contain Tong_so_sv_XL/Tong_pt_sv_XL columns.
        ''' </summary>
        Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal loai As LoaiThongke)
            If Not dtThongke.Columns.Contains("Tong_so_sv") Then dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))
            If Not dtThongke.Columns.Contains("Hoc_ky") Then dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
            If Not dtThongke.Columns.Contains("Nam_hoc") Then dtThongke.Columns.Add("Nam_hoc")
            Dim idx As Integer
            Select Case loai
                Case LoaiThongke.ViPham
                    For idx = 0 To DMHanhVi.Rows.Count - 1
                        ' With three categories this yields Tong_so_sv_XL1..3 and
                        ' Tong_pt_sv_XL1..3, matching idx+1 in ThongKeSoLuongTheoLoai.
                        dtThongke.Columns.Add("Tong_so_sv_XL" + (idx + 1).ToString, GetType(Integer))
                        dtThongke.Columns.Add("Tong_pt_sv_XL" + (idx + 1).ToString, GetType(Double))
                    Next
                Case LoaiThongke.HinhThucXuLy
                    For idx = 0 To DMXuLy.Rows.Count - 1
                        dtThongke.Columns.Add("Tong_so_sv_XL" + (idx + 1).ToString, GetType(Integer))
                        dtThongke.Columns.Add("Tong_pt_sv_XL" + (idx + 1).ToString, GetType(Double))
                    Next
                Case LoaiThongke.CapKyLuat
                    For idx = 0 To DMCapKyLuat.Rows.Count - 1
                        dtThongke.Columns.Add("Tong_so_sv_XL" + (idx + 1).ToString, GetType(Integer))
                        dtThongke.Columns.Add("Tong_pt_sv_XL" + (idx + 1).ToString, GetType(Double))
                    Next
            End Select

            ' Added after the category pairs, so it and Ghi_chu follow them in column order.
            If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(Date))
            If Not dtThongke.Columns.Contains("Ghi_chu") Then dtThongke.Columns.Add("Ghi_chu")
        End Sub
        ''' <summary>
        ''' Returns the aggregated discipline records for the semester, year and class given;
        ''' exceptions from the DAL are rethrown to the caller.
        ''' </summary>
        Private Function Load_KyLuatThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim myDAL As New KyLuatThongKeDAL
                Dim dt As DataTable
                dt = myDAL.Load_KyLuatThongKeLop(Hoc_ky, Nam_hoc, objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Sub Load_DanhMuc_XuLy()
            Dim myDAL As New KyLuatThongKeDAL
            mDMXuLy = myDAL.Load_DanhMuc_XuLy()
        End Sub
        Private Sub Load_DanhMuc_HanhVi()
            Dim myDAL As New KyLuatThongKeDAL
            mDMHanhVi = myDAL.Load_DanhMuc_HanhVi()
        End Sub

        Private Sub Load_DanhMuc_CapKyLuat()
            Dim myDAL As New KyLuatThongKeDAL
            mDMCapKyLuat = myDAL.Load_DanhMuc_CapKyLuat()
        End Sub

        Public Enum LoaiThongke
            ViPham = 0
            HinhThucXuLy = 1
            CapKyLuat = 2
        End Enum
        Public Enum NhomThongke
            Lop = 0
            KhoaKhoaHocNganh = 1
            KhoaKhoaHoc = 2
            Khoa = 3
            KhoaHoc = 4
            Nganh = 5
        End Enum
        ''' <summary>
        ''' The small nudge pushes exact midpoints upward before Math.Round, whose default rounds
        ''' halves to even: 2.5 at 0 digits gives 2 by itself, but 2.5000001 gives 3.
        ''' </summary>
        Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            Return Math.Round(val + 0.0000001, digits)
        End Function
#Region "Thuoc tinh"

        Public ReadOnly Property DMXuLy As DataTable
            Get
                Return mDMXuLy
            End Get
        End Property
        Public ReadOnly Property DMHanhVi As DataTable
            Get
                Return mDMHanhVi
            End Get
        End Property
        Public ReadOnly Property DMCapKyLuat As DataTable
            Get
                Return mDMCapKyLuat
            End Get
        End Property
        Public ReadOnly Property QuyChe As QuyCheDaoTaoCore
            Get
                Return QC
            End Get
        End Property

        Public Property Don_vi_su_dung As String
            Get
                Return mDon_vi_su_dung
            End Get
            Set(ByVal value As String)
                mDon_vi_su_dung = value
            End Set
        End Property
        ''' <summary>
        ''' Accumulated totals rounded to one decimal through RoundUp, e.g. 1.25 s reports as 1.3.
        ''' </summary>
        Public ReadOnly Property TotalSeconds_Database As Double
            Get
                Return RoundUp(mTotalSeconds_Database, 1)
            End Get
        End Property
        Public ReadOnly Property TotalSeconds_Process As Double
            Get
                Return RoundUp(mTotalSeconds_Process, 1)
            End Get
        End Property
        ''' <summary>
        ''' Rounds the sum of both raw totals, so it can differ by 0.1 from adding the two rounded
        ''' properties.
        ''' </summary>
        Public ReadOnly Property TotalSeconds As Double
            Get
                Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property
        ''' <summary>
        ''' Returns the live list, not a copy; the next ThongKeXepLoaiHocTap call clears and refills
        ''' it.
        ''' </summary>
        Public ReadOnly Property xNameChart As List(Of String)
            Get
                Return mxNameChart
            End Get
        End Property
#End Region

    End Class
End Namespace
