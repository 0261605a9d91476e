' Part of the DiemMonHoc class that reads score-component tables and checks whether a student may
' sit the exam. Six private loaders each create a fresh DiemMonHoc_DAL and return its DataTable
' for one scope: planned class, credit class, exam session, multiple-choice exam, second program
' or single student. DanhSachThanhPhanChon turns the checked entries of the shared dsThanhPhanDiem
' list into a DataTable. The eligibility helpers build Vietnamese reason strings, where an empty
' string means no failure, using thresholds from QC and the unit code in mDon_vi_su_dung.
Imports GarviLin.DBUtils
Imports GarviLin.Resources
Imports GarviLin.Entity

Imports GarviLin.CalcEngine
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq


Namespace Business
Partial Public Class DiemMonHoc

#Region "Properties"
#End Region

#Region "Load_ThanhPhanMonDiem"
	''' <summary>
	''' Each loader creates its own DAL instance on every call, so nothing is kept between calls,
	''' and it returns the DAL's table unchanged.
	''' </summary>
	Private Function Load_ThanhPhanMonDiemLopKeHoach(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop_kh As String) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiemLopKeHoach(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_lop_kh)

		Return res

	End Function
	Private Function Load_ThanhPhanMonDiemLopTinChi(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal dsID_lop_tc As String) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiem_LopTinChi(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_tc, dsID_lop_tc)

		Return res

	End Function

	''' <summary>
	''' Narrows the components by exam, exam room and Tui_so, in addition to unit, attempt, term,
	''' year and subject.
	''' </summary>
	Private Function Load_ThanhPhanMonDiemToChucThi(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, _
  ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiem_ToChucThi(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi, Tui_so)

		Return res

	End Function

	Private Function Load_ThanhPhanMonDiemToChucThiTracNghiem(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiemToChucThiTracNghiem(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi)

		Return res

	End Function

	Private Function Load_ThanhPhanMonDiemNganh2(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiemNganh2(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt)

		Return res

	End Function

	Private Function Load_ThanhPhanMonDiemSinhVien(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_sv As Integer) As DataTable

		Dim DAL_DiemMonHoc As New DiemMonHoc_DAL

		Dim res As DataTable = DAL_DiemMonHoc.Load_ThanhPhanMonDiemSinhVien(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_sv)

		Return res

	End Function


#End Region

	''' <summary>
	''' Adds 1e-7 before Math.Round so that midpoints round upward instead of following the default
	''' banker's rounding. With 0 digits, 6.5 becomes 6.5000001 and rounds to 7, where plain
	''' Math.Round gives 6. With 2 digits, 2.345, which is stored slightly below itself, rounds to
	''' 2.35.
	''' </summary>
	Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
		Dim PrecisionPad As Double = 0.0000001
		Return Math.Round(val + PrecisionPad, digits)
	End Function

	''' <summary>
	''' Copies only the Checked entries of dsThanhPhanDiem into a new table, keeping the list order.
	''' An empty or fully unchecked list yields a table with its columns but no rows.
	''' </summary>
	Public Function DanhSachThanhPhanChon() As DataTable

		Dim DT As New DataTable
		Dim Ty_Le As Integer = 0
		With DT
			DT.Columns.Add("Chon", GetType(Boolean))
			DT.Columns.Add("ID_thanh_phan", GetType(Integer))
			DT.Columns.Add("Nhom_thanh_phan", GetType(Integer))
			DT.Columns.Add("STT", GetType(Integer))
			DT.Columns.Add("Ky_hieu", GetType(String))
			DT.Columns.Add("Ten_thanh_phan", GetType(String))
			DT.Columns.Add("Ty_le", GetType(Integer))
			DT.Columns.Add("Chuyen_can", GetType(Boolean))
			DT.Columns.Add("Ty_le_nhom", GetType(Integer))
		End With
		Dim i As Integer
		For i = 0 To Me.dsThanhPhanDiem.Count - 1
			With Me.dsThanhPhanDiem(i)
				If .Checked Then
					Dim R As DataRow
					R = DT.NewRow()
					' The Boolean column converts the assigned 1 to True, so every returned row is
					' marked as chosen.
					R("Chon") = 1
					Ty_Le = Ty_Le + .Ty_le
					R("ID_thanh_phan") = .ID_thanh_phan
					R("Nhom_thanh_phan") = .Nhom_thanh_phan
					R("STT") = .STT
					R("Ky_hieu") = .Ky_hieu
					R("Ten_thanh_phan") = .Ten_thanh_phan
					R("Ty_le") = .Ty_le
					R("Chuyen_can") = .Chuyen_can
					R("Ty_le_nhom") = .Ty_le_nhom

					DT.Rows.Add(R)
				End If
			End With
		Next
		Return DT


	End Function


#Region "CHECK du dieu kien du thi "
	''' <summary>
	''' Joins up to nine reasons with "; " and skips empty ones. For example, ("A", "", "B") gives
	''' "A; B", and all-empty input gives an empty string.
	''' </summary>
	Private Function Lydo_KhongDuDieuKienDuThi(Optional ByVal Ly_do1 As String = "", Optional ByVal Ly_do2 As String = "", Optional ByVal Ly_do3 As String = "", Optional ByVal Ly_do4 As String = "", Optional ByVal Ly_do5 As String = "", Optional ByVal Ly_do6 As String = "", _
  Optional ByVal Ly_do7 As String = "", Optional ByVal Ly_do8 As String = "", Optional ByVal Ly_do9 As String = "") As String
		Dim Ly_do_chung As String = ""

		If Ly_do1 <> "" Then Ly_do_chung &= Ly_do1 & "; "
		If Ly_do2 <> "" Then Ly_do_chung &= Ly_do2 & "; "
		If Ly_do3 <> "" Then Ly_do_chung &= Ly_do3 & "; "
		If Ly_do4 <> "" Then Ly_do_chung &= Ly_do4 & "; "
		If Ly_do5 <> "" Then Ly_do_chung &= Ly_do5 & "; "
		If Ly_do6 <> "" Then Ly_do_chung &= Ly_do6 & "; "
		If Ly_do7 <> "" Then Ly_do_chung &= Ly_do7 & "; "
		If Ly_do8 <> "" Then Ly_do_chung &= Ly_do8 & "; "
		If Ly_do9 <> "" Then Ly_do_chung &= Ly_do9 & "; "


		' Removes the two-character "; " that follows the last reason; the guard avoids a negative
		' length when nothing was added.
		If Ly_do_chung <> "" Then Ly_do_chung = Left(Ly_do_chung, Ly_do_chung.Length - 2)
		Return Ly_do_chung
	End Function

	''' <summary>
	''' Returns the practical-exam failure reason, or an empty string if the score reaches the
	''' threshold. A negative score is never treated as failing.
	''' </summary>
	Private Function KhongDuDieuKienDuThiPhanLT(ByVal Diem_thi_TH As Double, ByVal Mon_chuyen_nganh As Boolean) As String

		Dim Ly_do_k_du_dieu_kien As String = ""

		' Unit KYDDHDN compares against the practical-exam pass mark. Other units use the subject
		' pass mark, or the stricter specialised mark for major subjects. For example, a score of
		' 3.5 against a threshold of 4 gives "Điểm thi thực hành 3.5 <4".
		If mDon_vi_su_dung = "KYDDHDN" Then
			If Diem_thi_TH >= 0 AndAlso Diem_thi_TH < QC.Diem_thi_thuc_hanh_dat Then
				Ly_do_k_du_dieu_kien = "Điểm thi thực hành " & Diem_thi_TH.ToString & " <" & QC.Diem_thi_thuc_hanh_dat.ToString
				Return Ly_do_k_du_dieu_kien
			End If
		Else
			If Mon_chuyen_nganh Then
				If Diem_thi_TH >= 0 AndAlso Diem_thi_TH < QC.Diem_hoc_phan_dat_chuyen_nganh Then
					Ly_do_k_du_dieu_kien = "Điểm thi thực hành " & Diem_thi_TH.ToString & " <" & QC.Diem_hoc_phan_dat_chuyen_nganh.ToString
					Return Ly_do_k_du_dieu_kien
				End If
			Else
				If Diem_thi_TH >= 0 AndAlso Diem_thi_TH < QC.Diem_hoc_phan_dat Then
					Ly_do_k_du_dieu_kien = "Điểm thi thực hành " & Diem_thi_TH.ToString & " <" & QC.Diem_hoc_phan_dat.ToString
					Return Ly_do_k_du_dieu_kien
				End If
			End If
		End If

		' Reached when the score is negative or at or above the chosen threshold.
		Return ""

	End Function

#End Region


End Class
End Namespace
