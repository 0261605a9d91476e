' Reads and writes salary-scale records through stored procedures, choosing SQL Server or Oracle
' parameter objects by the shared gDBType setting. Each method builds a parameter array, passes it
' with a procedure name to UDB, and returns the DataTable or Integer that UDB gives back without
' changing it. Both branches call the same procedure with the same parameter names apart from the
' prefix. A rename or a new parameter must therefore be made in both branches at once.
' CheckExist_NgachLuong turns a lookup by code into a yes or no answer.
Option Strict Off

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

''' <summary>
''' Holds no fields, so instances share nothing. Each method that builds parameters reads gDBType at
''' the time of the call, so a change to it takes effect on the next call.
''' </summary>
Public Class NgachLuong_DAL
    ' Load 1 row
    Public Function Load_NgachLuong(ByVal ID_ngach_luong As Integer) As DataTable
        Try
            ' Any gDBType value other than SQLSERVER takes the Oracle branch.
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(0) As SqlParameter
                ' The '@' prefix marks a SQL Server parameter name. The Oracle branch below uses
                ' ':' with the same name.
                args(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                Return UDB.SelectTableSP("sp_hrNgachLuong_Load", args)
            Else
                ' Oracle script here ...
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                Return UDB.SelectTableSP("sp_hrNgachLuong_Load", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no parameters, so no gDBType branch is needed and one call serves both database types.
    ''' </summary>
    Public Function Load_NgachLuong_BacLuong_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrNgachLuong_BacLuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the list above: a parameterless procedure whose table is returned as is.
    ''' </summary>
    Public Function Load_NgachLuong_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrNgachLuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' Them
    Public Function Insert_NgachLuong(ByVal obj As NgachLuong) As Integer
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(4) As SqlParameter
                ' Five fields of obj are sent and no ID is passed, unlike the update below. The
                ' array size of 4 gives indexes 0 to 4, matching the five assignments.
                args(0) = New SqlParameter("@Ma_ngach_luong", obj.Ma_ngach_luong)
                args(1) = New SqlParameter("@Ten_ngach_luong", obj.Ten_ngach_luong)
                args(2) = New SqlParameter("@ID_loai_ngach_luong", obj.ID_loai_ngach_luong)
                args(3) = New SqlParameter("@So_bac_luong", obj.So_bac_luong)
                args(4) = New SqlParameter("@So_nam_nang_bac", obj.So_nam_nang_bac)
                ' Returns the Integer from ExecuteSP. This class does not inspect it, so callers
                ' decide what a given value means.
                Return UDB.ExecuteSP("sp_hrNgachLuong_Insert", args)
            Else
                ' Oracle script here ...
                Dim args(4) As OracleParameter
                args(0) = New OracleParameter(":Ma_ngach_luong", obj.Ma_ngach_luong)
                args(1) = New OracleParameter(":Ten_ngach_luong", obj.Ten_ngach_luong)
                args(2) = New OracleParameter(":ID_loai_ngach_luong", obj.ID_loai_ngach_luong)
                args(3) = New OracleParameter(":So_bac_luong", obj.So_bac_luong)
                args(4) = New OracleParameter(":So_nam_nang_bac", obj.So_nam_nang_bac)
                Return UDB.ExecuteSP("sp_hrNgachLuong_Insert", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' Sua
    Public Function Update_NgachLuong(ByVal obj As NgachLuong, ByVal ID_ngach_luong As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(5) As SqlParameter
                ' The row to change is chosen only by the ID_ngach_luong argument, which goes
                ' first. The other five values come from obj in the same order the insert uses.
                args(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                args(1) = New SqlParameter("@Ma_ngach_luong", obj.Ma_ngach_luong)
                args(2) = New SqlParameter("@Ten_ngach_luong", obj.Ten_ngach_luong)
                args(3) = New SqlParameter("@ID_loai_ngach_luong", obj.ID_loai_ngach_luong)
                args(4) = New SqlParameter("@So_bac_luong", obj.So_bac_luong)
                args(5) = New SqlParameter("@So_nam_nang_bac", obj.So_nam_nang_bac)
                Return UDB.ExecuteSP("sp_hrNgachLuong_Update", args)
            Else
                ' Oracle script here ...
                Dim args(5) As OracleParameter
                args(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                args(1) = New OracleParameter(":Ma_ngach_luong", obj.Ma_ngach_luong)
                args(2) = New OracleParameter(":Ten_ngach_luong", obj.Ten_ngach_luong)
                args(3) = New OracleParameter(":ID_loai_ngach_luong", obj.ID_loai_ngach_luong)
                args(4) = New OracleParameter(":So_bac_luong", obj.So_bac_luong)
                args(5) = New OracleParameter(":So_nam_nang_bac", obj.So_nam_nang_bac)
                Return UDB.ExecuteSP("sp_hrNgachLuong_Update", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends only the ID, so the delete is chosen by key alone. The Integer result from ExecuteSP
    ''' is passed back as is.
    ''' </summary>
    Public Function Delete_NgachLuong(ByVal ID_ngach_luong As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQLSERVER Then
                ' SQL script here ...
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                Return UDB.ExecuteSP("sp_hrNgachLuong_Delete", args)
            Else
                ' Oracle script here ...
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                Return UDB.ExecuteSP("sp_hrNgachLuong_Delete", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_NgachLuong(ByVal Ma_ngach_luong As String) As Boolean
        Try
            ' Receives the lookup result in both branches. Only its row count is used, never its
            ' contents.
            Dim _Tabl As DataTable
            If gDBType = DatabaseType.SQLSERVER Then
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@Ma_ngach_luong", Ma_ngach_luong)
                _Tabl = UDB.SelectTableSP("sp_hrNgachLuong_CheckExist", args)
                ' Any count above zero gives True. For example, 1 or 3 matching rows both return
                ' True and 0 returns False, so duplicate codes are not told apart.
                If _Tabl.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":Ma_ngach_luong", Ma_ngach_luong)
                _Tabl = UDB.SelectTableSP("sp_hrNgachLuong_CheckExist", args)
                If _Tabl.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
