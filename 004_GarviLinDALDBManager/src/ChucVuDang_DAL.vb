' Maintains a simple lookup list that holds only an ID and a Ten_chuc_vu_dang name, through stored
' procedures on SQL Server or Oracle. The gDBType flag is read on each call, and 0 picks SqlClient
' with '@' parameter names while any other value picks OracleClient with ':' names. Reads go
' through UDB.SelectTableSP and writes through UDB.ExecuteSP, and nothing is kept between calls.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class ChucVuDang_DAL
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns the row for one ID, or an empty table if none matches.
    ''' </summary>
    Public Function Load_ChucVuDang(ByVal ID_chuc_vu_dang As Integer) As DataTable
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_vu_dang", ID_chuc_vu_dang)
                Return UDB.SelectTableSP("sp_hrChucVuDang_Load", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang", ID_chuc_vu_dang)
                Return UDB.SelectTableSP("sp_hrChucVuDang_Load", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no parameters, so the same call serves both backends.
    ''' </summary>
    Public Function Load_ChucVuDang_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrChucVuDang_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the name is sent on insert, so obj must carry it; a Nothing obj throws before the
    ''' database is reached.
    ''' </summary>
    Public Function Insert_ChucVuDang(ByVal obj As ChucVuDang) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ' An upper bound of 0 means a single slot, for the name.
                ReDim params(0)
                params(0) = New SqlParameter("@Ten_chuc_vu_dang", obj.Ten_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Insert", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":Ten_chuc_vu_dang", obj.Ten_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Insert", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The ID in slot 0 picks the row and the name in slot 1 is its new value; the ID comes from
    ''' the argument, not from obj.
    ''' </summary>
    Public Function Update_ChucVuDang(ByVal obj As ChucVuDang, ByVal ID_chuc_vu_dang As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(1)
                params(0) = New SqlParameter("@ID_chuc_vu_dang", ID_chuc_vu_dang)
                params(1) = New SqlParameter("@Ten_chuc_vu_dang", obj.Ten_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Update", params)
            Else
                ReDim oparams(1)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang", ID_chuc_vu_dang)
                oparams(1) = New OracleParameter(":Ten_chuc_vu_dang", obj.Ten_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Update", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID and returns the integer that UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Delete_ChucVuDang(ByVal ID_chuc_vu_dang As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_vu_dang", ID_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Delete", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang", ID_chuc_vu_dang)
                Return UDB.ExecuteSP("sp_hrChucVuDang_Delete", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Looks up by name and returns how many rows the procedure gives back, so callers compare with
    ''' zero. For example, a name already stored once returns 1.
    ''' </summary>
    Public Function CheckExist_ChucVuDang(ByVal Ten_chuc_vu_dang As String) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@Ten_chuc_vu_dang", Ten_chuc_vu_dang)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucVuDang_CheckExist", params)
                Return dt.Rows.Count
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":Ten_chuc_vu_dang", Ten_chuc_vu_dang)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucVuDang_CheckExist", oparams)
                Return dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
