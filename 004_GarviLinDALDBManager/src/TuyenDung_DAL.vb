' Maps recruitment records between the TuyenDung entity and the database through stored
' procedures, choosing the provider on each call. Each parameterised method checks gDBType: 0
' builds SqlParameter arrays with "@"-prefixed names, and any other value builds OracleParameter
' arrays with ":"-prefixed names. Both branches pass their array to the same procedure name
' through UDB. Reads go through UDB.SelectTableSP and return a DataTable, and writes go through
' UDB.ExecuteSP and return an Integer. Exceptions are caught and rethrown, so database failures
' reach the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports GarviLin.Machine.UDB
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.DataTable
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Data
''' <summary>
''' Declares no fields, so each method reads gDBType when it is called, and the provider it targets
''' follows whatever that value is at that moment.
''' </summary>
Public Class TuyenDung_DAL
#Region "TuyenDung"
    ''' <summary>
    ''' Returns the table that sp_hrTuyenDung_Load yields for one staff ID, sending that ID under
    ''' the same name with only the provider prefix changed.
    ''' </summary>
    Public Function Load_TuyenDung(ByVal ID_can_bo As Integer) As DataTable
        Try
            ' Only the value 0 selects the SQL Server classes; every other value, not just one
            ' specific code, falls to the Oracle branch.
            If gDBType = 0 Then
                ' Dim params(0) sets an upper bound, not a length, so this array holds exactly one
                ' parameter.
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrTuyenDung_Load", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrTuyenDung_Load", params)
            End If

        Catch ex As Exception
            ' The catch adds no handling of its own, and the exception still propagates to the
            ' caller.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no input, so the same call serves both providers without a gDBType check.
    ''' </summary>
    Public Function Load_TuyenDung_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrTuyenDung_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the insert parameters from the entity and returns ExecuteSP's result. The two
    ''' branches send different sets: SQL Server gets 13 values ending with ID_doi_tuong_can_bo and
    ''' CreateUserName. Oracle gets 15, adding ModifyUserName, CreateDate and ModifyDate but not
    ''' ID_doi_tuong_can_bo.
    ''' </summary>
    Public Function Insert_TuyenDung(ByVal obj As TuyenDung) As Integer
        Try
            If gDBType = 0 Then
                ' Upper bound 12 gives 13 slots, indices 0 to 12. Adding a parameter means raising
                ' the bound too, or the new assignment throws IndexOutOfRangeException.
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(1) = New SqlParameter("@ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)

                ' The literal #12:00:00 AM# is midnight on 1 January 0001, the value an unset Date
                ' holds. An entity whose date was never filled therefore sends NULL instead of
                ' that year-1 date. Example: a new TuyenDung with only Ngay_vao_nganh set sends
                ' NULL for Ngay_tuyen_dung and Ngay_bat_dau_lam_viec.
                If obj.Ngay_tuyen_dung = #12:00:00 AM# Then
                    params(2) = New SqlParameter("@Ngay_tuyen_dung", DBNull.Value)
                Else
                    params(2) = New SqlParameter("@Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                End If

                ' Each date is tested on its own, so any mix of set and unset dates produces its
                ' own mix of values and NULLs.
                If obj.Ngay_vao_nganh = #12:00:00 AM# Then
                    params(3) = New SqlParameter("@Ngay_vao_nganh", DBNull.Value)
                Else
                    params(3) = New SqlParameter("@Ngay_vao_nganh", obj.Ngay_vao_nganh)
                End If

                If obj.Ngay_bat_dau_lam_viec = #12:00:00 AM# Then
                    params(4) = New SqlParameter("@Ngay_bat_dau_lam_viec", DBNull.Value)
                Else
                    params(4) = New SqlParameter("@Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                End If
                ' The remaining fields pass straight from the entity with no sentinel or null
                ' handling.
                params(5) = New SqlParameter("@Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(6) = New SqlParameter("@Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(7) = New SqlParameter("@Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(8) = New SqlParameter("@Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(9) = New SqlParameter("@ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(10) = New SqlParameter("@ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(11) = New SqlParameter("@ID_doi_tuong_can_bo", obj.ID_doi_tuong_can_bo)
                params(12) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                ' Whatever integer ExecuteSP yields is handed back as the insert's result, and
                ' this class does not interpret it.
                Return UDB.ExecuteSP("sp_hrTuyenDung_Insert", params)
            Else
                ' The Oracle branch passes the three dates as they are, with no sentinel check, so
                ' an unset date reaches the procedure as the year-1 value rather than NULL.
                Dim params(14) As OracleParameter
                params(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(1) = New OracleParameter(":ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)
                params(2) = New OracleParameter(":Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                params(3) = New OracleParameter(":Ngay_vao_nganh", obj.Ngay_vao_nganh)
                params(4) = New OracleParameter(":Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                params(5) = New OracleParameter(":Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(6) = New OracleParameter(":Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(7) = New OracleParameter(":Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(8) = New OracleParameter(":Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(9) = New OracleParameter(":ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(10) = New OracleParameter(":ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(11) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                params(12) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                params(13) = New OracleParameter(":CreateDate", obj.CreateDate)
                params(14) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Insert", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same shape as the insert, but the record key comes from the ID_tuyen_dung argument, not from
    ''' obj. The SQL Server branch sends ModifyUserName in place of CreateUserName. Oracle receives
    ''' 16 values: the 15 insert values plus the key in slot 0.
    ''' </summary>
    Public Function Update_TuyenDung(ByVal obj As TuyenDung, ByVal ID_tuyen_dung As Integer) As Integer
        Try
            If gDBType = 0 Then
                ' Putting the key in slot 0 shifts every later field one index up from the insert
                ' layout, so bound 13 gives 14 slots.
                Dim params(13) As SqlParameter
                params(0) = New SqlParameter("@ID_tuyen_dung", ID_tuyen_dung)
                params(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(2) = New SqlParameter("@ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)

                If obj.Ngay_tuyen_dung = #12:00:00 AM# Then
                    params(3) = New SqlParameter("@Ngay_tuyen_dung", DBNull.Value)
                Else
                    params(3) = New SqlParameter("@Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                End If


                If obj.Ngay_vao_nganh = #12:00:00 AM# Then
                    params(4) = New SqlParameter("@Ngay_vao_nganh", DBNull.Value)
                Else
                    params(4) = New SqlParameter("@Ngay_vao_nganh", obj.Ngay_vao_nganh)
                End If


                If obj.Ngay_bat_dau_lam_viec = #12:00:00 AM# Then
                    params(5) = New SqlParameter("@Ngay_bat_dau_lam_viec", DBNull.Value)
                Else
                    params(5) = New SqlParameter("@Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                End If
                params(6) = New SqlParameter("@Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(7) = New SqlParameter("@Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(8) = New SqlParameter("@Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(9) = New SqlParameter("@Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(10) = New SqlParameter("@ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(11) = New SqlParameter("@ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(12) = New SqlParameter("@ID_doi_tuong_can_bo", obj.ID_doi_tuong_can_bo)
                params(13) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Update", params)
            Else
                Dim params(15) As OracleParameter
                params(0) = New OracleParameter(":ID_tuyen_dung", ID_tuyen_dung)
                params(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(2) = New OracleParameter(":ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)
                params(3) = New OracleParameter(":Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                params(4) = New OracleParameter(":Ngay_vao_nganh", obj.Ngay_vao_nganh)
                params(5) = New OracleParameter(":Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                params(6) = New OracleParameter(":Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(7) = New OracleParameter(":Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(8) = New OracleParameter(":Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(9) = New OracleParameter(":Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(10) = New OracleParameter(":ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(11) = New OracleParameter(":ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(12) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                params(13) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                params(14) = New OracleParameter(":CreateDate", obj.CreateDate)
                params(15) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Update", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Differs from Update_TuyenDung in two ways: it takes the key from obj.ID_tuyen_dung, and it
    ''' calls sp_hrTuyenDung_Update_Import_Data. Its SQL Server branch sends 13 values and omits
    ''' ID_doi_tuong_can_bo, which the regular update includes.
    ''' </summary>
    Public Function Update_TuyenDung_Import_Data(ByVal obj As TuyenDung) As Integer
        Try
            If gDBType = 0 Then
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@ID_tuyen_dung", obj.ID_tuyen_dung)
                params(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(2) = New SqlParameter("@ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)

                ' Same year-1 sentinel rule as in the insert: an unset date becomes NULL, on the
                ' SQL Server branch only.
                If obj.Ngay_tuyen_dung = #12:00:00 AM# Then
                    params(3) = New SqlParameter("@Ngay_tuyen_dung", DBNull.Value)
                Else
                    params(3) = New SqlParameter("@Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                End If

                If obj.Ngay_vao_nganh = #12:00:00 AM# Then
                    params(4) = New SqlParameter("@Ngay_vao_nganh", DBNull.Value)
                Else
                    params(4) = New SqlParameter("@Ngay_vao_nganh", obj.Ngay_vao_nganh)
                End If

                If obj.Ngay_bat_dau_lam_viec = #12:00:00 AM# Then
                    params(5) = New SqlParameter("@Ngay_bat_dau_lam_viec", DBNull.Value)
                Else
                    params(5) = New SqlParameter("@Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                End If
                params(6) = New SqlParameter("@Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(7) = New SqlParameter("@Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(8) = New SqlParameter("@Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(9) = New SqlParameter("@Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(10) = New SqlParameter("@ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(11) = New SqlParameter("@ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(12) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Update_Import_Data", params)
            Else
                ' This Oracle layout matches Update_TuyenDung slot for slot; only the source of
                ' the key and the procedure name differ.
                Dim params(15) As OracleParameter
                params(0) = New OracleParameter(":ID_tuyen_dung", obj.ID_tuyen_dung)
                params(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(2) = New OracleParameter(":ID_hinh_thuc_tuyen_dung", obj.ID_hinh_thuc_tuyen_dung)
                params(3) = New OracleParameter(":Ngay_tuyen_dung", obj.Ngay_tuyen_dung)
                params(4) = New OracleParameter(":Ngay_vao_nganh", obj.Ngay_vao_nganh)
                params(5) = New OracleParameter(":Ngay_bat_dau_lam_viec", obj.Ngay_bat_dau_lam_viec)
                params(6) = New OracleParameter(":Don_vi_tuyen_dung", obj.Don_vi_tuyen_dung)
                params(7) = New OracleParameter(":Nghe_nghiep_tuyen_dung", obj.Nghe_nghiep_tuyen_dung)
                params(8) = New OracleParameter(":Cong_viec_duoc_giao", obj.Cong_viec_duoc_giao)
                params(9) = New OracleParameter(":Linh_vuc_theo_doi", obj.Linh_vuc_theo_doi)
                params(10) = New OracleParameter(":ID_chuc_vu_tuyen_dung", obj.ID_chuc_vu_tuyen_dung)
                params(11) = New OracleParameter(":ID_phong_ban_tuyen_dung", obj.ID_phong_ban_tuyen_dung)
                params(12) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                params(13) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                params(14) = New OracleParameter(":CreateDate", obj.CreateDate)
                params(15) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Update_Import_Data", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by recruitment-record key, not by staff ID, and returns the integer that ExecuteSP
    ''' yields.
    ''' </summary>
    Public Function Delete_TuyenDung(ByVal ID_tuyen_dung As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_tuyen_dung", ID_tuyen_dung)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Delete", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_tuyen_dung", ID_tuyen_dung)
                Return UDB.ExecuteSP("sp_hrTuyenDung_Delete", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the procedure returned any rows for the staff ID: one or more rows gives
    ''' True, and an empty table gives False. Row contents are never read, so only the count
    ''' matters.
    ''' </summary>
    Public Function CheckExist_TuyenDung(ByVal ID_can_bo As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrTuyenDung_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' The Oracle branch calls the same procedure name and applies the same row-count
                ' rule.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrTuyenDung_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the list from sp_hrDoiTuongCanBo_Load_List, a procedure separate from the recruitment
    ''' ones, with no parameters and no provider branch.
    ''' </summary>
    Public Function Load_DoiTuongCanBo_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrDoiTuongCanBo_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
