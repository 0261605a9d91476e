' Handles records tied to an ID_can_bo value, each with a date range, a type, a unit, an
' ID_chuc_vu_dang reference and a note. Every call goes through stored procedures on SQL Server or
' Oracle, chosen per call by gDBType. Each method fills a provider-specific parameter array,
' '@'-prefixed for SqlClient and ':'-prefixed for OracleClient, and passes it to UDB.SelectTableSP
' for reads or UDB.ExecuteSP for writes. Records can be listed for one ID_can_bo or for all
' records. The class holds no state and passes every exception on to its caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class ChucVuDangDoan_DAL
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads a single record by its own ID and returns UDB's DataTable unchanged, which is empty
    ''' when nothing matches.
    ''' </summary>
    Public Function Load_ChucVuDangDoan(ByVal ID_chuc_vu_dang_doan As Integer) As DataTable
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            ' Only 0 selects SqlClient; any other value takes the Oracle path.
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Return UDB.SelectTableSP("sp_hrChucVuDangDoan_Load", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Return UDB.SelectTableSP("sp_hrChucVuDangDoan_Load", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Filters by the ID_can_bo key rather than by record ID, so the table can hold many rows, or
    ''' none.
    ''' </summary>
    Public Function Load_ChucVuDangDoan_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrChucVuDangDoan_Load_List", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrChucVuDangDoan_Load_List", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has no filter and no parameters, so one call serves both backends without checking gDBType.
    ''' </summary>
    Public Function Load_ChucVuDangDoan_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrChucVuDangDoan_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' obj must not be Nothing; the first property read throws before any database call.
    ''' </summary>
    Public Function Insert_ChucVuDangDoan(ByVal obj As ChucVuDangDoan) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ' An upper bound of 8 gives nine slots, matching the nine values taken from obj;
                ' this bound and the Oracle one must change together.
                ReDim params(8)
                params(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' The two date properties are passed exactly as obj holds them; nothing here
                ' checks that the start comes before the end.
                params(1) = New SqlParameter("@Tu_ngay_dang_doan", obj.Tu_ngay_dang_doan)
                params(2) = New SqlParameter("@Den_ngay_dang_doan", obj.Den_ngay_dang_doan)
                params(3) = New SqlParameter("@Loai_dam_nhiem_dang_doan", obj.Loai_dam_nhiem_dang_doan)
                params(4) = New SqlParameter("@Co_quan_don_vi_dang_doan", obj.Co_quan_don_vi_dang_doan)
                params(5) = New SqlParameter("@ID_chuc_vu_dang", obj.ID_chuc_vu_dang)
                params(6) = New SqlParameter("@Ghi_chu_dang_doan", obj.Ghi_chu_dang_doan)
                ' Both the creating and the modifying user names are sent on insert, so the caller
                ' must set both on obj.
                params(7) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                params(8) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Insert", params)
            Else
                ReDim oparams(8)
                oparams(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oparams(1) = New OracleParameter(":Tu_ngay_dang_doan", obj.Tu_ngay_dang_doan)
                oparams(2) = New OracleParameter(":Den_ngay_dang_doan", obj.Den_ngay_dang_doan)
                oparams(3) = New OracleParameter(":Loai_dam_nhiem_dang_doan", obj.Loai_dam_nhiem_dang_doan)
                oparams(4) = New OracleParameter(":Co_quan_don_vi_dang_doan", obj.Co_quan_don_vi_dang_doan)
                oparams(5) = New OracleParameter(":ID_chuc_vu_dang", obj.ID_chuc_vu_dang)
                oparams(6) = New OracleParameter(":Ghi_chu_dang_doan", obj.Ghi_chu_dang_doan)
                oparams(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                oparams(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Insert", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the same nine values as Insert_ChucVuDangDoan, plus the record ID in slot 0, so the
    ''' upper bound is 9; the row is chosen by the ID argument, not by obj.
    ''' </summary>
    Public Function Update_ChucVuDangDoan(ByVal obj As ChucVuDangDoan, ByVal ID_chuc_vu_dang_doan As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(9)
                params(0) = New SqlParameter("@ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                params(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(2) = New SqlParameter("@Tu_ngay_dang_doan", obj.Tu_ngay_dang_doan)
                params(3) = New SqlParameter("@Den_ngay_dang_doan", obj.Den_ngay_dang_doan)
                params(4) = New SqlParameter("@Loai_dam_nhiem_dang_doan", obj.Loai_dam_nhiem_dang_doan)
                params(5) = New SqlParameter("@Co_quan_don_vi_dang_doan", obj.Co_quan_don_vi_dang_doan)
                params(6) = New SqlParameter("@ID_chuc_vu_dang", obj.ID_chuc_vu_dang)
                params(7) = New SqlParameter("@Ghi_chu_dang_doan", obj.Ghi_chu_dang_doan)
                ' CreateUserName is sent on update as well, so whatever obj holds is what the
                ' procedure receives.
                params(8) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                params(9) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Update", params)
            Else
                ReDim oparams(9)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                oparams(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oparams(2) = New OracleParameter(":Tu_ngay_dang_doan", obj.Tu_ngay_dang_doan)
                oparams(3) = New OracleParameter(":Den_ngay_dang_doan", obj.Den_ngay_dang_doan)
                oparams(4) = New OracleParameter(":Loai_dam_nhiem_dang_doan", obj.Loai_dam_nhiem_dang_doan)
                oparams(5) = New OracleParameter(":Co_quan_don_vi_dang_doan", obj.Co_quan_don_vi_dang_doan)
                oparams(6) = New OracleParameter(":ID_chuc_vu_dang", obj.ID_chuc_vu_dang)
                oparams(7) = New OracleParameter(":Ghi_chu_dang_doan", obj.Ghi_chu_dang_doan)
                oparams(8) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                oparams(9) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Update", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by record ID only and returns the integer that UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Delete_ChucVuDangDoan(ByVal ID_chuc_vu_dang_doan As Integer) As Integer
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Delete", params)
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Return UDB.ExecuteSP("sp_hrChucVuDangDoan_Delete", oparams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike the CheckExist methods on the two other classes, this one returns a Boolean and looks
    ''' up by record ID rather than by a code or a name.
    ''' </summary>
    Public Function CheckExist_ChucVuDangDoan(ByVal ID_chuc_vu_dang_doan As Integer) As Boolean
        Try
            Dim params As SqlParameter() = New SqlParameter() {}
            Dim oparams As OracleParameter() = New OracleParameter() {}
            If gDBType = 0 Then
                ReDim params(0)
                params(0) = New SqlParameter("@ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucVuDangDoan_CheckExist", params)
                ' Any row count above zero means the record exists. For example, 1 row gives True
                ' and 0 rows gives False.
                Return dt.Rows.Count <> 0
            Else
                ReDim oparams(0)
                oparams(0) = New OracleParameter(":ID_chuc_vu_dang_doan", ID_chuc_vu_dang_doan)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrChucVuDangDoan_CheckExist", oparams)
                Return dt.Rows.Count <> 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
