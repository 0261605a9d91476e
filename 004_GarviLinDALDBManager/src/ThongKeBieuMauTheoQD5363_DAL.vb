' Builds statistical report tables by calling stored procedures, one public function per report
' form. Every function takes the same three inputs, an academic-year string Nam_hoc and two Int32
' bounds Tu_khoa and Den_khoa, and wraps them as named SQL parameters. It passes the procedure
' name and the parameter array to SelectTableSP and returns the DataTable it gives back. The
' functions share no state and need no call order.
Imports System.Data.OracleClient
Imports GarviLin.Machine.UDB
Public Class ThongKeBieuMauTheoQD5363_DAL

#Region "THÔNG KÊ BIỂU MẪU THEO QUYẾT ĐỊNH SỐ 5363-Giáo dục và đào tạo"

    ''' <summary>
    ''' Loads form 02DH; the "@" parameter names must match the procedure's own parameter names
    ''' exactly, or the call fails.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02DH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Int32, ByVal Den_khoa As Int32) As DataTable
        Try
            ' In Visual Basic the 2 is the upper bound, so this array holds three slots, indexes 0
            ' to 2, one per argument below.
            Dim parameter(2) As SqlClient.SqlParameter
            ' The SQL type is inferred from the value, so the string becomes a text parameter and
            ' the Int32 bounds become integer parameters.
            parameter(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlClient.SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlClient.SqlParameter("@Den_khoa", Den_khoa)
            Return SelectTableSP("sp_svThongKe_BieuMauSo02DH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same shape as the form 02DH loader; only the procedure name differs.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02ADH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Int32, ByVal Den_khoa As Int32) As DataTable
        Try
            Dim parameter(2) As SqlClient.SqlParameter
            parameter(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlClient.SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlClient.SqlParameter("@Den_khoa", Den_khoa)
            Return SelectTableSP("sp_svThongKe_BieuMauSo02ADH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads form 02_1DH with the same three parameters.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02_1DH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Int32, ByVal Den_khoa As Int32) As DataTable
        Try
            Dim parameter(2) As SqlClient.SqlParameter
            parameter(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlClient.SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlClient.SqlParameter("@Den_khoa", Den_khoa)
            Return SelectTableSP("sp_svThongKe_BieuMauSo02_1DH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads form 411TNDH with the same three parameters.
    ''' </summary>
    Public Function ThongKe_BieuMauSo411TNDH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Int32, ByVal Den_khoa As Int32) As DataTable
        Try
            Dim parameter(2) As SqlClient.SqlParameter
            parameter(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlClient.SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlClient.SqlParameter("@Den_khoa", Den_khoa)
            Return SelectTableSP("sp_svThongKe_BieuMauSo411TNDH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads form 412TNDHNganh with the same three parameters.
    ''' </summary>
    Public Function ThongKe_BieuMauSo412TNDHNganh_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Int32, ByVal Den_khoa As Int32) As DataTable
        Try
            Dim parameter(2) As SqlClient.SqlParameter
            parameter(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlClient.SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlClient.SqlParameter("@Den_khoa", Den_khoa)
            ' The parameters go to this procedure in the same order and under the same names as in
            ' the other loaders.
            Return SelectTableSP("sp_svThongKe_BieuMauSo412TNDHNganh_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
