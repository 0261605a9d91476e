' Loads two views of professional-training data for a set of departments: a highest-level list and
' a full-history list. Both methods call their own stored procedure through UDB with the same
' single string parameter. The parameter prefix, '@' for SQL Server or ':' for Oracle, is chosen
' by gDBType, and the DataTable comes back unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyBoiDuongNghiepVu_DAL
    ' Load Danh sach trinh do bdnv cao nhat
    Public Function Load_BoiDuongNghiepVuCaoNhat_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(0) As SqlParameter
                ' The department list is one string passed through untouched. Its format is
                ' whatever the procedure expects.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrBoiDuongNghiepVuCaoNhat_Load_List", args)
            Else
                ' Oracle script here ...
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrBoiDuongNghiepVuCaoNhat_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Load Danh sach boi duong nghiep vu qua trinh
    Public Function Load_BoiDuongNghiepVuQuaTrinh_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrBoiDuongNghiepVuQuaTrinh_Load_List", args)
            Else
                ' Oracle script here ...
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrBoiDuongNghiepVuQuaTrinh_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
