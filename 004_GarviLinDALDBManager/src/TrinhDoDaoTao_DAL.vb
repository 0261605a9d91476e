' Reads and writes TrinhDoDaoTao records through stored procedures named sp_hrTrinhDoDaoTao_*.
' Each method fills a parameter array and passes it with the procedure name to UDB.SelectTableSP,
' which returns a DataTable, or to UDB.ExecuteSP, which returns an Integer. Every method except
' the list loader checks the shared gDBType. DBType.SQLServer produces SqlParameter objects with
' '@' names, and any other value produces OracleParameter objects with ':' names for the same
' procedures. Insert and update carry two fields, Trinh_do_dao_tao and Thu_tu_trinh_do_dao_tao,
' and update adds the ID in front of them.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class TrinhDoDaoTao_DAL

    ''' <summary>
    ''' Loads one record by ID. The array has upper bound 0 and so a single slot for the key.
    ''' </summary>
    Public Function Load_TrinhDoDaoTao(ByVal ID_trinh_do_dao_tao As Integer) As DataTable
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTao_Load", lParams)
            Else
                ' OracleClient resolves through Imports System.Data. The ':' name pairs with the
                ' '@' name used in the SQL Server branch.
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTao_Load", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no arguments, so no parameters are built and gDBType is not consulted.
    ''' </summary>
    Public Function Load_TrinhDoDaoTao_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrTrinhDoDaoTao_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Upper bound 1 gives two slots: the Trinh_do_dao_tao value, then the Thu_tu_trinh_do_dao_tao
    ''' value, with no ID. Adding a field means raising the bound in both branches.
    ''' </summary>
    Public Function Insert_TrinhDoDaoTao(ByVal obj As TrinhDoDaoTao) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(1) As SqlParameter
                lParams(0) = New SqlParameter("@Trinh_do_dao_tao", obj.Trinh_do_dao_tao)
                lParams(1) = New SqlParameter("@Thu_tu_trinh_do_dao_tao", obj.Thu_tu_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Insert", lParams)
            Else
                Dim lParams(1) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Trinh_do_dao_tao", obj.Trinh_do_dao_tao)
                lParams(1) = New OracleClient.OracleParameter(":Thu_tu_trinh_do_dao_tao", obj.Thu_tu_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Insert", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Three slots (upper bound 2): the ID argument first, then the two fields in the same order as
    ''' Insert. The key is taken from the argument rather than from obj.
    ''' </summary>
    Public Function Update_TrinhDoDaoTao(ByVal obj As TrinhDoDaoTao, ByVal ID_trinh_do_dao_tao As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(2) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                lParams(1) = New SqlParameter("@Trinh_do_dao_tao", obj.Trinh_do_dao_tao)
                lParams(2) = New SqlParameter("@Thu_tu_trinh_do_dao_tao", obj.Thu_tu_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Update", lParams)
            Else
                Dim lParams(2) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                lParams(1) = New OracleClient.OracleParameter(":Trinh_do_dao_tao", obj.Trinh_do_dao_tao)
                lParams(2) = New OracleClient.OracleParameter(":Thu_tu_trinh_do_dao_tao", obj.Thu_tu_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Update", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the ID and returns the Integer from UDB.ExecuteSP unchanged.
    ''' </summary>
    Public Function Delete_TrinhDoDaoTao(ByVal ID_trinh_do_dao_tao As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Delete", lParams)
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Return UDB.ExecuteSP("sp_hrTrinhDoDaoTao_Delete", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Checks by the Trinh_do_dao_tao text, not by ID, and returns how many rows the procedure's
    ''' table holds. For example, no match yields 0 and one match yields 1.
    ''' </summary>
    Public Function CheckExist_TrinhDoDaoTao(ByVal Trinh_do_dao_tao As String) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@Trinh_do_dao_tao", Trinh_do_dao_tao)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTao_CheckExist", lParams).Rows.Count
            Else
                ' Same procedure and parameter stem as the SQL Server branch, with the ':' prefix
                ' that this branch uses throughout.
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Trinh_do_dao_tao", Trinh_do_dao_tao)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTao_CheckExist", lParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
