' Loads two member lists filtered by a department-list string, each through its own stored
' procedure via UDB. Both methods share one shape. gDBType selects SQL Server '@' or Oracle ':'
' parameters, the procedure name is the same in both branches, and UDB's DataTable is returned
' unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyDangVien_DAL
    'Load Quan ly Dang vien danh sach
    Public Function Load_QuanLyDangVien_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The whole department list travels as a single string parameter and is not parsed
                ' here.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyDangVien_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyDangVien_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Load Quan ly doan vien danh sach
    Public Function Load_QuanLyDoanVien_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyDoanVien_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyDoanVien_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
