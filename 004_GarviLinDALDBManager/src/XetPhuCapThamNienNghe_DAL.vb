' Builds stored-procedure calls for the XetPhuCapThamNienNghe entity, for either of two database
' providers. Each public method fills a parameter array and picks SqlClient or OracleClient
' parameter types by the shared gDBType flag. It then passes a procedure name plus the array to
' UDB. Load and CheckExist go through UDB.SelectTableSP and work from its DataTable, while Insert,
' Update and Delete go through UDB.ExecuteSP and return its Integer result. Both branches of every
' method call the same procedure name; they differ in parameter class, name prefix and, for Insert
' and Update, which fields are sent. Insert never calls CheckExist itself, so any duplicate check
' is the caller's to run before inserting.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity

''' <summary>
''' Holds no fields, so every method stands alone and they may be called in any order.
''' </summary>
Public Class XetPhuCapThamNienNghe_DAL
    ''' <summary>
    ''' Fetches one record by key. The parameter prefix follows the provider: '@' for SqlClient when
    ''' gDBType is 0, and ':' for OracleClient for any other value, so gDBType 1 or 2 both take the
    ''' Oracle path.
    ''' </summary>
    Public Function Load_XetPhuCapThamNienNghe(ByVal ID_xet_phu_cap_tham_nien_nghe As Integer) As DataTable
        Try
            If gDBType = 0 Then
                ' A VB array size is an upper bound, so ParamArr(0) gives exactly one slot, and
                ' ParamArr(14) further down holds 15 parameters, indices 0 through 14.
                Dim ParamArr(0) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_xet_phu_cap_tham_nien_nghe", ID_xet_phu_cap_tham_nien_nghe)
                Return UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_Load", ParamArr)
            Else
                Dim ParamArr(0) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_xet_phu_cap_tham_nien_nghe", ID_xet_phu_cap_tham_nien_nghe)
                Return UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_Load", ParamArr)
            End If
        Catch ex As Exception
            ' Rethrows whatever UDB raised, so failures reach the caller; the Try adds no recovery
            ' or fallback value.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ID_phong_ban_list goes to sp_hrXetPhuCapThamNienNghe_Load_List as one string value. It is
    ''' not split, trimmed or checked here, so an empty string reaches the procedure unchanged.
    ''' </summary>
    Public Function Load_DanhSachDaXetPhuCapThamNienNghe_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim ParamArr(0) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_Load_List", ParamArr)
            Else
                Dim ParamArr(0) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_Load_List", ParamArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Has no Try block, unlike its neighbours, so exceptions from UDB propagate directly; for the
    ''' caller the outcome matches the rethrowing methods. Sends the department string plus one
    ''' ID_chuc_danh integer in both branches.
    ''' </summary>
    Public Function Load_DanhSachXetPhuCapThamNienNghe_List(ByVal ID_phong_ban_list As String, ByVal ID_chuc_danh As Integer) As DataTable
        If gDBType = 0 Then
            ' Upper bound 1 gives the two slots filled below.
            Dim ParamArr(1) As SqlParameter
            ParamArr(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
            ParamArr(1) = New SqlParameter("@ID_chuc_danh", ID_chuc_danh)
            Return UDB.SelectTableSP("sp_hrDanhSachXetPhuCapThamNienNghe_Load_List", ParamArr)
        Else
            Dim ParamArr(1) As OracleParameter
            ParamArr(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
            ParamArr(1) = New OracleParameter(":ID_chuc_danh", ID_chuc_danh)
            Return UDB.SelectTableSP("sp_hrDanhSachXetPhuCapThamNienNghe_Load_List", ParamArr)
        End If
    End Function

    ''' <summary>
    ''' Creates a record from the entity and returns UDB.ExecuteSP's Integer result. The branches
    ''' send different sets: SQL Server gets 15 parameters ending with CreateUserName, while Oracle
    ''' gets 16, adding CreateDate from the entity.
    ''' </summary>
    Public Function Insert_XetPhuCapThamNienNghe(ByVal obj As Entity.Entity.XetPhuCapThamNienNghe) As Integer
        Try
            If gDBType = 0 Then
                Dim ParamArr(14) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ParamArr(1) = New SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                ParamArr(2) = New SqlParameter("@Dot_xet_phu_cap_tham_nien_nghe", obj.Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(3) = New SqlParameter("@Thang_xet_phu_cap_tham_nien_nghe", obj.Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New SqlParameter("@Nam_xet_phu_cap_tham_nien_nghe", obj.Nam_xet_phu_cap_tham_nien_nghe)
                ParamArr(5) = New SqlParameter("@He_so_phu_cap_tham_nien_cu", obj.He_so_phu_cap_tham_nien_cu)
                ' A Date field that was never assigned holds Date.MinValue (1 January of year 1),
                ' which a SQL Server datetime cannot store, so it is sent as DBNull.Value.
                ' Example: an entity with only Ngay_xet_phu_cap_tham_nien_nghe set sends NULL for
                ' both Ngay_huong dates.
                If obj.Ngay_huong_phu_cap_tham_nien_cu = Date.MinValue Then
                    ParamArr(6) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_cu", DBNull.Value)
                Else
                    ParamArr(6) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_cu", obj.Ngay_huong_phu_cap_tham_nien_cu)
                End If
                ParamArr(7) = New SqlParameter("@So_tien_phu_cap_tham_nien_cu", obj.So_tien_phu_cap_tham_nien_cu)
                ParamArr(8) = New SqlParameter("@He_so_phu_cap_tham_nien_moi", obj.He_so_phu_cap_tham_nien_moi)
                ' Same Date.MinValue-to-NULL rule as above, for Ngay_huong_phu_cap_tham_nien_moi.
                If obj.Ngay_huong_phu_cap_tham_nien_moi = Date.MinValue Then
                    ParamArr(9) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_moi", DBNull.Value)
                Else
                    ParamArr(9) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_moi", obj.Ngay_huong_phu_cap_tham_nien_moi)
                End If
                ParamArr(10) = New SqlParameter("@So_tien_phu_cap_tham_nien_moi", obj.So_tien_phu_cap_tham_nien_moi)
                ' Same rule for Ngay_xet_phu_cap_tham_nien_nghe, the last of the three nullable
                ' dates.
                If obj.Ngay_xet_phu_cap_tham_nien_nghe = Date.MinValue Then
                    ParamArr(11) = New SqlParameter("@Ngay_xet_phu_cap_tham_nien_nghe", DBNull.Value)
                Else
                    ParamArr(11) = New SqlParameter("@Ngay_xet_phu_cap_tham_nien_nghe", obj.Ngay_xet_phu_cap_tham_nien_nghe)
                End If
                ParamArr(12) = New SqlParameter("@Ly_do_xet_phu_cap_tham_nien_nghe", obj.Ly_do_xet_phu_cap_tham_nien_nghe)
                ParamArr(13) = New SqlParameter("@Ghi_chu_xet_phu_cap_tham_nien_nghe", obj.Ghi_chu_xet_phu_cap_tham_nien_nghe)
                ParamArr(14) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Insert", ParamArr)
            Else
                ' The Oracle branch passes all three dates unchanged, so an unset date arrives as
                ' Date.MinValue rather than NULL. It also adds CreateDate as the sixteenth
                ' parameter, index 15.
                Dim ParamArr(15) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ParamArr(1) = New OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                ParamArr(2) = New OracleParameter(":Dot_xet_phu_cap_tham_nien_nghe", obj.Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(3) = New OracleParameter(":Thang_xet_phu_cap_tham_nien_nghe", obj.Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New OracleParameter(":Nam_xet_phu_cap_tham_nien_nghe", obj.Nam_xet_phu_cap_tham_nien_nghe)
                ParamArr(5) = New OracleParameter(":He_so_phu_cap_tham_nien_cu", obj.He_so_phu_cap_tham_nien_cu)
                ParamArr(6) = New OracleParameter(":Ngay_huong_phu_cap_tham_nien_cu", obj.Ngay_huong_phu_cap_tham_nien_cu)
                ParamArr(7) = New OracleParameter(":So_tien_phu_cap_tham_nien_cu", obj.So_tien_phu_cap_tham_nien_cu)
                ParamArr(8) = New OracleParameter(":He_so_phu_cap_tham_nien_moi", obj.He_so_phu_cap_tham_nien_moi)
                ParamArr(9) = New OracleParameter(":Ngay_huong_phu_cap_tham_nien_moi", obj.Ngay_huong_phu_cap_tham_nien_moi)
                ParamArr(10) = New OracleParameter(":So_tien_phu_cap_tham_nien_moi", obj.So_tien_phu_cap_tham_nien_moi)
                ParamArr(11) = New OracleParameter(":Ngay_xet_phu_cap_tham_nien_nghe", obj.Ngay_xet_phu_cap_tham_nien_nghe)
                ParamArr(12) = New OracleParameter(":Ly_do_xet_phu_cap_tham_nien_nghe", obj.Ly_do_xet_phu_cap_tham_nien_nghe)
                ParamArr(13) = New OracleParameter(":Ghi_chu_xet_phu_cap_tham_nien_nghe", obj.Ghi_chu_xet_phu_cap_tham_nien_nghe)
                ParamArr(14) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                ParamArr(15) = New OracleParameter(":CreateDate", obj.CreateDate)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Insert", ParamArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates the record whose key is obj.ID_xet_phu_cap_tham_nien_nghe, sent first in both
    ''' branches. SQL Server gets 16 parameters ending with ModifyUserName. Oracle gets 19, adding
    ''' CreateUserName, CreateDate and ModifyDate, so those entity fields are read only on that
    ''' path.
    ''' </summary>
    Public Function Update_XetPhuCapThamNienNghe(ByVal obj As Entity.Entity.XetPhuCapThamNienNghe) As Integer
        Try
            If gDBType = 0 Then
                Dim ParamArr(15) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_xet_phu_cap_tham_nien_nghe", obj.ID_xet_phu_cap_tham_nien_nghe)
                ParamArr(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ParamArr(2) = New SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                ParamArr(3) = New SqlParameter("@Dot_xet_phu_cap_tham_nien_nghe", obj.Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New SqlParameter("@Thang_xet_phu_cap_tham_nien_nghe", obj.Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(5) = New SqlParameter("@Nam_xet_phu_cap_tham_nien_nghe", obj.Nam_xet_phu_cap_tham_nien_nghe)
                ParamArr(6) = New SqlParameter("@He_so_phu_cap_tham_nien_cu", obj.He_so_phu_cap_tham_nien_cu)
                ' Same Date.MinValue-to-DBNull mapping as in Insert. Each index is one higher than
                ' there because the key occupies slot 0, e.g. this date sits at 7 here and at 6 in
                ' Insert.
                If obj.Ngay_huong_phu_cap_tham_nien_cu = Date.MinValue Then
                    ParamArr(7) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_cu", DBNull.Value)
                Else
                    ParamArr(7) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_cu", obj.Ngay_huong_phu_cap_tham_nien_cu)
                End If
                ParamArr(8) = New SqlParameter("@So_tien_phu_cap_tham_nien_cu", obj.So_tien_phu_cap_tham_nien_cu)
                ParamArr(9) = New SqlParameter("@He_so_phu_cap_tham_nien_moi", obj.He_so_phu_cap_tham_nien_moi)
                If obj.Ngay_huong_phu_cap_tham_nien_moi = Date.MinValue Then
                    ParamArr(10) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_moi", DBNull.Value)
                Else
                    ParamArr(10) = New SqlParameter("@Ngay_huong_phu_cap_tham_nien_moi", obj.Ngay_huong_phu_cap_tham_nien_moi)
                End If
                ParamArr(11) = New SqlParameter("@So_tien_phu_cap_tham_nien_moi", obj.So_tien_phu_cap_tham_nien_moi)
                If obj.Ngay_xet_phu_cap_tham_nien_nghe = Date.MinValue Then
                    ParamArr(12) = New SqlParameter("@Ngay_xet_phu_cap_tham_nien_nghe", DBNull.Value)
                Else
                    ParamArr(12) = New SqlParameter("@Ngay_xet_phu_cap_tham_nien_nghe", obj.Ngay_xet_phu_cap_tham_nien_nghe)
                End If
                ParamArr(13) = New SqlParameter("@Ly_do_xet_phu_cap_tham_nien_nghe", obj.Ly_do_xet_phu_cap_tham_nien_nghe)
                ParamArr(14) = New SqlParameter("@Ghi_chu_xet_phu_cap_tham_nien_nghe", obj.Ghi_chu_xet_phu_cap_tham_nien_nghe)
                ParamArr(15) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Update", ParamArr)
            Else
                ' Upper bound 18 gives 19 slots, indices 0 through 18, all filled below. Dates
                ' again go through without the Date.MinValue check.
                Dim ParamArr(18) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_xet_phu_cap_tham_nien_nghe", obj.ID_xet_phu_cap_tham_nien_nghe)
                ParamArr(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ParamArr(2) = New OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                ParamArr(3) = New OracleParameter(":Dot_xet_phu_cap_tham_nien_nghe", obj.Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New OracleParameter(":Thang_xet_phu_cap_tham_nien_nghe", obj.Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(5) = New OracleParameter(":Nam_xet_phu_cap_tham_nien_nghe", obj.Nam_xet_phu_cap_tham_nien_nghe)
                ParamArr(6) = New OracleParameter(":He_so_phu_cap_tham_nien_cu", obj.He_so_phu_cap_tham_nien_cu)
                ParamArr(7) = New OracleParameter(":Ngay_huong_phu_cap_tham_nien_cu", obj.Ngay_huong_phu_cap_tham_nien_cu)
                ParamArr(8) = New OracleParameter(":So_tien_phu_cap_tham_nien_cu", obj.So_tien_phu_cap_tham_nien_cu)
                ParamArr(9) = New OracleParameter(":He_so_phu_cap_tham_nien_moi", obj.He_so_phu_cap_tham_nien_moi)
                ParamArr(10) = New OracleParameter(":Ngay_huong_phu_cap_tham_nien_moi", obj.Ngay_huong_phu_cap_tham_nien_moi)
                ParamArr(11) = New OracleParameter(":So_tien_phu_cap_tham_nien_moi", obj.So_tien_phu_cap_tham_nien_moi)
                ParamArr(12) = New OracleParameter(":Ngay_xet_phu_cap_tham_nien_nghe", obj.Ngay_xet_phu_cap_tham_nien_nghe)
                ParamArr(13) = New OracleParameter(":Ly_do_xet_phu_cap_tham_nien_nghe", obj.Ly_do_xet_phu_cap_tham_nien_nghe)
                ParamArr(14) = New OracleParameter(":Ghi_chu_xet_phu_cap_tham_nien_nghe", obj.Ghi_chu_xet_phu_cap_tham_nien_nghe)
                ParamArr(15) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                ParamArr(16) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                ParamArr(17) = New OracleParameter(":CreateDate", obj.CreateDate)
                ParamArr(18) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Update", ParamArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by key and returns UDB.ExecuteSP's Integer result unchanged. No existence check is
    ''' made first, so a key with no matching row still reaches the procedure.
    ''' </summary>
    Public Function Delete_XetPhuCapThamNienNghe(ByVal ID_xet_phu_cap_tham_nien_nghe As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim ParamArr(0) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_xet_phu_cap_tham_nien_nghe", ID_xet_phu_cap_tham_nien_nghe)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Delete", ParamArr)
            Else
                Dim ParamArr(0) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_xet_phu_cap_tham_nien_nghe", ID_xet_phu_cap_tham_nien_nghe)
                Return UDB.ExecuteSP("sp_hrXetPhuCapThamNienNghe_Delete", ParamArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reports whether a record exists for the combination of ID_can_bo, ID_chuc_danh, Dot, Thang
    ''' and Nam. The answer depends only on the row count of the returned table; column contents are
    ''' never read.
    ''' </summary>
    Public Function CheckExist_XetPhuCapThamNienNghe(ByVal ID_can_bo As Integer, ByVal ID_chuc_danh As Integer, ByVal Dot_xet_phu_cap_tham_nien_nghe As Integer, ByVal Thang_xet_phu_cap_tham_nien_nghe As Integer, ByVal Nam_xet_phu_cap_tham_nien_nghe As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim ParamArr(4) As SqlParameter
                ParamArr(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ParamArr(1) = New SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                ParamArr(2) = New SqlParameter("@Dot_xet_phu_cap_tham_nien_nghe", Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(3) = New SqlParameter("@Thang_xet_phu_cap_tham_nien_nghe", Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New SqlParameter("@Nam_xet_phu_cap_tham_nien_nghe", Nam_xet_phu_cap_tham_nien_nghe)
                ' Example: if the procedure returns two rows, Rows.Count is 2 and the method
                ' returns True; an empty table gives False.
                Dim SoLieu As DataTable = UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_CheckExist", ParamArr)
                If SoLieu.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim ParamArr(4) As OracleParameter
                ParamArr(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ParamArr(1) = New OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                ParamArr(2) = New OracleParameter(":Dot_xet_phu_cap_tham_nien_nghe", Dot_xet_phu_cap_tham_nien_nghe)
                ParamArr(3) = New OracleParameter(":Thang_xet_phu_cap_tham_nien_nghe", Thang_xet_phu_cap_tham_nien_nghe)
                ParamArr(4) = New OracleParameter(":Nam_xet_phu_cap_tham_nien_nghe", Nam_xet_phu_cap_tham_nien_nghe)
                ' The Oracle path repeats the same row-count test with ':'-prefixed parameters, so
                ' both providers reduce the result to True or False the same way.
                Dim SoLieu As DataTable = UDB.SelectTableSP("sp_hrXetPhuCapThamNienNghe_CheckExist", ParamArr)
                If SoLieu.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Errors from the query propagate to the caller instead of being turned into False, so
            ' a failed check never reads as "no record".
            Throw ex
        End Try
    End Function
End Class
