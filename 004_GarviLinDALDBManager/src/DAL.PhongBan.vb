' Maps PhongBan operations onto stored procedures: four list loads, insert, update, delete and a
' check on Ma_phong_ban. Reads go through UDB.SelectTableSP and writes through UDB.ExecuteSP, each
' with a parameter array built from arguments or a PhongBan object. Insert, update, delete and the
' check branch on gDBType. They use SqlParameter names with @ for SQL Server and OracleParameter
' names with : otherwise, while the load methods always build SqlParameter arrays. The Oracle
' branches send fewer values than the SQL Server ones, so each branch's list must be kept in step
' with its own procedure.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

''' <summary>
''' Holds no fields; calls share nothing apart from the external gDBType and UDB.
''' </summary>
Public Class PhongBan_DAL
    Public Function Load_DonViPhongBan_List() As DataTable
        Try
            ' No parameters and no gDBType check.
            Return UDB.SelectTableSP("sp_hrDonViPhongBan_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_DonViPhongBan_List_ID_dv(ByVal ID_don_vi As Integer) As DataTable
        Try
            ' SqlParameter is used whatever gDBType holds.
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_don_vi", ID_don_vi)
            Return UDB.SelectTableSP("sp_hrPhongBan_Load_List_ID_dv", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Two-argument overload: calls sp_hrPhongBan_Load_List, whereas the one-argument overload
    ''' below calls a different procedure, sp_hrPhongBan_Load.
    ''' </summary>
    Public Function Load_PhongBan_List(ByVal ID_don_vi As Integer, ByVal ID_phong_ban_access_list As String) As DataTable
        Try
            Dim Parameters(1) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_don_vi", ID_don_vi)
            ' The access list is sent as a single string and is not split or checked here.
            Parameters(1) = New SqlParameter("@ID_phong_ban_access_list", ID_phong_ban_access_list)
            Return UDB.SelectTableSP("sp_hrPhongBan_Load_List", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Overload resolution picks this version when only the access-list string is given.
    ''' </summary>
    Public Function Load_PhongBan_List(ByVal ID_phong_ban_access_list As String) As DataTable
        Try
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_phong_ban_access_list", ID_phong_ban_access_list)
            Return UDB.SelectTableSP("sp_hrPhongBan_Load", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_PhongBan(ByVal obj As PhongBan) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                ' Ten SQL Server parameters, indexes 0 to 9, ending with Hien_thi.
                Dim Parameters(9) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_phong_ban_cha", obj.ID_phong_ban_cha)
                Parameters(1) = New SqlParameter("@ID_don_vi", obj.ID_don_vi)
                Parameters(2) = New SqlParameter("@Ma_phong_ban", obj.Ma_phong_ban)
                Parameters(3) = New SqlParameter("@Ten_phong_ban", obj.Ten_phong_ban)
                Parameters(4) = New SqlParameter("@Ten_phong_ban_viet_tat", obj.Ten_phong_ban_viet_tat)
                Parameters(5) = New SqlParameter("@So_dien_thoai_phong_ban", obj.So_dien_thoai_phong_ban)
                Parameters(6) = New SqlParameter("@Fax_phong_ban", obj.Fax_phong_ban)
                Parameters(7) = New SqlParameter("@Email_phong_ban", obj.Email_phong_ban)
                Parameters(8) = New SqlParameter("@Ghi_chu_phong_ban", obj.Ghi_chu_phong_ban)
                Parameters(9) = New SqlParameter("@Hien_thi", obj.Hien_thi)


                Return UDB.ExecuteSP("sp_hrPhongBan_Insert", Parameters)
            Else
                ' Nine Oracle parameters: Hien_thi is not sent in this branch.
                Dim Parameters(8) As OracleParameter
                Parameters(0) = New OracleParameter(":ID_phong_ban_cha", obj.ID_phong_ban_cha)
                Parameters(1) = New OracleParameter(":ID_don_vi", obj.ID_don_vi)
                Parameters(2) = New OracleParameter(":Ma_phong_ban", obj.Ma_phong_ban)
                Parameters(3) = New OracleParameter(":Ten_phong_ban", obj.Ten_phong_ban)
                Parameters(4) = New OracleParameter(":Ten_phong_ban_viet_tat", obj.Ten_phong_ban_viet_tat)
                Parameters(5) = New OracleParameter(":So_dien_thoai_phong_ban", obj.So_dien_thoai_phong_ban)
                Parameters(6) = New OracleParameter(":Fax_phong_ban", obj.Fax_phong_ban)
                Parameters(7) = New OracleParameter(":Email_phong_ban", obj.Email_phong_ban)
                Parameters(8) = New OracleParameter(":Ghi_chu_phong_ban", obj.Ghi_chu_phong_ban)


                Return UDB.ExecuteSP("sp_hrPhongBan_Insert", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ID_phong_ban is passed separately and placed first in the array; the remaining values follow
    ''' the same order as in Insert_PhongBan.
    ''' </summary>
    Public Function Update_PhongBan(ByVal obj As PhongBan, ByVal ID_phong_ban As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim Parameters(10) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_phong_ban", ID_phong_ban)
                Parameters(1) = New SqlParameter("@ID_phong_ban_cha", obj.ID_phong_ban_cha)
                Parameters(2) = New SqlParameter("@ID_don_vi", obj.ID_don_vi)
                Parameters(3) = New SqlParameter("@Ma_phong_ban", obj.Ma_phong_ban)
                Parameters(4) = New SqlParameter("@Ten_phong_ban", obj.Ten_phong_ban)
                Parameters(5) = New SqlParameter("@Ten_phong_ban_viet_tat", obj.Ten_phong_ban_viet_tat)
                Parameters(6) = New SqlParameter("@So_dien_thoai_phong_ban", obj.So_dien_thoai_phong_ban)
                Parameters(7) = New SqlParameter("@Fax_phong_ban", obj.Fax_phong_ban)
                Parameters(8) = New SqlParameter("@Email_phong_ban", obj.Email_phong_ban)
                Parameters(9) = New SqlParameter("@Ghi_chu_phong_ban", obj.Ghi_chu_phong_ban)
                Parameters(10) = New SqlParameter("@Hien_thi", obj.Hien_thi)

                Return UDB.ExecuteSP("sp_hrPhongBan_Update", Parameters)
            Else
                ' Ten Oracle parameters, again without Hien_thi.
                Dim Parameters(9) As OracleParameter
                Parameters(0) = New OracleParameter(":ID_phong_ban", ID_phong_ban)
                Parameters(1) = New OracleParameter(":ID_phong_ban_cha", obj.ID_phong_ban_cha)
                Parameters(2) = New OracleParameter(":ID_don_vi", obj.ID_don_vi)
                Parameters(3) = New OracleParameter(":Ma_phong_ban", obj.Ma_phong_ban)
                Parameters(4) = New OracleParameter(":Ten_phong_ban", obj.Ten_phong_ban)
                Parameters(5) = New OracleParameter(":Ten_phong_ban_viet_tat", obj.Ten_phong_ban_viet_tat)
                Parameters(6) = New OracleParameter(":So_dien_thoai_phong_ban", obj.So_dien_thoai_phong_ban)
                Parameters(7) = New OracleParameter(":Fax_phong_ban", obj.Fax_phong_ban)
                Parameters(8) = New OracleParameter(":Email_phong_ban", obj.Email_phong_ban)
                Parameters(9) = New OracleParameter(":Ghi_chu_phong_ban", obj.Ghi_chu_phong_ban)

                Return UDB.ExecuteSP("sp_hrPhongBan_Update", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_PhongBan(ByVal ID_phong_ban As Integer) As Integer
        Try
            ' Both branches call the same procedure name; only the parameter type and the name
            ' prefix differ.
            If gDBType = DatabaseType.SQL Then
                Dim Parameters(0) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_phong_ban", ID_phong_ban)

                Return UDB.ExecuteSP("sp_hrPhongBan_Delete", Parameters)
            Else
                Dim Parameters(0) As OracleParameter
                Parameters(0) = New OracleParameter(":ID_phong_ban", ID_phong_ban)

                Return UDB.ExecuteSP("sp_hrPhongBan_Delete", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the procedure yields at least one row and False on an empty table.
    ''' </summary>
    Public Function CheckExist_MaPhongBan(ByVal Ma_phong_ban As String, ByVal ID_phong_ban As Integer) As Boolean
        Try
            If gDBType = DatabaseType.SQL Then
                Dim Parameters(1) As SqlParameter
                Parameters(0) = New SqlParameter("@Ma_phong_ban", Ma_phong_ban)
                ' The SQL Server branch also sends ID_phong_ban, while the Oracle branch below
                ' sends only Ma_phong_ban.
                Parameters(1) = New SqlParameter("@ID_phong_ban", ID_phong_ban)

                Dim tb As DataTable = UDB.SelectTableSP("sp_hrPhongBan_CheckExist_MaPhongBan", Parameters)
                If tb.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim Parameters(0) As OracleParameter
                Parameters(0) = New OracleParameter(":Ma_phong_ban", Ma_phong_ban)

                ' Any returned row means the code exists, as in the SQL Server branch.
                If UDB.SelectTableSP("sp_hrPhongBan_CheckExist_MaPhongBan", Parameters).Rows.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ' The catch only rethrows, so failures surface to the caller.
            Throw ex
        End Try
    End Function

End Class
