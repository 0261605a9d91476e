' Report queries that take a year and a date range, returning a DataTable from UDB.SelectTableSP.
' Both methods build SqlParameter objects without checking gDBType. Exceptions are caught and
' thrown again to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class ThongKeBieuMauTheoQDBLDTBXH_DAL

#Region "Bieu mau so 01"

    ''' <summary>
    ''' Passes the year together with both dates. How the year and the range combine is left to the
    ''' stored procedure.
    ''' </summary>
    Public Function ThongKe_BieuMauSo01_Load_List(ByVal Nam As Integer, Tu_ngay As DateTime, Den_ngay As DateTime) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Nam", Nam)
            params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svThongKe_BLDTBXH_BieuMauSo01_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Bieu mau so 02"

    ''' <summary>
    ''' Same three parameters as form 01, sent to the form 02 procedure.
    ''' </summary>
    Public Function ThongKe_BieuMauSo02_Load_List(ByVal Nam As Integer, ByVal Tu_ngay As DateTime, ByVal Den_ngay As DateTime) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Nam", Nam)
            params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svThongKe_BLDTBXH_BieuMauSo02_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
