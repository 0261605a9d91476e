' Reads and writes TonGiao records through stored procedures named sp_hrTonGiao_*. Each method
' builds a parameter array and hands it, with the procedure name, to UDB.SelectTableSP for reads
' or to UDB.ExecuteSP for writes. Every method except the list loader reads the shared setting
' gDBType: the value DBType.SQLServer gets SqlParameter objects with '@' names, and any other
' value gets OracleParameter objects with ':' names. The class keeps no state of its own, so its
' methods can be called in any order.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class TonGiao_DAL

    ''' <summary>
    ''' Returns the DataTable that sp_hrTonGiao_Load yields for one ID. VB array bounds are upper
    ''' bounds, so lParams(0) holds exactly one parameter.
    ''' </summary>
    Public Function Load_TonGiao(ByVal ID_ton_giao As Integer) As DataTable
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_ton_giao", ID_ton_giao)
                Return UDB.SelectTableSP("sp_hrTonGiao_Load", lParams)
            Else
                ' OracleClient resolves through the Imports of System.Data. The name keeps the
                ' same stem as the SQL Server branch, and both branches call the same procedure
                ' name.
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_ton_giao", ID_ton_giao)
                Return UDB.SelectTableSP("sp_hrTonGiao_Load", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No parameters are sent, so unlike the other methods this one needs no branch on gDBType.
    ''' </summary>
    Public Function Load_TonGiao_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrTonGiao_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the Ton_giao value from obj is sent, and no ID is passed on insert. The Integer result
    ''' is whatever UDB.ExecuteSP returns.
    ''' </summary>
    Public Function Insert_TonGiao(ByVal obj As TonGiao) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@Ton_giao", obj.Ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Insert", lParams)
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Ton_giao", obj.Ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Insert", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The ID comes from the argument, not from obj, and sits first in the array, ahead of the new
    ''' Ton_giao value.
    ''' </summary>
    Public Function Update_TonGiao(ByVal obj As TonGiao, ByVal ID_ton_giao As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(1) As SqlParameter
                lParams(0) = New SqlParameter("@ID_ton_giao", ID_ton_giao)
                lParams(1) = New SqlParameter("@Ton_giao", obj.Ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Update", lParams)
            Else
                Dim lParams(1) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_ton_giao", ID_ton_giao)
                lParams(1) = New OracleClient.OracleParameter(":Ton_giao", obj.Ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Update", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_TonGiao(ByVal ID_ton_giao As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_ton_giao", ID_ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Delete", lParams)
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_ton_giao", ID_ton_giao)
                Return UDB.ExecuteSP("sp_hrTonGiao_Delete", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reduces the check procedure's result table to its row count. A result of 0 means no row came
    ''' back for the given name, and 2 means two rows came back.
    ''' </summary>
    Public Function CheckExist_TonGiao(ByVal Ton_giao As String) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@Ton_giao", Ton_giao)
                Return UDB.SelectTableSP("sp_hrTonGiao_CheckExist", lParams).Rows.Count
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Ton_giao", Ton_giao)
                Return UDB.SelectTableSP("sp_hrTonGiao_CheckExist", lParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
