' Wraps the sp_hrCongTacTrongNuoc_* stored procedures so callers can load, list, insert, update,
' delete and check records without touching provider types. Each method that takes parameters
' reads the global gDBType on every call. TDBType.SQL builds SqlParameter objects with @ names,
' and any other value builds OracleParameter objects with : names. Both branches then pass the
' same procedure name and parameter order to UDB. Reads return UDB.SelectTableSP's DataTable,
' existence checks reduce it to a row-count test, and writes return UDB.ExecuteSP's Integer result
' as is. The class keeps no fields, so instances share nothing and calls need no set order.
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class CongTacTrongNuoc_DAL
    ''' <summary>
    ''' Passes the single key to sp_hrCongTacTrongNuoc_Load and hands back the DataTable from UDB as
    ''' is; this method does not check the row count, so callers must handle a key that matches
    ''' nothing.
    ''' </summary>
    Public Function Load_CongTacTrongNuoc(ByVal ID_cong_tac As Integer) As DataTable
        Try
            ' gDBType is read afresh on each call, so changing it at run time changes which
            ' provider's parameter type the very next call builds.
            If gDBType = TDBType.SQL Then
                ' Parameters(0) declares a one-element array (upper bound 0, not a size); the @
                ' prefix follows the SqlClient naming style.
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_tac", ID_cong_tac)
                Return UDB.SelectTableSP("sp_hrCongTacTrongNuoc_Load", Parameters)
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                ' OracleClient spells bind variables with a colon, so the same logical parameter
                ' is named :ID_cong_tac in this branch.
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_tac", ID_cong_tac)
                Return UDB.SelectTableSP("sp_hrCongTacTrongNuoc_Load", Parameters)
            End If
        Catch ex As Exception
            ' Any failure from the parameter constructors or from UDB reaches the caller; this
            ' catch block adds no handling of its own.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists the records for one ID_can_bo via sp_hrCongTacTrongNuoc_Load_List; any filtering or
    ''' ordering of the rows is left to the procedure.
    ''' </summary>
    Public Function Load_CongTacTrongNuoc_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacTrongNuoc_Load_List", Parameters)
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacTrongNuoc_Load_List", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends no parameters, so no provider branch is needed and the same call serves both SQL and
    ''' Oracle.
    ''' </summary>
    Public Function Load_CongTacTrongNuoc_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrCongTacTrongNuoc_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends obj's fields to sp_hrCongTacTrongNuoc_Insert and returns ExecuteSP's Integer; no
    ''' ID_cong_tac is sent, so any key already set on obj plays no part in an insert.
    ''' </summary>
    Public Function Insert_CongTacTrongNuoc(ByVal obj As CongTacTrongNuoc) As Integer
        Try
            If gDBType = TDBType.SQL Then
                ' Parameters(9) gives ten slots, indexes 0 to 9; when adding a field, raise the
                ' bound and fill the new slot in both branches so the two arrays stay in step.
                Dim Parameters(9) As SqlClient.SqlParameter
                ' ID_can_bo is read after a CType conversion of obj to HoSoChinh; if that
                ' conversion is not possible, CType throws InvalidCastException before any
                ' database call is made.
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(1) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                ' Date.MinValue is what an unassigned Date holds, and it lies below the SQL Server
                ' datetime range (which starts in 1753), so it is sent as DBNull.Value and stored
                ' as a null end date rather than failing. Example: a record whose
                ' Den_ngay_cong_tac was never set reaches the procedure as NULL.
                If obj.Den_ngay_cong_tac = Date.MinValue Then
                    Parameters(2) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", DBNull.Value)
                Else
                    Parameters(2) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                End If
                Parameters(3) = New SqlClient.SqlParameter("@Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(4) = New SqlClient.SqlParameter("@Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(5) = New SqlClient.SqlParameter("@Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(6) = New SqlClient.SqlParameter("@Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(7) = New SqlClient.SqlParameter("@Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Parameters(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Insert", Parameters)
            Else
                Dim Parameters(9) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(1) = New OracleClient.OracleParameter(":Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                ' This branch passes Den_ngay_cong_tac through unchanged, without the
                ' Date.MinValue-to-DBNull step that the SQL branch applies.
                Parameters(2) = New OracleClient.OracleParameter(":Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                Parameters(3) = New OracleClient.OracleParameter(":Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(4) = New OracleClient.OracleParameter(":Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(5) = New OracleClient.OracleParameter(":Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(6) = New OracleClient.OracleParameter(":Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(7) = New OracleClient.OracleParameter(":Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(8) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                Parameters(9) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Insert", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Uses the same field mapping as Insert plus ID_cong_tac, which comes from the argument and
    ''' not from obj, so the caller picks the record to overwrite even if obj carries another ID.
    ''' </summary>
    Public Function Update_CongTacTrongNuoc(ByVal obj As CongTacTrongNuoc, ByVal ID_cong_tac As Integer) As Integer
        Try
            If gDBType = TDBType.SQL Then
                ' Eleven slots, 0 to 10: ID_cong_tac takes index 0 and every Insert field shifts
                ' up by one, so the end-date null mapping sits at index 3 here.
                Dim Parameters(10) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_tac", ID_cong_tac)
                Parameters(1) = New SqlClient.SqlParameter("@ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(2) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                If obj.Den_ngay_cong_tac = Date.MinValue Then
                    Parameters(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", DBNull.Value)
                Else
                    Parameters(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                End If
                Parameters(4) = New SqlClient.SqlParameter("@Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(5) = New SqlClient.SqlParameter("@Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(6) = New SqlClient.SqlParameter("@Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(7) = New SqlClient.SqlParameter("@Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(8) = New SqlClient.SqlParameter("@Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(9) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Parameters(10) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Update", Parameters)
            Else
                Dim Parameters(10) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_tac", ID_cong_tac)
                Parameters(1) = New OracleClient.OracleParameter(":ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(2) = New OracleClient.OracleParameter(":Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                ' As in Insert, the Oracle branch sends the end date without mapping
                ' Date.MinValue.
                Parameters(3) = New OracleClient.OracleParameter(":Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                Parameters(4) = New OracleClient.OracleParameter(":Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(5) = New OracleClient.OracleParameter(":Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(6) = New OracleClient.OracleParameter(":Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(7) = New OracleClient.OracleParameter(":Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(8) = New OracleClient.OracleParameter(":Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(9) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                Parameters(10) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Update", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Differs from Update_CongTacTrongNuoc in two ways: it reads the record key from
    ''' obj.ID_cong_tac, and it calls sp_hrCongTacTrongNuoc_Update_Import. The index layout is
    ''' otherwise the same.
    ''' </summary>
    Public Function Update_CongTacTrongNuoc_Import(ByVal obj As CongTacTrongNuoc) As Integer
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(10) As SqlClient.SqlParameter
                ' The key is taken from obj, so it has to be set on the object before this call; a
                ' wrong or unset key targets whatever record the procedure matches to that value.
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_tac", obj.ID_cong_tac)
                Parameters(1) = New SqlClient.SqlParameter("@ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(2) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                If obj.Den_ngay_cong_tac = Date.MinValue Then
                    Parameters(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", DBNull.Value)
                Else
                    Parameters(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                End If
                Parameters(4) = New SqlClient.SqlParameter("@Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(5) = New SqlClient.SqlParameter("@Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(6) = New SqlClient.SqlParameter("@Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(7) = New SqlClient.SqlParameter("@Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(8) = New SqlClient.SqlParameter("@Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(9) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Parameters(10) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Update_Import", Parameters)
            Else
                Dim Parameters(10) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_tac", obj.ID_cong_tac)
                Parameters(1) = New OracleClient.OracleParameter(":ID_can_bo", CType(obj, HoSoChinh).ID_can_bo)
                Parameters(2) = New OracleClient.OracleParameter(":Tu_ngay_cong_tac", obj.Tu_ngay_cong_tac)
                Parameters(3) = New OracleClient.OracleParameter(":Den_ngay_cong_tac", obj.Den_ngay_cong_tac)
                Parameters(4) = New OracleClient.OracleParameter(":Don_vi_cong_tac", obj.Don_vi_cong_tac)
                Parameters(5) = New OracleClient.OracleParameter(":Chuc_danh_cong_tac", obj.Chuc_danh_cong_tac)
                Parameters(6) = New OracleClient.OracleParameter(":Chuc_vu_cong_tac", obj.Chuc_vu_cong_tac)
                Parameters(7) = New OracleClient.OracleParameter(":Noi_dung_cong_tac", obj.Noi_dung_cong_tac)
                Parameters(8) = New OracleClient.OracleParameter(":Ghi_chu_cong_tac", obj.Ghi_chu_cong_tac)
                Parameters(9) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                Parameters(10) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Update_Import", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes one record by ID_cong_tac and returns ExecuteSP's Integer result without
    ''' interpreting it.
    ''' </summary>
    Public Function Delete_CongTacTrongNuoc(ByVal ID_cong_tac As Integer) As Integer
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_tac", ID_cong_tac)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Delete", Parameters)
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_tac", ID_cong_tac)
                Return UDB.ExecuteSP("sp_hrCongTacTrongNuoc_Delete", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Existence check by record key. It returns True when sp_hrCongTacTrongNuoc_CheckExist gives
    ''' back at least one row. Example: 0 rows gives False, while 1 or 3 rows give True.
    ''' </summary>
    Public Function CheckExist_CongTacTrongNuoc(ByVal ID_cong_tac As Integer) As Boolean
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_tac", ID_cong_tac)
                ' Only Rows.Count is read; the columns and values of the returned rows do not
                ' affect the result.
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTacTrongNuoc_CheckExist", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_tac", ID_cong_tac)
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTacTrongNuoc_CheckExist", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Overload that checks by owner and start date instead of by key. It sends the pair ID_can_bo
    ''' and Tu_ngay_cong_tac to sp_hrCongTacTrongNuoc_CheckExist_Tu_ngay, and any returned row
    ''' yields True. This lets a caller test before Insert whether that ID_can_bo already has a
    ''' record starting on the same date.
    ''' </summary>
    Public Function CheckExist_CongTacTrongNuoc(ByVal objCongTac As CongTacTrongNuoc) As Boolean
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(1) As SqlClient.SqlParameter
                ' ID_can_bo goes through the same CType conversion to HoSoChinh as in Insert, so
                ' an unconvertible object fails here in the same way.
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", CType(objCongTac, HoSoChinh).ID_can_bo)
                Parameters(1) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac", objCongTac.Tu_ngay_cong_tac)
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTacTrongNuoc_CheckExist_Tu_ngay", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            Else
                Dim Parameters(1) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", CType(objCongTac, HoSoChinh).ID_can_bo)
                Parameters(1) = New OracleClient.OracleParameter(":Tu_ngay_cong_tac", objCongTac.Tu_ngay_cong_tac)
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTacTrongNuoc_CheckExist_Tu_ngay", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
