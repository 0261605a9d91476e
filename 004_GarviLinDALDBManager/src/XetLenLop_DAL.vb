' Runs sp_svThongKeXetLenLop for one school year and a class-ID list string, returning
' UDB.SelectTableSP's table; errors are rethrown unchanged.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Public Class XetLenLop_DAL

    Public Function XetLenLopTongHop(ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            Dim param(1) As SqlParameter
            param(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            param(1) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svThongKeXetLenLop", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
