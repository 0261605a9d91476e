' Wraps the stored procedures for per-staff allowance records so callers can load, add, change,
' remove and check records without knowing which database is in use. Each method reads the global
' gDBType, then builds either SQL Server parameters prefixed with @ or Oracle parameters prefixed
' with a colon. It passes one procedure name and that positional array to UDB, and hands back the
' DataTable, Integer or derived Boolean result unchanged. Entity values flow from a PhuCapQuaTrinh
' object into the array in a fixed index order. The class keeps no fields, so its methods may be
' called in any order and on any instance.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports GarviLin.Machine
Imports System.Data.OracleClient
Public Class PhuCapQuaTrinh_DAL
    Public Function Load_PhuCapQuaTrinh(ByVal ID_can_bo As Integer) As DataTable
        Try
            ' Only SQLSERVER is tested for; any other gDBType value falls into the Oracle branch,
            ' so a third database type would also receive Oracle parameters.
            If gDBType = DB_TYPE.SQLSERVER Then
                Dim args(0) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrPhuCapQuaTrinh_Load", args)
            Else
                Dim args(0) As OracleClient.OracleParameter
                ' The Oracle parameter name uses a colon prefix instead of @, while the procedure
                ' name string is the same in both branches.
                args(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrPhuCapQuaTrinh_Load", args)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no filter and builds no parameter array, so the call is identical for both database
    ''' types and gDBType is never consulted here.
    ''' </summary>
    Public Function Load_PhuCapQuaTrinh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_PhuCapQuaTrinh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies the entity's fields into a positional parameter array and returns whatever
    ''' UDB.ExecuteSP gives back for the insert procedure; no record ID is sent in either branch.
    ''' </summary>
    Public Function Insert_PhuCapQuaTrinh(ByVal obj As GarviLin.Entity.Entity.PhuCapQuaTrinh) As Integer
        Try
            If gDBType = DB_TYPE.SQLSERVER Then
                ' In VB, args(11) declares indices 0 through 11, so this array has twelve slots,
                ' and each one is assigned below before the call.
                Dim args(11) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' A date equal to Nothing, which for a Date means its default minimum value, is
                ' sent as DBNull so the column receives NULL. Any other date is passed through as
                ' it is.
                If obj.Tu_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                Else
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                If obj.Den_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                Else
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                args(3) = New SqlClient.SqlParameter("@ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(4) = New SqlClient.SqlParameter("@He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(5) = New SqlClient.SqlParameter("@Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(6) = New SqlClient.SqlParameter("@Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                ' The note text is passed as it stands with no DBNull check, unlike the four date
                ' fields.
                args(7) = New SqlClient.SqlParameter("@Ghi_chu_phu_cap_qua_trinh", obj.Ghi_chu_phu_cap_qua_trinh)
                args(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                args(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' This test is written the other way round from the range dates, with = instead of
                ' <>, so the DBNull case comes first; the resulting mapping is the same.
                If obj.CreateDate = Nothing Then
                    args(10) = New SqlClient.SqlParameter("@CreateDate", DBNull.Value)
                Else
                    args(10) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    args(11) = New SqlClient.SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    args(11) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Insert", args)
            Else
                ' The Oracle array has ten slots, indices 0 through 9, and passes every value as
                ' it stands with no DBNull mapping, so an unset date reaches the procedure as the
                ' Date default.
                Dim args(9) As OracleClient.OracleParameter
                args(0) = New OracleClient.OracleParameter(":Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                args(1) = New OracleClient.OracleParameter(":Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                args(2) = New OracleClient.OracleParameter(":ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(3) = New OracleClient.OracleParameter(":He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(4) = New OracleClient.OracleParameter(":Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(5) = New OracleClient.OracleParameter(":Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                args(6) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                args(7) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                args(8) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                args(9) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Insert", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Identifies the row by the separate ID_phu_cap_qua_trinh argument rather than by any field of
    ''' obj, and puts it first in both arrays. The remaining values follow the same order and null
    ''' mapping as the insert.
    ''' </summary>
    Public Function Update_PhuCapQuaTrinh(ByVal obj As GarviLin.Entity.Entity.PhuCapQuaTrinh, ByVal ID_phu_cap_qua_trinh As Integer) As Integer
        Try
            If gDBType = DB_TYPE.SQLSERVER Then
                ' There are twelve slots, indices 0 to 11. The record ID takes index 0, where the
                ' insert puts the staff ID, and indices 1 to 11 keep the insert's order.
                Dim args(11) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_phu_cap_qua_trinh", ID_phu_cap_qua_trinh)
                If obj.Tu_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                Else
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                If obj.Den_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                Else
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                args(3) = New SqlClient.SqlParameter("@ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(4) = New SqlClient.SqlParameter("@He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(5) = New SqlClient.SqlParameter("@Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(6) = New SqlClient.SqlParameter("@Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                args(7) = New SqlClient.SqlParameter("@Ghi_chu_phu_cap_qua_trinh", obj.Ghi_chu_phu_cap_qua_trinh)
                args(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                args(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                If obj.CreateDate = Nothing Then
                    args(10) = New SqlClient.SqlParameter("@CreateDate", DBNull.Value)
                Else
                    args(10) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    args(11) = New SqlClient.SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    args(11) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Update", args)
            Else
                ' There are eleven Oracle slots, indices 0 through 10. The record ID takes index
                ' 0, followed by the same ten values, in the same order, that the Oracle insert
                ' sends.
                Dim args(10) As OracleClient.OracleParameter
                args(0) = New OracleClient.OracleParameter(":ID_phu_cap_qua_trinh", ID_phu_cap_qua_trinh)
                args(1) = New OracleClient.OracleParameter(":Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                args(2) = New OracleClient.OracleParameter(":Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                args(3) = New OracleClient.OracleParameter(":ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(4) = New OracleClient.OracleParameter(":He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(5) = New OracleClient.OracleParameter(":Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(6) = New OracleClient.OracleParameter(":Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                args(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                args(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                args(9) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                args(10) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Update", args)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Keys the update by the staff ID carried inside obj instead of a record ID, and calls the
    ''' _HienTai procedure rather than the plain update. The result is whatever UDB.ExecuteSP
    ''' returns.
    ''' </summary>
    Public Function Update_PhuCapQuaTrinh_TuPhuCap(ByVal obj As GarviLin.Entity.Entity.PhuCapQuaTrinh) As Integer
        Try
            If gDBType = DB_TYPE.SQLSERVER Then
                ' There are ten slots, indices 0 through 9. Only the two range dates get the
                ' Nothing-to-DBNull mapping, and the array ends with the two user names, with no
                ' create or modify date.
                Dim args(9) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                If obj.Tu_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                Else
                    args(1) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                If obj.Den_ngay_phu_cap_qua_trinh <> Nothing Then
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                Else
                    args(2) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_qua_trinh", DBNull.Value)
                End If
                args(3) = New SqlClient.SqlParameter("@ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(4) = New SqlClient.SqlParameter("@He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(5) = New SqlClient.SqlParameter("@Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(6) = New SqlClient.SqlParameter("@Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                args(7) = New SqlClient.SqlParameter("@Ghi_chu_phu_cap_qua_trinh", obj.Ghi_chu_phu_cap_qua_trinh)
                args(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                args(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Update_HienTai", args)
            Else
                ' This Oracle array also has ten slots, filled positionally from obj with values
                ' passed as they stand, ending with CreateDate and ModifyDate.
                Dim args(9) As OracleClient.OracleParameter
                args(0) = New OracleClient.OracleParameter(":Tu_ngay_phu_cap_qua_trinh", obj.Tu_ngay_phu_cap_qua_trinh)
                args(1) = New OracleClient.OracleParameter(":Den_ngay_phu_cap_qua_trinh", obj.Den_ngay_phu_cap_qua_trinh)
                args(2) = New OracleClient.OracleParameter(":ID_loai_phu_cap", obj.ID_loai_phu_cap)
                args(3) = New OracleClient.OracleParameter(":He_so_phu_cap_qua_trinh", obj.He_so_phu_cap_qua_trinh)
                args(4) = New OracleClient.OracleParameter(":Phan_tram_huong_phu_cap_qua_trinh", obj.Phan_tram_huong_phu_cap_qua_trinh)
                args(5) = New OracleClient.OracleParameter(":Thanh_tien_phu_cap_qua_trinh", obj.Thanh_tien_phu_cap_qua_trinh)
                args(6) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                args(7) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                args(8) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                args(9) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Update_HienTai", args)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the record ID and returns UDB.ExecuteSP's integer unchanged. The ID is not
    ''' checked against existing rows here, so the result for an unknown ID depends on the
    ''' procedure.
    ''' </summary>
    Public Function Delete_PhuCapQuaTrinh(ByVal ID_phu_cap_qua_trinh As Integer) As Integer
        Try
            If gDBType = DB_TYPE.SQLSERVER Then
                Dim args(0) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_phu_cap_qua_trinh", ID_phu_cap_qua_trinh)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Delete", args)
            Else
                Dim args(0) As OracleClient.OracleParameter
                args(0) = New OracleClient.OracleParameter(":ID_phu_cap_qua_trinh", ID_phu_cap_qua_trinh)
                Return UDB.ExecuteSP("sp_hrPhuCapQuaTrinh_Delete", args)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the check procedure for records matching a staff ID, allowance type, coefficient and
    ''' percentage, and reduces the answer to a Boolean. The coefficient travels as a Double and the
    ''' percentage as an Integer, so a caller holding a fractional percentage must round or truncate
    ''' it first.
    ''' </summary>
    Public Function CheckExist_hrPhuCapQuaTrinh(ByVal ID_can_bo As Integer, ByVal ID_loai_phu_cap As Integer, ByVal He_so_phu_cap_qua_trinh As Double, ByVal Phan_tram_phu_cap_qua_trinh As Integer) As Boolean
        Try
            If gDBType = DB_TYPE.SQLSERVER Then
                Dim args(3) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                args(1) = New SqlClient.SqlParameter("@ID_loai_phu_cap", ID_loai_phu_cap)
                args(2) = New SqlClient.SqlParameter("@He_so_phu_cap_qua_trinh", He_so_phu_cap_qua_trinh)
                args(3) = New SqlClient.SqlParameter("@Phan_tram_phu_cap_qua_trinh", Phan_tram_phu_cap_qua_trinh)
                ' The procedure's rows are used only for their count here; no column of the
                ' returned table is read.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrPhuCapQuaTrinh_CheckExist", args)

                ' Any row at all means a match. For example, zero rows gives False, while one row
                ' and three duplicate rows both give True, and the actual number is discarded.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim args(3) As OracleClient.OracleParameter
                args(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                args(1) = New OracleClient.OracleParameter(":ID_loai_phu_cap", ID_loai_phu_cap)
                args(2) = New OracleClient.OracleParameter(":He_so_phu_cap_qua_trinh", He_so_phu_cap_qua_trinh)
                args(3) = New OracleClient.OracleParameter(":Phan_tram_phu_cap_qua_trinh", Phan_tram_phu_cap_qua_trinh)
                ' The Oracle branch folds the same Rows.Count > 0 test into one expression, so for
                ' an equal row count both branches return the same Boolean.
                Return UDB.SelectTableSP("sp_hrPhuCapQuaTrinh_CheckExist", args).Rows.Count > 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
