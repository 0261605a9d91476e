' Fetches the data behind five statistical report forms, each from its own stored procedure
' through UDB.SelectTableSP. Every method takes the same three inputs, Nam_hoc as text plus
' integers Tu_khoa and Den_khoa. It passes them unchanged as @Nam_hoc, @Tu_khoa and @Den_khoa.
' Nothing is filtered or reshaped here, so the columns of each returned DataTable are whatever the
' procedure yields. Exceptions from the call reach the caller.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.entity

Public Class ThongKeBieuMauTheoQDBGDDT_DAL

#Region "Thống kê Mẫu sổ 02/DH -Sổ cấp bằng tốt nghiệp đại học"
    Public Function ThongKe_BieuMauSo02DH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            ' In VB, parameter(2) declares three slots, indexes 0 to 2, one per value. Adding a
            ' fourth value needs a bound of 3, or assigning parameter(3) throws
            ' IndexOutOfRangeException.
            Dim parameter(2) As SqlParameter
            parameter(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlParameter("@Den_khoa", Den_khoa)
            Return UDB.SelectTableSP("sp_svThongKe_BieuMauSo02DH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same inputs as the method above; only the procedure name differs. The parameter names must
    ''' match those the procedure declares.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02ADH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            Dim parameter(2) As SqlParameter
            parameter(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlParameter("@Den_khoa", Den_khoa)
            Return UDB.SelectTableSP("sp_svThongKe_BieuMauSo02ADH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same three inputs again, sent to sp_svThongKe_BieuMauSo02_1DH_Load_List.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02_1DH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            Dim parameter(2) As SqlParameter
            parameter(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlParameter("@Den_khoa", Den_khoa)
            Return UDB.SelectTableSP("sp_svThongKe_BieuMauSo02_1DH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Thống kê Mẫu sổ 4.1.1 -Tốt nghiệp đại học đến năm 2011"
    ''' <summary>
    ''' Takes the same Tu_khoa to Den_khoa range and returns the procedure's table as is.
    ''' </summary>
    Public Function ThongKe_BieuMauSo411TNDH_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            Dim parameter(2) As SqlParameter
            parameter(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlParameter("@Den_khoa", Den_khoa)
            Return UDB.SelectTableSP("sp_svThongKe_BieuMauSo411TNDH_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Thống kê Mẫu sổ 4.1.2 -Tốt nghiệp đại học (Theo các Ngành bổ sung từ 2012)"
    ''' <summary>
    ''' Last of the five; it reuses the identical three-parameter shape with its own procedure name.
    ''' </summary>
    Public Function ThongKe_BieuMauSo412TNDHNganh_Load_List(ByVal Nam_hoc As String, ByVal Tu_khoa As Integer, ByVal Den_khoa As Integer) As DataTable
        Try
            Dim parameter(2) As SqlParameter
            parameter(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            parameter(1) = New SqlParameter("@Tu_khoa", Tu_khoa)
            parameter(2) = New SqlParameter("@Den_khoa", Den_khoa)
            Return UDB.SelectTableSP("sp_svThongKe_BieuMauSo412TNDHNganh_Load_List", parameter)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
