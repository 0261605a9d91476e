' Loads disciplinary history for a department-list string through one stored procedure via UDB.
' gDBType chooses SQL Server '@' or Oracle ':' parameter naming, and the returned DataTable is
' passed back unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyQuaTrinhKyLuat_DAL
    'Load Quan ly Qua trinh ky luat danh sach
    Public Function Load_QuanLyQuaTrinhKyLuat_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The department list goes in as one string that is not split here.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyQuaTrinhKyLuat_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyQuaTrinhKyLuat_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
