' Reads and writes TrangThaiLamViec records through stored procedures named
' sp_hrTrangThaiLamViec_*. Each method builds a parameter array and passes it with the procedure
' name to UDB.SelectTableSP, which returns a DataTable, or to UDB.ExecuteSP, which returns an
' Integer. Every method except the list loader branches on the shared gDBType setting.
' DBType.SQLServer builds SqlParameter objects named with '@', and any other value builds
' OracleParameter objects named with ':'. The record's four fields travel together on insert and
' update, and the ID is added only where a row is addressed. No state is held between calls.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class TrangThaiLamViec_DAL

    ''' <summary>
    ''' Fetches one record by ID. The one-element array (upper bound 0) carries only the key.
    ''' </summary>
    Public Function Load_TrangThaiLamViec(ByVal ID_trang_thai_lam_viec As Integer) As DataTable
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                Return UDB.SelectTableSP("sp_hrTrangThaiLamViec_Load", lParams)
            Else
                ' Same stem as the SQL Server name with a ':' prefix, sent to the same procedure
                ' name as that branch.
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                Return UDB.SelectTableSP("sp_hrTrangThaiLamViec_Load", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No arguments are sent, so this is the one method that skips the gDBType branch.
    ''' </summary>
    Public Function Load_TrangThaiLamViec_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrTrangThaiLamViec_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends all four fields of obj and no ID. Upper bound 3 gives four slots, so a new field means
    ''' raising the bound in both branches.
    ''' </summary>
    Public Function Insert_TrangThaiLamViec(ByVal obj As TrangThaiLamViec) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(3) As SqlParameter
                lParams(0) = New SqlParameter("@Trang_thai_lam_viec", obj.Trang_thai_lam_viec)
                lParams(1) = New SqlParameter("@Thoi_viec", obj.Thoi_viec)
                lParams(2) = New SqlParameter("@Ve_huu", obj.Ve_huu)
                lParams(3) = New SqlParameter("@Khong_tinh_luong", obj.Khong_tinh_luong)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Insert", lParams)
            Else
                ' Mirrors the SQL Server branch field for field and in the same order. Keeping the
                ' two branches aligned lets either database receive the same set of values.
                Dim lParams(3) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Trang_thai_lam_viec", obj.Trang_thai_lam_viec)
                lParams(1) = New OracleClient.OracleParameter(":Thoi_viec", obj.Thoi_viec)
                lParams(2) = New OracleClient.OracleParameter(":Ve_huu", obj.Ve_huu)
                lParams(3) = New OracleClient.OracleParameter(":Khong_tinh_luong", obj.Khong_tinh_luong)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Insert", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Upper bound 4 gives five slots: the ID argument in slot 0, then the same four fields and
    ''' order as Insert. The ID comes from the argument, not from obj.
    ''' </summary>
    Public Function Update_TrangThaiLamViec(ByVal obj As TrangThaiLamViec, ByVal ID_trang_thai_lam_viec As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(4) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                lParams(1) = New SqlParameter("@Trang_thai_lam_viec", obj.Trang_thai_lam_viec)
                lParams(2) = New SqlParameter("@Thoi_viec", obj.Thoi_viec)
                lParams(3) = New SqlParameter("@Ve_huu", obj.Ve_huu)
                lParams(4) = New SqlParameter("@Khong_tinh_luong", obj.Khong_tinh_luong)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Update", lParams)
            Else
                Dim lParams(4) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                lParams(1) = New OracleClient.OracleParameter(":Trang_thai_lam_viec", obj.Trang_thai_lam_viec)
                lParams(2) = New OracleClient.OracleParameter(":Thoi_viec", obj.Thoi_viec)
                lParams(3) = New OracleClient.OracleParameter(":Ve_huu", obj.Ve_huu)
                lParams(4) = New OracleClient.OracleParameter(":Khong_tinh_luong", obj.Khong_tinh_luong)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Update", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the ID. The Integer result is passed straight through from UDB.ExecuteSP.
    ''' </summary>
    Public Function Delete_TrangThaiLamViec(ByVal ID_trang_thai_lam_viec As Integer) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Delete", lParams)
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":ID_trang_thai_lam_viec", ID_trang_thai_lam_viec)
                Return UDB.ExecuteSP("sp_hrTrangThaiLamViec_Delete", lParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the row count of the check procedure's result for the given text, not the table
    ''' itself. Zero rows gives 0, and three matching rows give 3.
    ''' </summary>
    Public Function CheckExist_TrangThaiLamViec(ByVal Trang_thai_lam_viec As String) As Integer
        Try
            If gDBType = DBType.SQLServer Then
                Dim lParams(0) As SqlParameter
                lParams(0) = New SqlParameter("@Trang_thai_lam_viec", Trang_thai_lam_viec)
                Return UDB.SelectTableSP("sp_hrTrangThaiLamViec_CheckExist", lParams).Rows.Count
            Else
                Dim lParams(0) As OracleClient.OracleParameter
                lParams(0) = New OracleClient.OracleParameter(":Trang_thai_lam_viec", Trang_thai_lam_viec)
                Return UDB.SelectTableSP("sp_hrTrangThaiLamViec_CheckExist", lParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
