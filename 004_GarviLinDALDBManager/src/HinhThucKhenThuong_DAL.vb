' Maintains the HinhThucKhenThuong lookup list through procedures named sp_hrHinhThucKhenThuong_*,
' following the same pattern as the other lookup classes. Each call checks gDBType, builds SQL
' Server parameters with "@" names for ms_SQL and Oracle parameters with ":" names for any other
' value, and passes them to Machine.UDB. Reads return a DataTable and writes return ExecuteSP's
' Integer without inspecting it. Insert and CheckExist take only the name text, while the other
' calls take the ID.
Imports GarviLin.Entity

Public Class HinhThucKhenThuong_DAL

    ''' <summary>
    ''' Sends only the ID; which columns come back is decided by the procedure.
    ''' </summary>
    Public Function Load_HinhThucKhenThuong(ByVal ID_hinh_thuc_khen_thuong As Integer) As DataTable
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucKhenThuong_Load", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucKhenThuong_Load", _params)
            End If
        Catch ex As Exception
            ' Rethrows without wrapping, so callers catch the original exception type.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Has no parameters and so no provider branch; the single-argument SelectTableSP overload
    ''' serves both SQL Server and Oracle.
    ''' </summary>
    Public Function Load_HinhThucKhenThuong_List() As DataTable
        Try
            Return Machine.UDB.SelectTableSP("sp_hrHinhThucKhenThuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No ID is sent, and nothing here checks whether the name already exists. Call
    ''' CheckExist_HinhThucKhenThuong beforehand when duplicates must be avoided.
    ''' </summary>
    Public Function Insert_HinhThucKhenThuong(ByVal obj As Entity.Entity.HinhThucKhenThuong) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_khen_thuong", obj.Hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Insert", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_khen_thuong", obj.Hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Insert", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The ID argument selects the row and obj supplies only the new name, so an ID stored on obj,
    ''' if any, plays no part.
    ''' </summary>
    Public Function Update_HinhThucKhenThuong(ByVal obj As Entity.Entity.HinhThucKhenThuong, ByVal ID_hinh_thuc_khen_thuong As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(1) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)
                _params(1) = New SqlClient.SqlParameter("@Hinh_thuc_khen_thuong", obj.Hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Update", _params)
            Else
                Dim _params(1) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)
                _params(1) = New OracleClient.OracleParameter(":Hinh_thuc_khen_thuong", obj.Hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Update", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns ExecuteSP's Integer unchecked; whatever that value means is passed straight to the
    ''' caller.
    ''' </summary>
    Public Function Delete_HinhThucKhenThuong(ByVal ID_hinh_thuc_khen_thuong As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Delete", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_khen_thuong", ID_hinh_thuc_khen_thuong)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucKhenThuong_Delete", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw row count rather than True or False. One match gives 1, a duplicated name
    ''' gives 2 or more, and no match gives 0, so "greater than 0" is the reliable existence test.
    ''' </summary>
    Public Function CheckExist_HinhThucKhenThuong(ByVal Hinh_thuc_khen_thuong As String) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_khen_thuong", Hinh_thuc_khen_thuong)

                ' Only Rows.Count is used; the table's contents are discarded.
                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucKhenThuong_CheckExist", _params)
                Return _dt.Rows.Count
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_khen_thuong", Hinh_thuc_khen_thuong)

                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucKhenThuong_CheckExist", _params)
                Return _dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
