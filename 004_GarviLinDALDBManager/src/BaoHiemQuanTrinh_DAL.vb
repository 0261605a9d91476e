' Reads and writes one kind of record through named stored procedures, choosing on each call
' between Oracle and SQL Server parameter objects by comparing gDBType with Database.SQL. Load
' methods return the DataTable from SelectTableSP. Insert, Update and Delete hand back what
' ExecuteSP returns, and the three CheckExist methods reduce a SelectTableSP result to a Boolean.
' The class holds no state, and each call that reaches the database builds a fresh parameter array
' whose names, order and count must match the stored procedure, with a colon prefix for Oracle
' names and an at sign for SQL Server names. Caught exceptions are rethrown to the caller.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
Public Class BaoHiemQuanTrinh_DAL
    ''' <summary>
    ''' Fetches one record by its ID_bao_hiem key; the columns of the returned DataTable come
    ''' entirely from sp_hrBaoHiemQuanTrinh_Load.
    ''' </summary>
    Public Function Load_BaoHiemQuanTrinh(ByVal ID_bao_hiem As Integer) As DataTable
        Try
            ' Any gDBType other than Database.SQL takes the Oracle path, so another database value
            ' would also be sent Oracle parameters.
            If (gDBType <> Database.SQL) Then
                Dim p(0) As OracleParameter
                ' The parameter name must match the stored procedure's own parameter name,
                ' including the colon here and the at sign in the SQL Server branch.
                p(0) = New OracleParameter(":ID_bao_hiem", ID_bao_hiem)
                Return SelectTableSP("sp_hrBaoHiemQuanTrinh_Load", p)
            Else
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_bao_hiem", ID_bao_hiem)
                Return SelectTableSP("sp_hrBaoHiemQuanTrinh_Load", p)
            End If
        Catch ex As Exception
            ' Rethrows so the caller receives any failure from building parameters or from
            ' SelectTableSP; nothing is logged or swallowed here.
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Lists every record the procedure returns for one ID_can_bo, using the same two-branch
    ''' pattern as the single-record load.
    ''' </summary>
    Public Function Load_BaoHiemQuanTrinh_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If (gDBType <> Database.SQL) Then
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrBaoHiemQuanTrinh_Load_List", p)
            Else
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrBaoHiemQuanTrinh_Load_List", p)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' The whole ID list travels as one string parameter, passed unchanged; parsing it is left to
    ''' the stored procedure, so the caller must format it as that procedure expects.
    ''' </summary>
    Public Function Load_DanhSachBaoHiemHienTai_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If (gDBType <> Database.SQL) Then
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrDanhSachBaoHiemHienTai_Load_List", p)
            Else
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrDanhSachBaoHiemHienTai_Load_List", p)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends no ID_bao_hiem, only field values from obj in a fixed order. The Oracle path sends ten
    ''' values and leaves out He_so_luong_dong_bhxh, while the SQL Server path sends eleven
    ''' including it.
    ''' </summary>
    Public Function Insert_BaoHiemQuanTrinh(ByVal obj As BaoHiemQuanTrinh) As Integer
        Try
            If (gDBType <> Database.SQL) Then
                ' In VB the bound is the upper index, so p(9) gives ten slots, p(0) to p(9);
                ' adding a parameter means raising this bound, or the new assignment throws
                ' IndexOutOfRangeException.
                Dim p(9) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                ' A Date cannot be null, so an unset date holds Date.MinValue, which compares
                ' equal to Nothing; that case is sent as DBNull so the column gets NULL instead of
                ' that minimum date.
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(2) = New OracleParameter(":Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(2) = New OracleParameter(":Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(3) = New OracleParameter(":Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New OracleParameter(":Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                p(4) = New OracleParameter(":Dien_giai_bao_hiem", obj.Dien_giai_bao_hiem)
                p(5) = New OracleParameter(":So_tien_dong_bao_hiem", obj.So_tien_dong_bao_hiem)
                p(6) = New OracleParameter(":Dong_tai_don_vi", obj.Dong_tai_don_vi)
                p(7) = New OracleParameter(":Ty_le_dong_bhxh", obj.Ty_le_dong_BHXH)
                p(8) = New OracleParameter(":Ty_le_dong_bhyt", obj.Ty_le_dong_BHYT)
                p(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Insert", p)
            Else
                ' Eleven slots here, with He_so_luong_dong_bhxh at p(9) just before
                ' CreateUserName.
                Dim p(10) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                p(4) = New SqlParameter("@Dien_giai_bao_hiem", obj.Dien_giai_bao_hiem)
                p(5) = New SqlParameter("@So_tien_dong_bao_hiem", obj.So_tien_dong_bao_hiem)
                p(6) = New SqlParameter("@Dong_tai_don_vi", obj.Dong_tai_don_vi)
                p(7) = New SqlParameter("@Ty_le_dong_bhxh", obj.Ty_le_dong_BHXH)
                p(8) = New SqlParameter("@Ty_le_dong_bhyt", obj.Ty_le_dong_BHYT)
                p(9) = New SqlParameter("@He_so_luong_dong_bhxh", obj.He_so_luong_dong_bhxh)
                p(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Insert", p)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends ID_bao_hiem first to identify the row, then the same fields as Insert, with
    ''' ModifyUserName in place of CreateUserName.
    ''' </summary>
    Public Function Update_BaoHiemQuanTrinh(ByVal obj As BaoHiemQuanTrinh, ByVal ID_bao_hiem As Integer) As Integer
        Try
            If (gDBType <> Database.SQL) Then
                ' Eleven Oracle slots: ID_bao_hiem plus the nine field values, then
                ' ModifyUserName, again without He_so_luong_dong_bhxh.
                Dim p(10) As OracleParameter
                p(0) = New OracleParameter(":ID_bao_hiem", ID_bao_hiem)
                p(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(2) = New OracleParameter(":ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(3) = New OracleParameter(":Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New OracleParameter(":Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(4) = New OracleParameter(":Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(4) = New OracleParameter(":Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                p(5) = New OracleParameter(":Dien_giai_bao_hiem", obj.Dien_giai_bao_hiem)
                p(6) = New OracleParameter(":So_tien_dong_bao_hiem", obj.So_tien_dong_bao_hiem)
                p(7) = New OracleParameter(":Dong_tai_don_vi", obj.Dong_tai_don_vi)
                p(8) = New OracleParameter("Ty_le_dong_bhxh", obj.Ty_le_dong_BHXH)
                p(9) = New OracleParameter("Ty_le_dong_bhyt", obj.Ty_le_dong_BHYT)
                p(10) = New OracleParameter("ModifyUserName", obj.ModifyUserName)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Update", p)
            Else
                Dim p(11) As SqlParameter
                p(0) = New SqlParameter("@ID_bao_hiem", ID_bao_hiem)
                p(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(2) = New SqlParameter("@ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(3) = New SqlParameter("@Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New SqlParameter("@Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(4) = New SqlParameter("@Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(4) = New SqlParameter("@Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                p(5) = New SqlParameter("@Dien_giai_bao_hiem", obj.Dien_giai_bao_hiem)
                ' Unlike Insert and the Oracle branch, a zero or negative amount is sent as NULL.
                ' For example, So_tien_dong_bao_hiem = 0 writes NULL and 1500 writes 1500, so a
                ' real 0 is never passed to the procedure from this path.
                If obj.So_tien_dong_bao_hiem > 0 Then
                    p(6) = New SqlParameter("@So_tien_dong_bao_hiem", obj.So_tien_dong_bao_hiem)
                Else
                    p(6) = New SqlParameter("@So_tien_dong_bao_hiem", DBNull.Value)
                End If
                p(7) = New SqlParameter("@Dong_tai_don_vi", obj.Dong_tai_don_vi)
                ' The same rule applies to both rates: only a value above 0 is passed through,
                ' anything else becomes DBNull.
                If obj.Ty_le_dong_BHXH > 0 Then
                    p(8) = New SqlParameter("@Ty_le_dong_BHXH", obj.Ty_le_dong_BHXH)
                Else
                    p(8) = New SqlParameter("@Ty_le_dong_BHXH", DBNull.Value)
                End If
                If obj.Ty_le_dong_BHYT > 0 Then
                    p(9) = New SqlParameter("@Ty_le_dong_BHYT", obj.Ty_le_dong_BHYT)
                Else
                    p(9) = New SqlParameter("@Ty_le_dong_BHYT", DBNull.Value)
                End If
                ' The coefficient follows the same greater-than-zero rule, whereas Insert and the
                ' import update pass it as is.
                If obj.He_so_luong_dong_bhxh > 0 Then
                    p(10) = New SqlParameter("@He_so_luong_dong_bhxh", obj.He_so_luong_dong_bhxh)
                Else
                    p(10) = New SqlParameter("@He_so_luong_dong_bhxh", DBNull.Value)
                End If
                p(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Update", p)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends no ID_bao_hiem; only ID_can_bo, ID_loai_phat_sinh and the field values reach
    ''' sp_hrBaoHiemQuanTrinh_Import_Update. Unlike Update_BaoHiemQuanTrinh, amounts, rates and the
    ''' coefficient are passed as they are, zero included.
    ''' </summary>
    Public Function Update_BaoHiemQuanTrinh_Import(ByVal obj As BaoHiemQuanTrinh) As Integer
        Try
            If (gDBType <> Database.SQL) Then
            Else
                ' Same eleven values and order as the SQL Server insert path, with ModifyUserName
                ' in the last slot instead of CreateUserName.
                Dim p(10) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                p(4) = New SqlParameter("@Dien_giai_bao_hiem", obj.Dien_giai_bao_hiem)
                p(5) = New SqlParameter("@So_tien_dong_bao_hiem", obj.So_tien_dong_bao_hiem)
                p(6) = New SqlParameter("@Dong_tai_don_vi", obj.Dong_tai_don_vi)
                p(7) = New SqlParameter("@Ty_le_dong_bhxh", obj.Ty_le_dong_BHXH)
                p(8) = New SqlParameter("@Ty_le_dong_bhyt", obj.Ty_le_dong_BHYT)
                p(9) = New SqlParameter("@He_so_luong_dong_bhxh", obj.He_so_luong_dong_bhxh)
                p(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Import_Update", p)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes by key alone and returns what ExecuteSP reports.
    ''' </summary>
    Public Function Delete_BaoHiemQuanTrinh(ByVal ID_bao_hiem As Integer) As Integer
        Try
            If (gDBType <> Database.SQL) Then
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_bao_hiem", ID_bao_hiem)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Delete", p)
            Else
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_bao_hiem", ID_bao_hiem)
                Return ExecuteSP("sp_hrBaoHiemQuanTrinh_Delete", p)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' True only when the first row from sp_hrBaoHiemQuanTrinh_CheckExist for this person and type
    ''' has an empty Den_ngay_bao_hiem. No rows, or a first row with an end date, gives False. Only
    ''' row 0 is read, so the result depends on the row order the procedure returns.
    ''' </summary>
    Public Function CheckExist_BaoHiemQuanTrinh_ChuaKetThuc(ByVal ID_can_bo As Integer, ByVal ID_loai_phat_sinh As Integer) As Boolean
        Try
            If (gDBType <> Database.SQL) Then
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":ID_loai_phat_sinh", ID_loai_phat_sinh)
                Dim dt As DataTable = SelectTableSP("sp_hrBaoHiemQuanTrinh_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    ' A NULL column comes back as DBNull, whose ToString is an empty string, so
                    ' NULL and an empty string both count as having no end date.
                    If dt.Rows(0).Item("Den_ngay_bao_hiem").ToString = "" Then
                        Return True
                    Else
                        Return False
                    End If
                Else : Return False
                End If
            Else
                ' This branch repeats the Oracle logic exactly, and only the parameter types and
                ' name prefixes differ, so a change to the rule must be made in both branches.
                Dim p(1) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                p(1) = New SqlParameter("@ID_loai_phat_sinh", ID_loai_phat_sinh)
                Dim dt As DataTable = SelectTableSP("sp_hrBaoHiemQuanTrinh_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    If dt.Rows(0).Item("Den_ngay_bao_hiem").ToString = "" Then
                        Return True
                    Else
                        Return False
                    End If
                Else : Return False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' On SQL Server, returns True as soon as the procedure returns any row for this person, type
    ''' and date range; the row contents are never read.
    ''' </summary>
    Public Function CheckExist_BaoHiemQuanTrinh_LoaiPhatSinh(ByVal obj As BaoHiemQuanTrinh) As Boolean
        Try
            If (gDBType <> Database.SQL) Then
                Return False
            Else
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_loai_phat_sinh", obj.ID_loai_phat_sinh)
                ' Unset dates reach the procedure as NULL, the same mapping Insert and Update use,
                ' so the check sees the same date values a save of obj would send.
                If obj.Tu_ngay_bao_hiem = Nothing Then
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", DBNull.Value)
                Else
                    p(2) = New SqlParameter("@Tu_ngay_bao_hiem", obj.Tu_ngay_bao_hiem)
                End If
                If obj.Den_ngay_bao_hiem = Nothing Then
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", DBNull.Value)
                Else
                    p(3) = New SqlParameter("@Den_ngay_bao_hiem", obj.Den_ngay_bao_hiem)
                End If
                Dim dt As DataTable = SelectTableSP("sp_hrBaoHiemQuanTrinh_TheoLoaiPhatSinh_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    Return True
                Else : Return False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Reuses sp_hrBaoHiemQuanTrinh_CheckExist and looks only at its first row. No rows or an empty
    ''' end date gives False. Otherwise the result is True only when Ngay_bat_dau is strictly
    ''' earlier than that row's Den_ngay_bao_hiem. For example, a start one day before that end date
    ''' gives True, and a start on the end date itself gives False.
    ''' </summary>
    Public Function CheckExist_BaoHiemQuanTrinh_NamNgoaiThoiGianDongGanNhat(ByVal ID_can_bo As Integer, ByVal ID_loai_phat_sinh As Integer, ByVal Ngay_bat_dau As Date) As Boolean
        Try
            If (gDBType <> Database.SQL) Then
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":ID_loai_phat_sinh", ID_loai_phat_sinh)
                Dim dt As DataTable = SelectTableSP("sp_hrBaoHiemQuanTrinh_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    ' An open-ended first row returns False here, the opposite of
                    ' CheckExist_BaoHiemQuanTrinh_ChuaKetThuc, which returns True for the same
                    ' row.
                    If dt.Rows(0).Item("Den_ngay_bao_hiem").ToString = "" Then
                        Return False
                    Else
                        ' CDate converts the column value; a value that cannot be read as a date
                        ' throws, and the Catch below rethrows it. The comparison includes the
                        ' time of day.
                        If (Ngay_bat_dau < CDate(dt.Rows(0).Item("Den_ngay_bao_hiem"))) Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else : Return False
                End If
            Else
                ' Mirrors the Oracle branch line for line, so any change to the comparison rule
                ' must be repeated there.
                Dim p(1) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                p(1) = New SqlParameter("@ID_loai_phat_sinh", ID_loai_phat_sinh)
                Dim dt As DataTable = SelectTableSP("sp_hrBaoHiemQuanTrinh_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    If dt.Rows(0).Item("Den_ngay_bao_hiem").ToString = "" Then
                        Return False
                    Else
                        If (Ngay_bat_dau < CDate(dt.Rows(0).Item("Den_ngay_bao_hiem"))) Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else : Return False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
