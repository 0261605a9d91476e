' Passes create, read, update, delete and existence-check requests for one lookup table to stored
' procedures through UDB. gDBType decides whether the parameters are built as SqlParameter or
' OracleParameter, and both branches carry identical values and names apart from the prefix. Each
' record has a code and a name, and the existence check looks only at the code. No state is held,
' and every exception is rethrown to the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class QuocGia_DAL
    'Load thông tin quốc gia
    Function Load_QuocGia(ByVal ID_quoc_gia As Integer) As DataTable
        Try
            ' Any value of gDBType other than DBType.SQL is treated as Oracle.
            If gDBType = DBType.SQL Then
                ' (0) is the upper index, giving one slot for the ID.
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quoc_gia", ID_quoc_gia)
                Return UDB.SelectTableSP("sp_hrQuocGia_Load", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quoc_gia", ID_quoc_gia)
                Return UDB.SelectTableSP("sp_hrQuocGia_Load", v_OraParams)
            End If

        Catch ex As Exception
            ' Throw ex keeps the exception object but resets its stack trace to this method.
            Throw ex
        End Try
    End Function
    'Load danh sách quốc gia
    Function Load_QuocGia_List() As DataTable
        Try
            ' No arguments are needed, so both providers share this single call.
            Return UDB.SelectTableSP("sp_hrQuocGia_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Insert_QuocGia(ByVal obj As QuocGia) As Integer
        Try
            If gDBType = DBType.SQL Then
                ' Upper bound 1 makes two slots, with the code at 0 and the name at 1.
                Dim v_SqlParams(1) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Ma_quoc_gia", obj.Ma_quoc_gia)
                v_SqlParams(1) = New SqlParameter("@Ten_quoc_gia", obj.Ten_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Insert", v_SqlParams)
            Else
                Dim v_OraParams(1) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Ma_quoc_gia", obj.Ma_quoc_gia)
                v_OraParams(1) = New OracleParameter(":Ten_quoc_gia", obj.Ten_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Insert", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row to change is chosen by the separate ID argument; obj supplies only the code and the
    ''' name.
    ''' </summary>
    Function Update_QuocGia(ByVal obj As QuocGia, ByVal ID_quoc_gia As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                ' Three slots, indexes 0 to 2. A new field needs this bound raised in both
                ' branches.
                Dim v_SqlParams(2) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quoc_gia", ID_quoc_gia)
                v_SqlParams(1) = New SqlParameter("@Ma_quoc_gia", obj.Ma_quoc_gia)
                v_SqlParams(2) = New SqlParameter("@Ten_quoc_gia", obj.Ten_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Update", v_SqlParams)
            Else
                Dim v_OraParams(2) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quoc_gia", ID_quoc_gia)
                v_OraParams(1) = New OracleParameter(":Ma_quoc_gia", obj.Ma_quoc_gia)
                v_OraParams(2) = New OracleParameter(":Ten_quoc_gia", obj.Ten_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Update", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Delete_QuocGia(ByVal ID_quoc_gia As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quoc_gia", ID_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Delete", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quoc_gia", ID_quoc_gia)
                Return UDB.ExecuteSP("sp_hrQuocGia_Delete", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the code is compared; a record with the same name but a different code is not counted
    ''' here.
    ''' </summary>
    Function CheckExist_QuocGia(ByVal Ma_quoc_gia As String) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Ma_quoc_gia", Ma_quoc_gia)
                ' The row count is the answer: 0 means the code was not found, and any positive
                ' number is how many rows the procedure returned.
                Return UDB.SelectTableSP("sp_hrQuocGia_CheckExist", v_SqlParams).Rows.Count
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Ma_quoc_gia", Ma_quoc_gia)
                Return UDB.SelectTableSP("sp_hrQuocGia_CheckExist", v_OraParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
