' Runs three reporting stored procedures and returns each one's DataTable from UDB.SelectTableSP.
' No method checks gDBType, so all three always build SqlParameter arrays. The class has no
' fields, and each method stands alone.
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class TongHopThongKe_DAL

    Public Function ThongKe_Siso(ByVal dsID_lop As String, ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            ' ThongKe_Siso and ThongKe_Siso_TheoHe send the same four values under the same names
            ' and differ only in the procedure they call.
            Dim prmArr(3) As SqlParameter
            prmArr(0) = New SqlParameter("@dsID_lop", dsID_lop)
            prmArr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            prmArr(2) = New SqlParameter("@Tu_khoa", Tu_khoa)
            prmArr(3) = New SqlParameter("@Den_khoa", Den_khoa)

            Return UDB.SelectTableSP("sp_svTK_SiSo_Lop", prmArr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ThongKe_Siso_TheoHe(ByVal dsID_lop As String, ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            Dim prmArr(3) As SqlParameter
            prmArr(0) = New SqlParameter("@dsID_lop", dsID_lop)
            prmArr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            prmArr(2) = New SqlParameter("@Tu_khoa", Tu_khoa)
            prmArr(3) = New SqlParameter("@Den_khoa", Den_khoa)

            Return UDB.SelectTableSP("sp_svTK_SiSo_TheoHe", prmArr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DanhSach_SinhVienThoiHoc_NEW(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            ' Hoc_ky is added to the four values the other two methods send, giving five entries
            ' in a bound-4 array.
            Dim prmArr(4) As SqlParameter
            prmArr(0) = New SqlParameter("@dsID_lop ", dsID_lop)
            prmArr(1) = New SqlParameter("@Hoc_ky ", Hoc_ky)
            prmArr(2) = New SqlParameter("@Nam_hoc ", Nam_hoc)
            prmArr(3) = New SqlParameter("@Tu_khoa ", Tu_khoa)
            prmArr(4) = New SqlParameter("@Den_khoa ", Den_khoa)

            Return UDB.SelectTableSP("sp_svTK_DSSVThoiHoc_NEW", prmArr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
