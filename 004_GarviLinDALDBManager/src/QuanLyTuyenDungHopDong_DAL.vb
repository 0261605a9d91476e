' Loads recruitment and contract records for a department-list string through one stored procedure
' via UDB. gDBType chooses SQL Server '@' or Oracle ':' parameter naming, and UDB's DataTable is
' returned unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyTuyenDungHopDong_DAL
    'Load Quan ly Tuyen dung Hop dong danh sach
    Public Function QuanLyTuyenDungHopDong_Load_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' Any gDBType value other than SQLSERVER takes the Oracle branch below.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyTuyenDungHopDong_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyTuyenDungHopDong_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
