' Wraps the scholarship stored procedures. Each function builds a parameter array from its
' arguments and passes it, with a procedure name, to Machine.UDB.SelectTableSP for the three loads
' or to Machine.UDB.ExecuteSP for the delete. Load_HocBongSinhVien and
' Delete_DanhSachHocBong_SinhVien branch on the global gDBType: they build SqlParameter objects
' with @ names for SQL Server and OracleParameter objects with : names otherwise, and call the
' same procedure name either way. The class holds no state, so its calls need no particular order,
' and each caught exception is rethrown to the caller.
Imports System.Data.SqlClient

Public Class DanhSachHocBong_DAL


    Public Function Load_DanhSachSV_DaXet_HocBong(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
        ByVal Phuong_an_xet As Integer, ByVal objLop As MarkCore.Entity.Lop) As DataTable
        Try
            ' A VB array declared with upper bound 6 has seven slots, one for each parameter
            ' below. Four of the values are read from objLop, so a Nothing objLop fails here and
            ' the exception is rethrown.
            Dim params(6) As SqlParameter

            params(0) = New SqlParameter("@Phuong_an_xet", Phuong_an_xet)
            params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@ID_he", objLop.ID_he)
            params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return Machine.UDB.SelectTableSP("sp_svDanhSachHocBong_DaXet_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMucXepLoaiHb(ByVal ID_he As Integer) As DataTable
        Try
            ' The query is issued only when gDBType is SqlServer, and this method has no Oracle
            ' branch.
            If gDBType = Machine.Powers.DBType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_he", ID_he)
                Return Machine.UDB.SelectTableSP("sp_svXepLoaiHocBong_Load_List", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HocBongSinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            If gDBType = Machine.Powers.DBType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                Return Machine.UDB.SelectTableSP("sp_svHocBongSinhVien_Load", params)
            Else
                ' The Oracle branch uses the : prefix with the same procedure name, so both
                ' databases need sp_svHocBongSinhVien_Load with an ID_sv parameter.
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
                Return Machine.UDB.SelectTableSP("sp_svHocBongSinhVien_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachHocBong_SinhVien(ByVal ID_phan_bo As Integer, ByVal ID_sv As Integer, ByVal Phuong_an_xet As Integer) As Integer
        Try
            If gDBType = Machine.Powers.DBType.SqlServer Then
                ' One scholarship entry is identified by ID_phan_bo, ID_sv and Phuong_an_xet
                ' together, and the Integer from ExecuteSP is returned as the result.
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@ID_phan_bo", ID_phan_bo)
                params(1) = New SqlParameter("@ID_sv", ID_sv)
                params(2) = New SqlParameter("@Phuong_an_xet", Phuong_an_xet)
                Return Machine.UDB.ExecuteSP("sp_svDanhSachHocBong_SinhVien_Delete", params)
            Else
                Dim params(2) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_phan_bo", ID_phan_bo)
                params(1) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
                params(2) = New OracleClient.OracleParameter(":Phuong_an_xet", Phuong_an_xet)
                Return Machine.UDB.ExecuteSP("sp_svDanhSachHocBong_SinhVien_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
