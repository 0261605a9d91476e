' Builds a statistics table that counts students per XepLoaiRenLuyen score band for each group of
' classes. ThongKeXepLoaiRenLuyen first loads the group rows through SinhVienThongKe and the
' scored rows for a term, a year or the whole course through DiemRenLuyenDAL. It then adds count
' and percentage columns for each band to the group table. For every group and band it filters the
' scored rows and lets ThongKeXepLoai write the totals into that group's row. The band list is
' loaded only by the ID_he constructor, and the timing totals build up across calls on the same
' instance.
Imports System.Collections.Generic
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity

Namespace Business
    Public Class DiemRenLuyenThongKe
        Inherits SinhVienThongKe
        Public Enum ThangDiem
            Thang10 = 0
            Thang4 = 1
        End Enum
        ''' <summary>
        ''' Chooses which DAL load runs: HocKy uses both Hoc_ky and Nam_hoc, NamHoc uses only
        ''' Nam_hoc, and ToanKhoa uses neither.
        ''' </summary>
        Public Enum KyThongke
            HocKy = 0
            NamHoc = 1
            ToanKhoa = 2
        End Enum
        ''' <summary>
        ''' Each value picks both the group loader in ThongKeXepLoaiRenLuyen and the filter columns
        ''' in Add_Fillter, so the two Select Case blocks must stay in step.
        ''' </summary>
        Public Enum NhomThongke
            Lop = 0
            KhoaKhoaHocNganh = 1
            KhoaKhoaHoc = 2
            Khoa = 3
            KhoaHoc = 4
            Nganh = 5
        End Enum
        Private mDon_vi_su_dung As String = ""
        Private mUserName As String = ""
        ''' <summary>
        ''' Replaced in the ID_he constructor; the first instance is only used to read
        ''' Don_vi_su_dung before that.
        ''' </summary>
        Private QC As New QuyCheDaoTaoCore
        Private ID_dv As String = "P1"
        Private mID_he As Integer = 0
        ''' <summary>
        ''' Filled once by Load_XepLoaiRenLuyen; its order sets the number suffix of the XL columns,
        ''' so the first band maps to XL1.
        ''' </summary>
        Private dsXepLoaiRenLuyen As New XepLoaiRenLuyen
        Private mdtXepLoaiRenLuyen As DataTable
        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double

        ''' <summary>
        ''' Leaves the band list empty, so ThongKeXepLoaiRenLuyen adds no XL columns and never calls
        ''' ThongKeXepLoai for any group.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal ID_he As Integer)
            ' Read through the default QuyCheDaoTaoCore, before QC is rebuilt for this ID_he.
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mID_he = ID_he
            QC = New QuyCheDaoTaoCore(ID_he)
            Load_XepLoaiRenLuyen()
            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub

        ''' <summary>
        ''' Returns the default view of the group table, with one row per group and the band columns
        ''' filled, so callers can sort or filter it directly.
        ''' </summary>
        Public Function ThongKeXepLoaiRenLuyen(ByVal ky As KyThongke, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal nhomtheo As NhomThongke) As DataView
            Dim dsLop As DataTable = New DataTable
            Dim dvDuieuthongke As New DataView
            Dim ID_xep_loai As Integer = 0, Tong_so_sv As Integer = 0
            Dim bDateStart As DateTime
            Dim t1 As TimeSpan, t2 As TimeSpan
            bDateStart = DateTime.Now
            Select Case nhomtheo
                Case NhomThongke.Lop
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoLop(objLop)
                Case NhomThongke.KhoaKhoaHocNganh
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
                Case NhomThongke.KhoaKhoaHoc
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
                Case NhomThongke.Khoa
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
                Case NhomThongke.KhoaHoc
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
                Case NhomThongke.Nganh
                    dsLop = SinhVienThongKe.Load_DanhSachThongKeSinhVienTheoNganh(objLop)
            End Select
            Select Case ky
                Case KyThongke.HocKy
                    dvDuieuthongke = Me.Load_DiemRenLuyenHocKyThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView
                Case KyThongke.NamHoc
                    dvDuieuthongke = Me.Load_DiemRenLuyenNamHocThongKeXepLoaiLop(Nam_hoc, objLop).DefaultView
                Case KyThongke.ToanKhoa
                    dvDuieuthongke = Me.Load_DiemRenLuyenToanKhoaThongKeXepLoaiLop(objLop).DefaultView
            End Select
            ' t1 covers only the two loads and is counted as database time; t2 below covers the
            ' in-memory loop.
            t1 = DateTime.Now - bDateStart

            bDateStart = DateTime.Now

            ' The band columns are added without a Contains check, so dsLop must be a table that
            ' does not already have them.
            Me.Add_Columns(dsLop)
            ' The same list instance is returned by xNameChart, so a caller holding it sees it
            ' emptied and refilled in dsLop row order.
            mxNameChart.Clear()
            For Each dr As DataRow In dsLop.Rows
                ' This group total is the denominator for every band percentage in this row.
                Tong_so_sv = dr("Tong_so_sv")
                ' objLop is overwritten with the current row's keys; the caller's value was used
                ' only by the loads above.
                objLop = Convert_Lop(dr)
                ' Needs a Ten_lop column. The list is cleared before the loop.
                mxNameChart.Add(dr("Ten_lop"))
                For i As Integer = 0 To XepLoaiRenLuyen.Count - 1
                    ID_xep_loai = XepLoaiRenLuyen(i).ID_xep_loai
                    ' Setting RowFilter replaces the previous band's filter on the same shared
                    ' view, so each call sees only this group and band.
                    dvDuieuthongke.RowFilter = Add_Fillter(objLop, nhomtheo, ID_xep_loai)
                    ThongKeXepLoai(dr, dvDuieuthongke, Tong_so_sv, i)
                Next
                'ghep them truong hoc_ky nam_hoc
                dr("Hoc_ky") = Hoc_ky
                ' Written for every grouping, including ToanKhoa, where these are just the values
                ' the caller passed.
                dr("Nam_hoc") = Nam_hoc
            Next

            t2 = DateTime.Now - bDateStart
            mTotalSeconds_Database = mTotalSeconds_Database + t1.TotalSeconds
            mTotalSeconds_Process = mTotalSeconds_Process + t2.TotalSeconds
            Return dsLop.DefaultView
        End Function

        ''' <summary>
        ''' Adds up Tong_so_sv over the filtered rows and takes the share of the group total. For
        ''' example, 12 of 40 gives RoundUp(30, 2) = 30, and 1 of 3 gives 33.33. Ngay_tong_hop ends
        ''' up holding the date from the last filtered row.
        ''' </summary>
        Friend Sub ThongKeXepLoai(ByVal dr As DataRow, ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_xep_loai As Integer)
            Dim Ngay_tong_hop As DateTime
            Dim Tong_pt_sv_XL As Double
            Dim Tong_so_sv_XL As Double
            For ivs As Integer = 0 To dvDuieuthongke.Count - 1
                Tong_so_sv_XL = Tong_so_sv_XL + CInt(dvDuieuthongke.Item(ivs)("Tong_so_sv"))
                Ngay_tong_hop = dvDuieuthongke.Item(ivs)("Ngay_tong_hop")
            Next
            ' With a zero group total the percentage stays 0 instead of becoming NaN or Infinity
            ' from floating division.
            If Tong_so_sv > 0 Then
                Tong_pt_sv_XL = RoundUp(Tong_so_sv_XL / Tong_so_sv * 100, 2)
            End If
            If dr.Table.Columns.Contains("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString) Then dr("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString) = Tong_so_sv_XL
            If dr.Table.Columns.Contains("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString) Then dr("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString) = Tong_pt_sv_XL
            ' When no row matches, Ngay_tong_hop keeps its default year-1 date, so the row's
            ' existing value is not overwritten.
            If Ngay_tong_hop.Year > 1900 Then dr("Ngay_tong_hop") = Ngay_tong_hop
            ' Runs once per band with the same value; it only mirrors Tong_so_sv into Tong_so.
            dr("Tong_so") = dr("Tong_so_sv")
        End Sub

        ''' <summary>
        ''' ID_he must be present in the row; the other keys are copied only when their column
        ''' exists and otherwise keep the Lop defaults.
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
        ''' Builds a DataView filter from the band and the group keys. For example, Khoa with
        ''' ID_khoa 5 and band 2 gives "ID_xep_loai=2 AND ID_khoa=5". An unmatched grouping keeps
        ''' "1=1", which matches every row.
        ''' </summary>
        Private Function Add_Fillter(ByVal objLop As Lop, ByVal nhomtheo As NhomThongke, ByVal ID_xep_loai As Integer) As String
            Dim RowFilter As String = "1=1"
            Select Case nhomtheo
                Case NhomThongke.Lop
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
                Case NhomThongke.KhoaKhoaHocNganh
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString _
                                                              & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString _
                                                              & " AND ID_nganh=" & objLop.ID_nganh.ToString
                Case NhomThongke.KhoaKhoaHoc
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString _
                                                              & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Case NhomThongke.Khoa
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND ID_khoa=" & objLop.ID_khoa.ToString
                Case NhomThongke.KhoaHoc
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Case NhomThongke.Nganh
                    RowFilter = "ID_xep_loai=" & ID_xep_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
            End Select
            Return RowFilter
        End Function

        ''' <summary>
        ''' Existing base columns are kept; the per-band pairs are numbered 1 to Count, counts as
        ''' Integer and percentages as Double.
        ''' </summary>
        Private Sub Add_Columns(ByVal dtThongke As DataTable)
            If Not dtThongke.Columns.Contains("Tong_so_sv") Then dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))
            If Not dtThongke.Columns.Contains("Tong_so") Then dtThongke.Columns.Add("Tong_so", GetType(Integer))
            If Not dtThongke.Columns.Contains("Hoc_ky") Then dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
            If Not dtThongke.Columns.Contains("Nam_hoc") Then dtThongke.Columns.Add("Nam_hoc")
            For ixep_loai As Integer = 0 To XepLoaiRenLuyen.Count - 1
                dtThongke.Columns.Add("Tong_so_sv_XL" & (ixep_loai + 1).ToString, GetType(Integer))
                dtThongke.Columns.Add("Tong_pt_sv_XL" & (ixep_loai + 1).ToString, GetType(Double))
            Next
            If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(Date))
            If Not dtThongke.Columns.Contains("Ghi_chu") Then dtThongke.Columns.Add("Ghi_chu")
        End Sub

        Private Function Load_DiemRenLuyenHocKyThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim objDAL As New DiemRenLuyenDAL
                Dim dt As DataTable
                dt = objDAL.Load_DiemRenLuyenHocKyThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DiemRenLuyenNamHocThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim objDAL As New DiemRenLuyenDAL
                Dim dt As DataTable
                dt = objDAL.Load_DiemRenLuyenNamHocThongKeXepLoaiLop(Nam_hoc, objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DiemRenLuyenToanKhoaThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
            Try
                Dim objDAL As New DiemRenLuyenDAL
                Dim dt As DataTable
                dt = objDAL.Load_DiemRenLuyenToanKhoaThongKeXepLoaiLop(objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Only the constructor calls this; each call appends to dsXepLoaiRenLuyen, so a second
        ''' call would duplicate the bands and their columns. Band limits are rounded to 2 digits.
        ''' </summary>
        Private Sub Load_XepLoaiRenLuyen()
            Dim objDAL As New DiemRenLuyenDAL
            Dim objXepDiem As XepLoaiRenLuyen
            mdtXepLoaiRenLuyen = objDAL.Load_XepLoaiRenLuyen()
            For i As Integer = 0 To mdtXepLoaiRenLuyen.Rows.Count - 1
                objXepDiem = New XepLoaiRenLuyen()
                objXepDiem.ID_xep_loai = mdtXepLoaiRenLuyen.Rows(i)("ID_xep_loai")
                objXepDiem.Tu_diem = RoundUp(mdtXepLoaiRenLuyen.Rows(i)("Tu_diem"), 2)
                objXepDiem.Den_diem = RoundUp(mdtXepLoaiRenLuyen.Rows(i)("Den_diem"), 2)
                objXepDiem.Xep_loai = mdtXepLoaiRenLuyen.Rows(i)("Xep_loai")
                objXepDiem.Xep_loai_en = mdtXepLoaiRenLuyen.Rows(i)("Xep_loai_en").ToString
                dsXepLoaiRenLuyen.Add(objXepDiem)
            Next
        End Sub

        ' Them day du so thap phan
        Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            ' Math.Round uses round-half-to-even by default; the 1e-7 nudge pushes exact midpoints
            ' upward, so 2.125 becomes 2.13 instead of 2.12.
            Return Math.Round(val + 0.0000001, digits)
        End Function

        Public ReadOnly Property dtXepLoaiRenLuyen() As DataTable
            Get
                Return Me.mdtXepLoaiRenLuyen
            End Get
        End Property
        Public ReadOnly Property XepLoaiRenLuyen() As XepLoaiRenLuyen
            Get
                Return Me.dsXepLoaiRenLuyen
            End Get
        End Property
        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return Me.QC
            End Get
        End Property
        Public Property Don_vi_su_dung() As String
            Get
                Return Me.mDon_vi_su_dung
            End Get
            Set(ByVal Value As String)
                Me.mDon_vi_su_dung = Value
            End Set
        End Property
        Public ReadOnly Property TotalSeconds_Database() As Double
            Get
                ' The timing properties report seconds rounded to one decimal, summed over all
                ' calls since construction.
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
                Return RoundUp(Me.mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property
        ''' <summary>
        ''' One label per group row from the latest ThongKeXepLoaiRenLuyen call, taken from that
        ''' row's Ten_lop.
        ''' </summary>
        Private mxNameChart As List(Of String) = New List(Of String)
        Public ReadOnly Property xNameChart() As List(Of String)
            Get
                Return mxNameChart
            End Get
        End Property
    End Class
End Namespace
