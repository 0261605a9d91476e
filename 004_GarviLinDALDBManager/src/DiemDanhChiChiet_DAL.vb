' Read-only attendance queries over a date range, each returning a DataTable from
' UDB.SelectTableSP. Every method builds SqlParameter objects with "@" names directly and does not
' consult gDBType. Two queries summarise by a class-ID string, one returns detail for a single
' student, and one returns student detail for one class and subject. Exceptions are caught and
' thrown again to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Public Class DiemDanhChiChiet_DAL

#Region "Diem Danh Chi Chiet"

    ''' <summary>
    ''' Passes the class-ID string and both boundary dates unchanged. Whether Den_ngay is inclusive
    ''' is decided in the stored procedure.
    ''' </summary>
    Public Function Load_DiemDanh_TongHop_List(dsID_lop As String, Tu_ngay As DateTime, Den_ngay As DateTime) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@dsID_lop", dsID_lop)
            params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svDiemDanhChiChiet_TongHop_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same three inputs as Load_DiemDanh_TongHop_List but calls the per-class summary
    ''' procedure.
    ''' </summary>
    Public Function Load_DiemDanh_TongHop_TheoLop_List(dsID_lop As String, Tu_ngay As DateTime, Den_ngay As DateTime) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@dsID_lop", dsID_lop)
            params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svDiemDanhChiChiet_TongHop_TheoLop_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Narrows to one student by integer ID, keeping the same date range pair.
    ''' </summary>
    Public Function Load_DiemDanh_ChiTiet_List(ID_sv As Integer, Tu_ngay As DateTime, Den_ngay As DateTime) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svDiemDanhChiChiet_ChiTiet_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses single integer IDs for class and subject instead of the list string, so the array holds
    ''' four parameters rather than three.
    ''' </summary>
    Public Function Load_DiemDanh_ChiTiet_SinhVien_List(ID_lop As Integer, ID_mon As Integer, Tu_ngay As DateTime, Den_ngay As DateTime) As DataTable
        Try
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@ID_lop", ID_lop)
            params(1) = New SqlParameter("@ID_mon", ID_mon)
            params(2) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(3) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svDiemDanhChiChiet_ChiTiet_SinhVien_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
