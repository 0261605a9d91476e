' Builds disciplinary statistics for one term, with one row per group (class, faculty, cohort,
' major, or a combination of these) and a count and percentage for each violation, handling form
' or discipline level. The ID_he constructor loads the three category tables once.
' ThongKeXepLoaiHocTap then loads the group rows and the term's per-class summary rows, and
' filters the summary by group and then by group plus each category ID. Result columns are
' positional: XL1 matches the first category row, XL2 the second, and so on. Timings add up across
' calls, and the chart name list is rebuilt on each call.
Namespace Business
Public Class KyLuatThongke
	Inherits SinhVienThongKe

	Public Enum LoaiThongke
		ViPham
		HinhThucXuLy
		CapKyLuat
	End Enum
	Public Enum NhomThongke
		Lop
		KhoaKhoaHocNganh
		KhoaKhoaHoc
		Khoa
		KhoaHoc
		Nganh
	End Enum

	Private mDon_vi_su_dung As String = ""
	Private mUserName As String = ""
	Private QC As New QuyCheDaoTaoCore
	Private ID_dv As String = "P1"

	Private mID_he As Integer = 0
	Private mDMXuLy As DataTable
	Private mDMHanhVi As DataTable
	Private mDMCapKyLuat As DataTable


	Private mTotalSeconds_Database As Double
	Private mTotalSeconds_Process As Double
	''' <summary>
	''' Leaves the category tables unset, so ThongKeXepLoaiHocTap needs an instance built with the
	''' ID_he constructor.
	''' </summary>
	Public Sub New()
	End Sub


	Public Sub New(ByVal ID_he As Integer)
		' This read goes through the QC made by the field initializer, before QC is replaced by
		' one built for ID_he.
		mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
		mID_he = ID_he
		QC = New QuyCheDaoTaoCore(ID_he)
		' The category tables fix the number and order of the XL column pairs for every later
		' statistics call on this instance.
		Load_DanhMuc_XuLy()
		Load_DanhMuc_HanhVi()
		Load_DanhMuc_CapKyLuat()
		mTotalSeconds_Database = 0
		mTotalSeconds_Process = 0
	End Sub
	''' <summary>
	''' Returns the group table's DefaultView filtered to groups with at least one student.
	''' Reassigning objLop in the loop only changes the local reference, so the summary load on the
	''' earlier step still uses the caller's value.
	''' </summary>
	Public Function ThongKeXepLoaiHocTap(ByVal loai As LoaiThongke, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke) As DataView
		Dim dtChuyenCan As DataTable = New DataTable
		Dim dvChuyenCan As DataView = New DataView
		Dim dr As DataRow

		Dim Tong_so_sv As Integer = 0

		Dim ID_hanh_vi As Integer
		Dim ID_xu_ly As Integer
		Dim ID_cap As Integer

		Dim dtmStart As DateTime = DateTime.Now
		Dim dtSpan1 As TimeSpan
		Dim dtSpan2 As TimeSpan

		' Any other value leaves the empty new table, so the loop below does nothing and an empty
		' view is returned.
		Select Case nhomtheo
			Case NhomThongke.Lop
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoLop(objLop)
			Case NhomThongke.KhoaKhoaHocNganh
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
			Case NhomThongke.KhoaKhoaHoc
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
			Case NhomThongke.Khoa
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
			Case NhomThongke.KhoaHoc
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
			Case NhomThongke.Nganh
				dtChuyenCan = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
		End Select
		' The summary is loaded once per call, and each group only refilters this view, so there
		' is no database round trip per group. Both loads fall in dtSpan1 and count as database
		' time.
		dvChuyenCan = Load_KyLuatThongKeLop(Hoc_ky, Nam_hoc, objLop).DefaultView
		dtSpan1 = DateTime.Now - dtmStart
		dtmStart = DateTime.Now


		Add_Columns(dtChuyenCan, loai)
		For Each dr In dtChuyenCan.Rows
			objLop = Convert_Lop(dr)
			' The group-only filter gives the group's total head count, for example the sum of
			' Tong_so_sv over every summary row with ID_khoa=3.
			dvChuyenCan.RowFilter = Add_Fillter(objLop, nhomtheo)
			dr.Item("Tong_so_sv") = ThongKeTongSoSinhVien(dvChuyenCan)
			' The Double total is read back as an Integer and becomes the percentage base for
			' every category of this group.
			Tong_so_sv = dr.Item("Tong_so_sv")
			Select Case loai
				Case LoaiThongke.ViPham
					Dim i As Integer
					' Index i ties each category to its columns: row 0 writes Tong_so_sv_XL1 and
					' Tong_pt_sv_XL1.
					For i = 0 To DMHanhVi.Rows.Count - 1
						ID_hanh_vi = DMHanhVi.Rows(i)("ID_hanh_vi")
						dvChuyenCan.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_hanh_vi)
						ThongKeSoLuongTheoLoai(dr, dvChuyenCan, Tong_so_sv, i)
					Next
				Case LoaiThongke.HinhThucXuLy
					Dim i As Integer
					For i = 0 To DMXuLy.Rows.Count - 1
						ID_xu_ly = DMXuLy.Rows(i)("ID_xu_ly")
						dvChuyenCan.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_xu_ly)
						ThongKeSoLuongTheoLoai(dr, dvChuyenCan, Tong_so_sv, i)
					Next
				Case LoaiThongke.CapKyLuat
					Dim i As Integer
					For i = 0 To DMCapKyLuat.Rows.Count - 1
						ID_cap = DMCapKyLuat.Rows(i)("ID_cap")
						dvChuyenCan.RowFilter = Add_Fillter(objLop, nhomtheo, loai, ID_cap)
						ThongKeSoLuongTheoLoai(dr, dvChuyenCan, Tong_so_sv, i)
					Next

			End Select
			dr.Item("Hoc_ky") = Hoc_ky
			dr.Item("Nam_hoc") = Nam_hoc
		Next
		' Rows with a zero total stay in the table and are only hidden from the returned view.
		dtChuyenCan.DefaultView.RowFilter = "Tong_so_sv>0"
		' Names are read from the filtered view, so the chart labels line up one-to-one with the
		' rows the caller sees.
		mxNameChart.Clear()
		For i As Integer = 0 To dtChuyenCan.DefaultView.Count - 1
			' mxNameChart is cleared above, so it holds only the names for this call's rows.
			mxNameChart.Add(dtChuyenCan.DefaultView.Item(i).Item("Ten_lop").ToString())
		Next

		dtSpan2 = DateTime.Now - dtmStart
		mTotalSeconds_Database += dtSpan1.TotalSeconds
		mTotalSeconds_Process += dtSpan2.TotalSeconds
		Return dtChuyenCan.DefaultView
	End Function
	''' <summary>
	''' Sums Tong_so_sv over the filtered rows. CInt turns each value into a whole number before it
	''' is added.
	''' </summary>
	Friend Function ThongKeTongSoSinhVien(ByVal dvDuieuthongke As DataView) As Double
		Dim res As Double = 0
		For i As Integer = 0 To dvDuieuthongke.Count - 1
			res += CInt(dvDuieuthongke(i)("Tong_so_sv"))
		Next
		Return res
	End Function
	''' <summary>
	''' Writes one category's count and share into the group row. For example, 7 matching students
	''' out of 40 gives Tong_so_sv_XL = 7 and Tong_pt_sv_XL = 17.5. When the total is 0, the
	''' percentage stays 0.
	''' </summary>
	Friend Sub ThongKeSoLuongTheoLoai(ByVal dr As DataRow, ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_loai As Integer)
		Dim ngay_tong_hop As Date
		Dim Phan_tram_sv As Double
		Dim Tong_so_sv_XL As Double = 0
		For i As Integer = 0 To dvDuieuthongke.Count - 1
			Tong_so_sv_XL += CInt(dvDuieuthongke(i)("Tong_so_sv"))
			' The last matching row's date wins. With no matching rows, the variable keeps Date's
			' default of year 1.
			ngay_tong_hop = dvDuieuthongke(i)("Ngay_tong_hop")
		Next
		If Tong_so_sv > 0 Then
			Phan_tram_sv = RoundUp(Tong_so_sv_XL / Tong_so_sv * 100, 2)
		End If
		' These checks skip the write when no column exists for this index, so the group row is
		' left unchanged instead of throwing.
		If dr.Table.Columns.Contains("Tong_so_sv_XL" & (idx_loai + 1).ToString) Then dr.Item("Tong_so_sv_XL" & (idx_loai + 1).ToString) = Tong_so_sv_XL
		If dr.Table.Columns.Contains("Tong_pt_sv_XL" & (idx_loai + 1).ToString) Then dr.Item("Tong_pt_sv_XL" & (idx_loai + 1).ToString) = Phan_tram_sv

		' The year guard keeps the default date from being written when no summary row matched.
		If ngay_tong_hop.Year > 1900 Then dr.Item("Ngay_tong_hop") = ngay_tong_hop
	End Sub
	''' <summary>
	''' Builds a filter key from a group row. ID_he must exist, and only the other ID columns
	''' present in the row are copied, so the rest keep the Entity.Lop defaults.
	''' </summary>
	Private Function Convert_Lop(ByVal dr As DataRow) As Entity.Lop
		Dim objLop As Entity.Lop = New Entity.Lop
		objLop.ID_he = dr.Item("ID_he")
		If dr.Table.Columns.Contains("ID_khoa") Then objLop.ID_khoa = dr.Item("ID_khoa")
		If dr.Table.Columns.Contains("Khoa_hoc") Then objLop.Khoa_hoc = dr.Item("Khoa_hoc")
		If dr.Table.Columns.Contains("ID_nganh") Then objLop.ID_nganh = dr.Item("ID_nganh")
		If dr.Table.Columns.Contains("ID_chuyen_nganh") Then objLop.ID_chuyen_nganh = dr.Item("ID_chuyen_nganh")
		If dr.Table.Columns.Contains("ID_lop") Then objLop.ID_lop = dr.Item("ID_lop")
		Return objLop
	End Function
	''' <summary>
	''' Numbers are inserted unquoted, so the filter relies on numeric ID columns. Grouping by Khoa
	''' with ID_khoa 3 gives "ID_khoa=3". An unknown grouping keeps "1=1", which matches every row.
	''' </summary>
	Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke) As String
		Dim Where_condition As String = "1=1"
		Select Case nhomtheo
			Case NhomThongke.Lop
				Where_condition = "ID_lop=" & objLop.ID_lop.ToString
			Case NhomThongke.KhoaKhoaHocNganh
				Where_condition = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
			Case NhomThongke.KhoaKhoaHoc
				Where_condition = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
			Case NhomThongke.Khoa
				Where_condition = "ID_khoa=" & objLop.ID_khoa.ToString
			Case NhomThongke.KhoaHoc
				Where_condition = "Khoa_hoc=" & objLop.Khoa_hoc.ToString
			Case NhomThongke.Nganh
				Where_condition = "ID_nganh=" & objLop.ID_nganh.ToString

		End Select
		Return Where_condition
	End Function
	''' <summary>
	''' Adds the category column to the group filter: ViPham uses ID_hanh_vi, HinhThucXuLy uses
	''' ID_xu_ly, and anything else uses ID_cap_ky_luat. Grouping by Lop with ViPham, ID 4 and
	''' ID_lop 12 gives "ID_hanh_vi=4 AND ID_lop=12". Discipline levels are matched on
	''' ID_cap_ky_luat, while their catalog column is ID_cap.
	''' </summary>
	Private Function Add_Fillter(ByVal objLop As Entity.Lop, ByVal nhomtheo As NhomThongke, ByVal loai As LoaiThongke, ByVal ID_loai As Integer) As String
		Dim Where_condition As String = "1=1"
		Select Case nhomtheo
			Case NhomThongke.Lop
				If loai = LoaiThongke.ViPham Then
					Where_condition = "ID_hanh_vi=" & ID_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Where_condition = "ID_xu_ly=" & ID_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
				Else
					Where_condition = "ID_cap_ky_luat=" & ID_loai.ToString & " AND ID_lop=" & objLop.ID_lop.ToString
				End If
			Case NhomThongke.KhoaKhoaHocNganh
				If loai = LoaiThongke.ViPham Then
					Dim ArrTemp() As String = {"ID_hanh_vi=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString, " AND ID_nganh=", objLop.ID_nganh.ToString}
					Where_condition = String.Concat(ArrTemp)
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Dim ArrTemp() As String = {"ID_xu_ly=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString, " AND ID_nganh=", objLop.ID_nganh.ToString}
					Where_condition = String.Concat(ArrTemp)
				Else
					Dim ArrTemp() As String = {"ID_cap_ky_luat=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString, " AND ID_nganh=", objLop.ID_nganh.ToString}
					Where_condition = String.Concat(ArrTemp)
				End If
			Case NhomThongke.KhoaKhoaHoc
				If loai = LoaiThongke.ViPham Then
					Dim ArrTemp() As String = {"ID_hanh_vi=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString}
					Where_condition = String.Concat(ArrTemp)
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Dim ArrTemp() As String = {"ID_xu_ly=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString}
					Where_condition = String.Concat(ArrTemp)
				Else
					Dim ArrTemp() As String = {"ID_cap_ky_luat=", ID_loai.ToString, " AND ID_khoa=", objLop.ID_khoa.ToString, " AND Khoa_hoc=", objLop.Khoa_hoc.ToString}
					Where_condition = String.Concat(ArrTemp)
				End If
			Case NhomThongke.Khoa
				If loai = LoaiThongke.ViPham Then
					Where_condition = "ID_hanh_vi=" & ID_loai.ToString() & " AND ID_khoa=" & objLop.ID_khoa.ToString
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Where_condition = "ID_xu_ly=" & ID_loai.ToString() & " AND ID_khoa=" & objLop.ID_khoa.ToString
				Else
					Where_condition = "ID_cap_ky_luat=" & ID_loai.ToString() & " AND ID_khoa=" & objLop.ID_khoa.ToString
				End If
			Case NhomThongke.KhoaHoc
				If loai = LoaiThongke.ViPham Then
					Where_condition = "ID_hanh_vi=" & ID_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Where_condition = "ID_xu_ly=" & ID_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
				Else
					Where_condition = "ID_cap_ky_luat=" & ID_loai.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
				End If
			Case NhomThongke.Nganh
				If loai = LoaiThongke.ViPham Then
					Where_condition = "ID_hanh_vi=" & ID_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
				ElseIf loai = LoaiThongke.HinhThucXuLy Then
					Where_condition = "ID_xu_ly=" & ID_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
				Else
					Where_condition = "ID_cap_ky_luat=" & ID_loai.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
				End If
		End Select
		Return Where_condition
	End Function
	''' <summary>
	''' The fixed columns are added only if missing, but each XL pair is added without a check. A
	''' table that already holds them makes Columns.Add throw DuplicateNameException.
	''' </summary>
	Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal loai As LoaiThongke)
		If Not dtThongke.Columns.Contains("Tong_so_sv") Then dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))
		If Not dtThongke.Columns.Contains("Hoc_ky") Then dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
		If Not dtThongke.Columns.Contains("Nam_hoc") Then dtThongke.Columns.Add("Nam_hoc")
		Select Case loai
			Case LoaiThongke.ViPham
				' The loop walks the same category table, in the same order, as the counting loop,
				' so the column numbers line up with the category rows.
				For i As Integer = 0 To DMHanhVi.Rows.Count - 1
					dtThongke.Columns.Add("Tong_so_sv_XL" & (i + 1).ToString(), GetType(Integer))
					dtThongke.Columns.Add("Tong_pt_sv_XL" & (i + 1).ToString(), GetType(Double))
				Next
			Case LoaiThongke.HinhThucXuLy
				For i As Integer = 0 To DMXuLy.Rows.Count - 1
					dtThongke.Columns.Add("Tong_so_sv_XL" & (i + 1).ToString(), GetType(Integer))
					dtThongke.Columns.Add("Tong_pt_sv_XL" & (i + 1).ToString(), GetType(Double))
				Next
			Case LoaiThongke.CapKyLuat
				For i As Integer = 0 To DMCapKyLuat.Rows.Count - 1
					dtThongke.Columns.Add("Tong_so_sv_XL" & (i + 1).ToString(), GetType(Integer))
					dtThongke.Columns.Add("Tong_pt_sv_XL" & (i + 1).ToString(), GetType(Double))
				Next
		End Select
		' Ngay_tong_hop and Ghi_chu come after the XL pairs, so the column order is totals, term
		' fields, category pairs, date, then note.
		If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(Date))
		If Not dtThongke.Columns.Contains("Ghi_chu") Then dtThongke.Columns.Add("Ghi_chu")
	End Sub
	''' <summary>
	''' Runs one summary query for the term, using the caller's class filter, and passes any failure
	''' on to the caller.
	''' </summary>
	Private Function Load_KyLuatThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
		Try
			Return New DBManager.KyLuatThongKeDAL().Load_KyLuatThongKeLop(Hoc_ky, Nam_hoc, objLop)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Private Sub Load_DanhMuc_XuLy()

		mDMXuLy = New DBManager.KyLuatThongKeDAL().Load_DanhMuc_XuLy()
	End Sub
	Private Sub Load_DanhMuc_HanhVi()

		mDMHanhVi = New DBManager.KyLuatThongKeDAL().Load_DanhMuc_HanhVi()
	End Sub

	Private Sub Load_DanhMuc_CapKyLuat()
		mDMCapKyLuat = New DBManager.KyLuatThongKeDAL().Load_DanhMuc_CapKyLuat()
	End Sub
	''' <summary>
	''' Math.Round defaults to round-half-to-even, and the small nudge makes exact midpoints round
	''' up. Math.Round(2.125, 2) gives 2.12, while 2.125 plus the nudge rounds to 2.13.
	''' </summary>
	Private Function RoundUp(val As Double, digits As Integer) As Double
		Dim res As Double = val + 0.0000001
		Return Math.Round(res, digits)
	End Function

	''' <summary>
	''' Rows are in the order that decides which XL column belongs to each handling form.
	''' </summary>
	Public ReadOnly Property DMXuLy() As DataTable
		Get
			Return mDMXuLy
		End Get
	End Property

	Public ReadOnly Property DMHanhVi() As DataTable
		Get
			Return mDMHanhVi
		End Get
	End Property

	Public ReadOnly Property DMCapKyLuat() As DataTable
		Get
			Return mDMCapKyLuat
		End Get
	End Property

	Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
		Get
			Return QC
		End Get
	End Property

	Public Property Don_vi_su_dung() As String
		Get
			Return mDon_vi_su_dung
		End Get
		Set(ByVal Value As String)
			mDon_vi_su_dung = Value
		End Set
	End Property


	''' <summary>
	''' Adds up over every statistics call made on this instance and is reset only by the ID_he
	''' constructor. The value is rounded to one decimal.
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

	Public ReadOnly Property TotalSeconds As Double
		Get
			' Both raw sums are added before rounding, so the result can differ from the sum of
			' the two rounded properties.
			Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
		End Get
	End Property

	''' <summary>
	''' The property returns this live list, not a copy, so changes made by a caller persist until
	''' the next statistics call clears it.
	''' </summary>
	Private mxNameChart As New List(Of String)
	Public ReadOnly Property xNameChart As List(Of String)
		Get
			Return mxNameChart
		End Get
	End Property


End Class
End Namespace
