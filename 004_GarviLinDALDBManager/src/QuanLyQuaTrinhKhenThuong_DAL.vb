' Loads commendation history for a department-list string through one stored procedure via UDB.
' gDBType chooses SQL Server '@' or Oracle ':' parameter naming, and the returned table is passed
' back unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyQuaTrinhKhenThuong_DAL
    'Load Quan ly Qua trinh khen thuong danh sach
    Public Function Load_QuanLyQuaTrinhKhenThuong_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The same procedure name is used in both branches, so it must exist on either
                ' database.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyQuaTrinhKhenThuong_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyQuaTrinhKhenThuong_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
