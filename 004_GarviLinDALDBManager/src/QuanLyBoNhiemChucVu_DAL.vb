' Loads appointment-to-position records for a set of departments and switches an appointment's
' effective status, using stored procedures through UDB. Each method picks SQL Server '@' or
' Oracle ':' parameters by gDBType and calls the same procedure name in both branches. The load
' returns UDB's DataTable and the update returns UDB's Integer, both unchanged.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class QuanLyBoNhiemChucVu_DAL
    ' Load QuanLy BoNhiemChucVu danh sach
    Public Function Load_QuanLy_BoNhiemChucVu(ByVal dsID_phong_ban As String) As DataTable
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The department selection is passed as one string, without being split or checked
                ' here.
                args(0) = New SqlParameter("@dsID_phong_ban", dsID_phong_ban)
                Return UDB.SelectTableSP("sp_hrQuanLyBoNhiemChucVu_Load", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":dsID_phong_ban", dsID_phong_ban)
                Return UDB.SelectTableSP("sp_hrQuanLyBoNhiemChucVu_Load", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'Update trang thai hieu luc
    Public Function Update_HieuLuc_BoNhiemChucVu(ByVal ID_bo_nhiem_chuc_vu As String, ByVal Trang_thai_hieu_luc As Boolean, ByVal ModifyUserName As String) As Integer
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(2) As SqlParameter
                ' The appointment ID is taken as a String, not an Integer. The flag goes in as a
                ' Boolean and ModifyUserName is passed as given.
                args(0) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)
                args(1) = New SqlParameter("@Trang_thai_hieu_luc", Trang_thai_hieu_luc)
                args(2) = New SqlParameter("@ModifyUserName", ModifyUserName)
                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_TrangThaiHieuLuc_Update", args)
            Else
                ' Oracle script here ...
                Dim args(2) As OracleParameter
                args(0) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)
                args(1) = New OracleParameter(":Trang_thai_hieu_luc", Trang_thai_hieu_luc)
                args(2) = New OracleParameter(":ModifyUserName", ModifyUserName)
                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_TrangThaiHieuLuc_Update", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
