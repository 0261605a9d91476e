' Maintains the HinhThucBoNhiem lookup list through procedures named sp_hrHinhThucBoNhiem_*,
' passing SQL Server parameters to Machine.UDB when gDBType is ms_SQL and Oracle parameters
' otherwise. Reads return the DataTable from SelectTableSP, and writes return the Integer from
' ExecuteSP unchanged. Load, update and delete address a row by its ID, while insert and the
' existence check work on the name text alone. There is no shared state, and every method rethrows
' any exception to its caller.
Imports GarviLin.Entity

Public Class HinhThucBoNhiem_DAL

    ''' <summary>
    ''' The "@" and ":" prefixes differ per provider, while the rest of each parameter name is the
    ''' same in both branches.
    ''' </summary>
    Public Function Load_HinhThucBoNhiem(ByVal ID_hinh_thuc_bo_nhiem As Integer) As DataTable
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucBoNhiem_Load", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucBoNhiem_Load", _params)
            End If
        Catch ex As Exception
            ' The exception is rethrown as is, so the caller sees the same failure the database
            ' layer raised.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters, so it skips the gDBType branch and calls the SelectTableSP overload
    ''' that takes only a procedure name. The call is the same for either provider.
    ''' </summary>
    Public Function Load_HinhThucBoNhiem_List() As DataTable
        Try
            Return Machine.UDB.SelectTableSP("sp_hrHinhThucBoNhiem_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the name text, with no ID. Duplicate names are not screened here, so a caller
    ''' that needs unique names must call CheckExist_HinhThucBoNhiem first.
    ''' </summary>
    Public Function Insert_HinhThucBoNhiem(ByVal obj As Entity.Entity.HinhThucBoNhiem) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_bo_nhiem", obj.Hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Insert", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_bo_nhiem", obj.Hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Insert", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The row is chosen by the separate ID_hinh_thuc_bo_nhiem argument, not by any ID held on obj.
    ''' Only obj.Hinh_thuc_bo_nhiem is read from the entity.
    ''' </summary>
    Public Function Update_HinhThucBoNhiem(ByVal obj As Entity.Entity.HinhThucBoNhiem, ByVal ID_hinh_thuc_bo_nhiem As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(1) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)
                _params(1) = New SqlClient.SqlParameter("@Hinh_thuc_bo_nhiem", obj.Hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Update", _params)
            Else
                Dim _params(1) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)
                _params(1) = New OracleClient.OracleParameter(":Hinh_thuc_bo_nhiem", obj.Hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Update", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by ID alone and returns ExecuteSP's Integer without checking it.
    ''' </summary>
    Public Function Delete_HinhThucBoNhiem(ByVal ID_hinh_thuc_bo_nhiem As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Delete", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_bo_nhiem", ID_hinh_thuc_bo_nhiem)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucBoNhiem_Delete", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows the procedure gives for the name, not a Boolean. For example, 0
    ''' means none and two matching rows give 2, so callers should test for greater than 0 rather
    ''' than equal to 1.
    ''' </summary>
    Public Function CheckExist_HinhThucBoNhiem(ByVal Hinh_thuc_bo_nhiem As String) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_bo_nhiem", Hinh_thuc_bo_nhiem)

                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucBoNhiem_CheckExist", _params)
                Return _dt.Rows.Count
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_bo_nhiem", Hinh_thuc_bo_nhiem)

                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucBoNhiem_CheckExist", _params)
                Return _dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
