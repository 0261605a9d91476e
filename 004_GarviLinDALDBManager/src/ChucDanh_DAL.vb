' Reads, creates, changes, deletes and checks rows through named stored procedures on either SQL
' Server or Oracle, with the global gDBType choosing the backend on every call. Each method builds
' one parameter array for the chosen provider, with '@' names for SqlClient and ':' names for
' OracleClient, and hands it to UDB.SelectTableSP or UDB.ExecuteSP. The class keeps no state, so
' its methods can be called in any order. Any exception is passed on to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class ChucDanh_DAL
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Fetches the row for one ID through sp_hrChucDanh_Load and returns the DataTable that UDB
    ''' builds, which may be empty if no row matches.
    ''' </summary>
    Public Function Load_ChucDanh(ByVal ID_chuc_danh As Integer) As DataTable
        Try
            ' Both arrays start empty and only the one for the active backend is resized and
            ' filled, so the other is never used.
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            ' Only the value 0 selects SQL Server; every other value, including any unexpected
            ' one, falls to the Oracle branch.
            If gDBType = 0 Then
                ' ReDim takes the upper bound, so (0) gives a one-element array.
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_hrChucDanh_Load", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_hrChucDanh_Load", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no parameters, so the same call serves both backends and no gDBType check is needed.
    ''' </summary>
    Public Function Load_ChucDanh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrChucDanh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' obj must not be Nothing: reading its first property throws a NullReferenceException before
    ''' the database is reached.
    ''' </summary>
    Public Function Insert_ChucDanh(ByVal obj As ChucDanh) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ' An upper bound of 3 gives four slots for the four fields of obj; if a field is
                ' added, raise this bound and the Oracle one together.
                ReDim params(3)
                params(0) = New SqlParameter("@Ma_chuc_danh", obj.Ma_chuc_danh)
                params(1) = New SqlParameter("@Ten_chuc_danh", obj.Ten_chuc_danh)
                params(2) = New SqlParameter("@Huong_phu_cap_tham_nien", obj.Huong_phu_cap_tham_nien)
                params(3) = New SqlParameter("@Phu_cap_uu_dai_chuc_danh", obj.Phu_cap_uu_dai_chuc_danh)

                ' Returns whatever integer UDB.ExecuteSP reports for the procedure.
                Return UDB.ExecuteSP("sp_hrChucDanh_Insert", params)
            Else
                ReDim oparams(3)
                oparams(0) = New OracleParameter(":Ma_chuc_danh", obj.Ma_chuc_danh)
                oparams(1) = New OracleParameter(":Ten_chuc_danh", obj.Ten_chuc_danh)
                oparams(2) = New OracleParameter(":Huong_phu_cap_tham_nien", obj.Huong_phu_cap_tham_nien)
                oparams(3) = New OracleParameter(":Phu_cap_uu_dai_chuc_danh", obj.Phu_cap_uu_dai_chuc_danh)

                Return UDB.ExecuteSP("sp_hrChucDanh_Insert", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row to change is chosen by the ID_chuc_danh argument, not by anything read from obj, and
    ''' the ID always goes in slot 0, ahead of the four fields sent by Insert_ChucDanh.
    ''' </summary>
    Public Function Update_ChucDanh(ByVal obj As ChucDanh, ByVal ID_chuc_danh As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(4)
                params(0) = New SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                params(1) = New SqlParameter("@Ma_chuc_danh", obj.Ma_chuc_danh)
                params(2) = New SqlParameter("@Ten_chuc_danh", obj.Ten_chuc_danh)
                params(3) = New SqlParameter("@Huong_phu_cap_tham_nien", obj.Huong_phu_cap_tham_nien)
                params(4) = New SqlParameter("@Phu_cap_uu_dai_chuc_danh", obj.Phu_cap_uu_dai_chuc_danh)
                Return UDB.ExecuteSP("sp_hrChucDanh_Update", params)
            Else
                ReDim oparams(4)
                oparams(0) = New OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                oparams(1) = New OracleParameter(":Ma_chuc_danh", obj.Ma_chuc_danh)
                oparams(2) = New OracleParameter(":Ten_chuc_danh", obj.Ten_chuc_danh)
                oparams(3) = New OracleParameter(":Huong_phu_cap_tham_nien", obj.Huong_phu_cap_tham_nien)
                oparams(4) = New OracleParameter(":Phu_cap_uu_dai_chuc_danh", obj.Phu_cap_uu_dai_chuc_danh)
                Return UDB.ExecuteSP("sp_hrChucDanh_Update", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID alone and returns the integer from UDB.ExecuteSP.
    ''' </summary>
    Public Function Delete_ChucDanh(ByVal ID_chuc_danh As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Return UDB.ExecuteSP("sp_hrChucDanh_Delete", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Return UDB.ExecuteSP("sp_hrChucDanh_Delete", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the raw row count rather than a Boolean, so callers test for zero. For example, a
    ''' code that matches two rows returns 2, and an unknown code returns 0.
    ''' </summary>
    Public Function CheckExist_ChucDanh(ByVal Ma_chuc_danh As String) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@Ma_chuc_danh", Ma_chuc_danh)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucDanh_CheckExist", params)
                Return dt.Rows.Count
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":Ma_chuc_danh", Ma_chuc_danh)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucDanh_CheckExist", oparams)
                Return dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
