' Loads class-level grade classification statistics as DataTables, one method per scope: Hoc_ky
' with Nam_hoc, Nam_hoc only, ToanKhoa and ToanKhoaTichLuy with no period, plus Lan1 variants and
' a DanhSachTotNghiep list. Every method takes the four filters ID_he, ID_khoa, Khoa_hoc and
' dsID_lop from a Lop object. It appends that scope's period values and passes the array with a
' fixed procedure name to UDB.SelectTableSP. The methods keep no shared state, so they can be
' called in any order.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace DBManager
Public Class DiemThongKeDAL

    Public Function Load_DiemHocKyLan1ThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' In VB the bound 5 means six slots, indices 0 to 5, one per assignment below;
            ' assigning _params(6) without raising the bound throws IndexOutOfRangeException.
            Dim _params(5) As SqlParameter
            ' The four class filters all come from objLop, so a Nothing objLop throws
            ' NullReferenceException here, before any database call.
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            ' The DataTable from SelectTableSP is returned as is; no rows are added, removed or
            ' reshaped in this class.
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            ' No recovery happens here: the caught exception object goes back to the caller, so a
            ' failed load yields no DataTable at all.
            Throw ex
        End Try
    End Function

    Public Function Load_DiemHocKyThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' This method sends the same six parameters as the Lan1 method above, and only the
            ' procedure name differs, so a change to the filters must be made in both.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemHocKy_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DiemNamHocLan1ThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' Bound 4 gives five slots, because the Nam_hoc-only scope sends no Hoc_ky.
            Dim _params(4) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DiemNamHocThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' Same five-slot layout as the Lan1 year method; only the procedure called differs.
            Dim _params(4) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemNamHoc_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DiemToanKhoaThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
        Try
            ' Bound 3 gives four slots: the class filters alone, with no period parameter.
            Dim _params(3) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DiemToanKhoaTichLuyThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
        Try
            ' This method takes the same four parameters as Load_DiemToanKhoaThongKeXepLoaiLop,
            ' and the two differ only in the procedure they call.
            Dim _params(3) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDiemToanKhoaTichLuy_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSachTotNghiepThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' Unlike the ToanKhoa methods, this list takes Hoc_ky and Nam_hoc like the
            ' semester-scoped ones, so its array also has six slots.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiep_ThongKeXepLoaiLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
