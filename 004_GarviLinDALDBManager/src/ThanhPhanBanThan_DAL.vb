' Gives callers typed methods for one single-text-field lookup table, each choosing SqlParameter
' or OracleParameter from gDBType and running a named stored procedure via UDB. Loads and the
' existence check return data from SelectTableSP, while insert, update and delete return whatever
' ExecuteSP gives back. Every method is independent, with no shared fields and no required call
' order. Errors are caught only to be rethrown.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class ThanhPhanBanThan_DAL
    'Load thông tin thành phần bản thân
    Function Load_ThanhPhanBanThan(ByVal ID_thanh_phan_ban_than As Integer) As DataTable
        Try
            ' The else branch covers every gDBType value except DBType.SQL. Parameter names use
            ' "@" for SQL Server and ":" for Oracle, with the same value in each.
            If gDBType = DBType.SQL Then
                ' Declaring with (0) sets the highest index, so the array holds exactly one
                ' parameter.
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                Return UDB.SelectTableSP("sp_hrThanhPhanBanThan_Load", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                Return UDB.SelectTableSP("sp_hrThanhPhanBanThan_Load", v_OraParams)
            End If

        Catch ex As Exception
            ' The exception is rethrown as is, though Throw ex makes its stack trace begin here.
            Throw ex
        End Try
    End Function
    'Load danh sách thành phần bản thân
    Function Load_ThanhPhanBanThan_List() As DataTable
        Try
            ' With no parameters there is nothing provider-specific, so no gDBType branch is
            ' needed.
            Return UDB.SelectTableSP("sp_hrThanhPhanBanThan_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Insert sends only the text field, so the procedure alone decides the new row's ID.
    ''' </summary>
    Function Insert_ThanhPhanBanThan(ByVal obj As ThanhPhanBanThan) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Thanh_phan_ban_than", obj.Thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Insert", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Thanh_phan_ban_than", obj.Thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Insert", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID and text are passed separately, and only Thanh_phan_ban_than is taken from obj.
    ''' </summary>
    Function Update_ThanhPhanBanThan(ByVal obj As ThanhPhanBanThan, ByVal ID_thanh_phan_ban_than As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                ' Bound 1 gives two slots, with the ID first and the text second. Both branches
                ' must keep the same size.
                Dim v_SqlParams(1) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                v_SqlParams(1) = New SqlParameter("@Thanh_phan_ban_than", obj.Thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Update", v_SqlParams)
            Else
                Dim v_OraParams(1) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                v_OraParams(1) = New OracleParameter(":Thanh_phan_ban_than", obj.Thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Update", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Delete_ThanhPhanBanThan(ByVal ID_thanh_phan_ban_than As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Delete", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_ban_than", ID_thanh_phan_ban_than)
                Return UDB.ExecuteSP("sp_hrThanhPhanBanThan_Delete", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the text itself rather than an ID, so it can be asked before an insert.
    ''' </summary>
    Function CheckExist_ThanhPhanBanThan(ByVal Thanh_phan_ban_than As String) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Thanh_phan_ban_than", Thanh_phan_ban_than)
                ' Rows.Count turns the result table into a number: empty gives 0, and three
                ' matching rows give 3.
                Return UDB.SelectTableSP("sp_hrThanhPhanBanThan_CheckExist", v_SqlParams).Rows.Count
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Thanh_phan_ban_than", Thanh_phan_ban_than)
                Return UDB.SelectTableSP("sp_hrThanhPhanBanThan_CheckExist", v_OraParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
