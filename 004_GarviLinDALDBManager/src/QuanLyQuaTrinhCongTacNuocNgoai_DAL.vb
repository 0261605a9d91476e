' Loads the overseas-work history for a department-list string through one stored procedure via
' UDB. gDBType selects SQL Server '@' or Oracle ':' naming, and the returned table is passed back
' unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyQuaTrinhCongTacNuocNgoai_DAL
    'Load Ho so Qua trinh cong tac nuoc ngoai danh sach
    Public Function Load_QuaTrinhCongTacNuocNgoai_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The department list is a single string handed to the procedure without parsing.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuaTrinhCongTacNuocNgoai_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuaTrinhCongTacNuocNgoai_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
