' Maintains the HinhThucTuyenDung lookup list through procedures named sp_hrHinhThucTuyenDung_*,
' choosing SQL Server or Oracle parameter objects from gDBType on each call. Parameter names carry
' "@" for ms_SQL and ":" for anything else, and Machine.UDB runs the named procedure:
' SelectTableSP for loads and the existence check, ExecuteSP for insert, update and delete. Rows
' are addressed by ID, except for insert and CheckExist, which use the name text. The class keeps
' no state and rethrows every exception.
Imports GarviLin.Entity

Public Class HinhThucTuyenDung_DAL

    ''' <summary>
    ''' Both branches call the same procedure and differ only in the parameter class and the prefix
    ''' of its name.
    ''' </summary>
    Public Function Load_HinhThucTuyenDung(ByVal ID_hinh_thuc_tuyen_dung As Integer) As DataTable
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucTuyenDung_Load", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)

                Return Machine.UDB.SelectTableSP("sp_hrHinhThucTuyenDung_Load", _params)
            End If
        Catch ex As Exception
            ' Catches only to rethrow, so errors reach the caller unchanged.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Needs no parameters, so no gDBType test is made; the same name-only SelectTableSP call runs
    ''' for either provider.
    ''' </summary>
    Public Function Load_HinhThucTuyenDung_List() As DataTable
        Try
            Return Machine.UDB.SelectTableSP("sp_hrHinhThucTuyenDung_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the name text only. The method does no duplicate check itself, so callers that require
    ''' unique names should run CheckExist_HinhThucTuyenDung first.
    ''' </summary>
    Public Function Insert_HinhThucTuyenDung(ByVal obj As Entity.Entity.HinhThucTuyenDung) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_tuyen_dung", obj.Hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Insert", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_tuyen_dung", obj.Hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Insert", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads only obj.Hinh_thuc_tuyen_dung from the entity; the target row comes from the separate
    ''' ID_hinh_thuc_tuyen_dung argument.
    ''' </summary>
    Public Function Update_HinhThucTuyenDung(ByVal obj As Entity.Entity.HinhThucTuyenDung, ByVal ID_hinh_thuc_tuyen_dung As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(1) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)
                _params(1) = New SqlClient.SqlParameter("@Hinh_thuc_tuyen_dung", obj.Hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Update", _params)
            Else
                Dim _params(1) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)
                _params(1) = New OracleClient.OracleParameter(":Hinh_thuc_tuyen_dung", obj.Hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Update", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by ID and passes back ExecuteSP's Integer without interpreting it.
    ''' </summary>
    Public Function Delete_HinhThucTuyenDung(ByVal ID_hinh_thuc_tuyen_dung As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Delete", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_hinh_thuc_tuyen_dung", ID_hinh_thuc_tuyen_dung)

                Return Machine.UDB.ExecuteSP("sp_hrHinhThucTuyenDung_Delete", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Gives back the number of matching rows as an Integer. For example, no match returns 0 and a
    ''' name stored twice returns 2, so compare with 0 instead of expecting exactly 1.
    ''' </summary>
    Public Function CheckExist_HinhThucTuyenDung(ByVal Hinh_thuc_tuyen_dung As String) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@Hinh_thuc_tuyen_dung", Hinh_thuc_tuyen_dung)

                ' Reads only the row count from the returned table and ignores its columns.
                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucTuyenDung_CheckExist", _params)
                Return _dt.Rows.Count
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":Hinh_thuc_tuyen_dung", Hinh_thuc_tuyen_dung)

                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrHinhThucTuyenDung_CheckExist", _params)
                Return _dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
