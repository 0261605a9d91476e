' Loads two professional-qualification lists for a department-list string: one with the highest
' level and one with the full history. Each method sends one parameter to its own stored procedure
' through UDB, naming it with '@' or ':' as gDBType selects. The result table is returned without
' change.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyDaoTaoChuyenMon_DAL
    'Load Quan ly Dao tao chuyen mon - Trinh do chuyen mon cao nhat danh sach
    Public Function Load_TrinhDoChuyenMonCaoNhat_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The department list is passed as one string. Both branches call the same
                ' procedure, so it must exist under this name on either database.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTaoChuyenMonCaoNhat_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTaoChuyenMonCaoNhat_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'Load Quan ly Dao tao chuyen mon - Trinh do chuyen mon qua trinh danh sach
    Public Function Load_TrinhDoChuyenMonQuaTrinh_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTaoChuyenMonQuaTrinh_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTrinhDoDaoTaoChuyenMonQuaTrinh_Load_List", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
