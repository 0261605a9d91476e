' Reads and writes one kind of record through named stored procedures; each record is keyed by an
' ID_cong_tac_SDH and grouped under an ID_can_bo. Every method that takes an argument checks the
' shared gDBType setting. It then builds either SQL Server parameters prefixed with "@" or Oracle
' parameters prefixed with ":". The same procedure name and parameter array go to
' UDB.SelectTableSP for reads or to UDB.ExecuteSP for writes. Insert and Update turn unset dates
' into database nulls before binding, and the class keeps no state between calls.
Imports System.Data.SqlClient
Imports GarviLin.Machine

Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
''' <summary>
''' The class has no fields, and the database is chosen from gDBType on every call. Changing gDBType
''' at run time therefore changes which branch the next call takes.
''' </summary>
Public Class CongTacSauDaiHoc_DAL

    ''' <summary>
    ''' Fetches one record by its ID and returns the DataTable from UDB.SelectTableSP as it is. What
    ''' an unknown ID yields is decided by the procedure, not here.
    ''' </summary>
    Public Function Load_CongTacSauDaiHoc(ByVal ID_cong_tac_SDH As Integer) As DataTable
        Try
            ' Any gDBType value other than SQLSERVER2008 falls through to the Oracle branch.
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(0) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_cong_tac_SDH", ID_cong_tac_SDH)
                Return UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_Load", parms)
            Else
                Dim parms(0) As OracleParameter
                ' The Oracle branch uses the ":" name prefix but calls the same procedure name as
                ' the SQL Server branch.
                parms(0) = New OracleParameter(":ID_cong_tac_SDH", ID_cong_tac_SDH)
                Return UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_Load", parms)
            End If
        Catch ex As Exception
            ' Errors are not handled in this class; the caught exception is thrown again to the
            ' caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists the records for one ID_can_bo. The columns and row order come from the stored
    ''' procedure.
    ''' </summary>
    Public Function Load_CongTacSauDaiHoc_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(0) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_Load_List", parms)
            Else
                Dim parms(0) As OracleParameter
                parms(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_Load_List", parms)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no filter, so no parameters are built and no gDBType check is needed; both databases
    ''' get the same procedure name.
    ''' </summary>
    Public Function Load_CongTacSauDaiHoc_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Binds 13 parameters, indexes 0 to 12, because a VB array bound is inclusive. Returns the
    ''' integer that UDB.ExecuteSP gives back.
    ''' </summary>
    Public Function Insert_CongTacSauDaiHoc(ByVal obj As GarviLin.Entity.Entity.CongTacSauDaiHoc) As Integer
        Try
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(12) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' A Date that was never assigned equals New Date (01/01/0001 00:00:00), and that
                ' value is sent as DBNull rather than as a real date. For example, an entity with
                ' only Tu_ngay_cong_tac_SDH filled in sends that date plus nulls for the other two
                ' dates.
                If obj.Tu_ngay_cong_tac_SDH <> New Date Then
                    parms(1) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac_SDH", obj.Tu_ngay_cong_tac_SDH)
                Else
                    parms(1) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac_SDH", DBNull.Value)
                End If
                If obj.Den_ngay_cong_tac_SDH <> New Date Then
                    parms(2) = New SqlClient.SqlParameter("@Den_ngay_cong_tac_SDH", obj.Den_ngay_cong_tac_SDH)
                Else
                    parms(2) = New SqlClient.SqlParameter("@Den_ngay_cong_tac_SDH", DBNull.Value)
                End If
                ' String fields are passed straight from the entity, with no check like the one
                ' applied to dates.
                parms(3) = New SqlClient.SqlParameter("@Ten_hoc_vien", obj.Ten_hoc_vien)
                parms(4) = New SqlClient.SqlParameter("@Bac_dao_tao_hoc_vien", obj.Bac_dao_tao_hoc_vien)
                parms(5) = New SqlClient.SqlParameter("@Ten_de_tai_hoc_vien", obj.Ten_de_tai_hoc_vien)
                parms(6) = New SqlClient.SqlParameter("@Chuyen_nganh_hoc_vien", obj.Chuyen_nganh_hoc_vien)
                parms(7) = New SqlClient.SqlParameter("@Chuc_danh_huong_dan", obj.Chuc_danh_huong_dan)
                parms(8) = New SqlClient.SqlParameter("@Co_so_dao_tao_SDH", obj.Co_so_dao_tao_SDH)
                If obj.Ngay_bao_ve_hoc_vien <> New Date Then
                    parms(9) = New SqlClient.SqlParameter("@Ngay_bao_ve_hoc_vien", obj.Ngay_bao_ve_hoc_vien)
                Else
                    parms(9) = New SqlClient.SqlParameter("@Ngay_bao_ve_hoc_vien", DBNull.Value)
                End If
                parms(10) = New SqlClient.SqlParameter("@Ghi_chu_cong_tac_SDH", obj.Ghi_chu_cong_tac_SDH)
                ' Both user-name fields are sent on insert as well as on update.
                parms(11) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                parms(12) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Insert", parms)
            Else
                ' Lists the same fields in the same order as the SQL Server branch. A field added
                ' to one branch has to be added to the other in step.
                Dim parms(12) As OracleClient.OracleParameter
                parms(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' The same default-date-to-null mapping as in the SQL Server branch is
                ' applied, so an unset date reaches Oracle as null.
                parms(1) = New OracleParameter(":Tu_ngay_cong_tac_SDH", If(obj.Tu_ngay_cong_tac_SDH <> New Date, CObj(obj.Tu_ngay_cong_tac_SDH), DBNull.Value))
                parms(2) = New OracleParameter(":Den_ngay_cong_tac_SDH", If(obj.Den_ngay_cong_tac_SDH <> New Date, CObj(obj.Den_ngay_cong_tac_SDH), DBNull.Value))
                parms(3) = New OracleParameter(":Ten_hoc_vien", obj.Ten_hoc_vien)
                parms(4) = New OracleParameter(":Bac_dao_tao_hoc_vien", obj.Bac_dao_tao_hoc_vien)
                parms(5) = New OracleParameter(":Ten_de_tai_hoc_vien", obj.Ten_de_tai_hoc_vien)
                parms(6) = New OracleParameter(":Chuyen_nganh_hoc_vien", obj.Chuyen_nganh_hoc_vien)
                parms(7) = New OracleParameter(":Chuc_danh_huong_dan", obj.Chuc_danh_huong_dan)
                parms(8) = New OracleParameter(":Co_so_dao_tao_SDH", obj.Co_so_dao_tao_SDH)
                parms(9) = New OracleParameter(":Ngay_bao_ve_hoc_vien", If(obj.Ngay_bao_ve_hoc_vien <> New Date, CObj(obj.Ngay_bao_ve_hoc_vien), DBNull.Value))
                parms(10) = New OracleParameter(":Ghi_chu_cong_tac_SDH", obj.Ghi_chu_cong_tac_SDH)
                parms(11) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                parms(12) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Insert", parms)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The record to change is named by the separate ID_cong_tac_SDH argument, not by a field of
    ''' obj. That ID takes index 0, so every entity field sits one index higher than in Insert,
    ''' giving 14 parameters (0 to 13).
    ''' </summary>
    Public Function Update_CongTacSauDaiHoc(ByVal obj As GarviLin.Entity.Entity.CongTacSauDaiHoc, ByVal ID_cong_tac_SDH As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(13) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_cong_tac_SDH", ID_cong_tac_SDH)
                parms(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' The same unset-date rule as Insert applies. Leaving a date at New Date sends
                ' null for that column rather than leaving it out of the call.
                If obj.Tu_ngay_cong_tac_SDH <> New Date Then
                    parms(2) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac_SDH", obj.Tu_ngay_cong_tac_SDH)
                Else
                    parms(2) = New SqlClient.SqlParameter("@Tu_ngay_cong_tac_SDH", DBNull.Value)
                End If
                If obj.Den_ngay_cong_tac_SDH <> New Date Then
                    parms(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac_SDH", obj.Den_ngay_cong_tac_SDH)
                Else
                    parms(3) = New SqlClient.SqlParameter("@Den_ngay_cong_tac_SDH", DBNull.Value)
                End If
                parms(4) = New SqlClient.SqlParameter("@Ten_hoc_vien", obj.Ten_hoc_vien)
                parms(5) = New SqlClient.SqlParameter("@Bac_dao_tao_hoc_vien", obj.Bac_dao_tao_hoc_vien)
                parms(6) = New SqlClient.SqlParameter("@Ten_de_tai_hoc_vien", obj.Ten_de_tai_hoc_vien)
                parms(7) = New SqlClient.SqlParameter("@Chuyen_nganh_hoc_vien", obj.Chuyen_nganh_hoc_vien)
                parms(8) = New SqlClient.SqlParameter("@Chuc_danh_huong_dan", obj.Chuc_danh_huong_dan)
                parms(9) = New SqlClient.SqlParameter("@Co_so_dao_tao_SDH", obj.Co_so_dao_tao_SDH)
                If obj.Ngay_bao_ve_hoc_vien <> New Date Then
                    parms(10) = New SqlClient.SqlParameter("@Ngay_bao_ve_hoc_vien", obj.Ngay_bao_ve_hoc_vien)
                Else
                    parms(10) = New SqlClient.SqlParameter("@Ngay_bao_ve_hoc_vien", DBNull.Value)
                End If
                parms(11) = New SqlClient.SqlParameter("@Ghi_chu_cong_tac_SDH", obj.Ghi_chu_cong_tac_SDH)
                parms(12) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                parms(13) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' The parameter count and order here differ from Insert's because of the leading
                ' ID, so the two arrays cannot be shared.
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Update", parms)
            Else
                Dim parms(13) As OracleClient.OracleParameter
                parms(0) = New OracleParameter(":ID_cong_tac_SDH", ID_cong_tac_SDH)
                parms(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' As in the Oracle insert, unset dates are bound as null.
                parms(2) = New OracleParameter(":Tu_ngay_cong_tac_SDH", If(obj.Tu_ngay_cong_tac_SDH <> New Date, CObj(obj.Tu_ngay_cong_tac_SDH), DBNull.Value))
                parms(3) = New OracleParameter(":Den_ngay_cong_tac_SDH", If(obj.Den_ngay_cong_tac_SDH <> New Date, CObj(obj.Den_ngay_cong_tac_SDH), DBNull.Value))
                parms(4) = New OracleParameter(":Ten_hoc_vien", obj.Ten_hoc_vien)
                parms(5) = New OracleParameter(":Bac_dao_tao_hoc_vien", obj.Bac_dao_tao_hoc_vien)
                parms(6) = New OracleParameter(":Ten_de_tai_hoc_vien", obj.Ten_de_tai_hoc_vien)
                parms(7) = New OracleParameter(":Chuyen_nganh_hoc_vien", obj.Chuyen_nganh_hoc_vien)
                parms(8) = New OracleParameter(":Chuc_danh_huong_dan", obj.Chuc_danh_huong_dan)
                parms(9) = New OracleParameter(":Co_so_dao_tao_SDH", obj.Co_so_dao_tao_SDH)
                parms(10) = New OracleParameter(":Ngay_bao_ve_hoc_vien", If(obj.Ngay_bao_ve_hoc_vien <> New Date, CObj(obj.Ngay_bao_ve_hoc_vien), DBNull.Value))
                parms(11) = New OracleParameter(":Ghi_chu_cong_tac_SDH", obj.Ghi_chu_cong_tac_SDH)
                parms(12) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                parms(13) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                ' Uses the same update procedure name as the SQL Server branch.
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Update", parms)
            End If
        Catch ex As Exception
            ' The exception is passed on to the caller unchanged in type.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the integer from UDB.ExecuteSP unchanged. No existence check is made first;
    ''' CheckExist_CongTacSauDaiHoc is a separate call.
    ''' </summary>
    Public Function Delete_CongTacSauDaiHoc(ByVal ID_cong_tac_SDH As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(0) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_cong_tac_SDH", ID_cong_tac_SDH)
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Delete", parms)
            Else
                Dim parms(0) As OracleParameter
                parms(0) = New OracleParameter(":ID_cong_tac_SDH", ID_cong_tac_SDH)
                Return UDB.ExecuteSP("sp_hrCongTacSauDaiHoc_Delete", parms)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Answers by row count alone: one or more rows returned gives True, and zero rows gives False.
    ''' The contents of the rows are never read.
    ''' </summary>
    Public Function CheckExist_CongTacSauDaiHoc(ByVal ID_cong_tac_SDH As Integer) As Boolean
        Try
            If gDBType = DBTypeEnum.SQLSERVER2008 Then
                Dim parms(0) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@ID_cong_tac_SDH", ID_cong_tac_SDH)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_CheckExist", parms)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim parms(0) As OracleParameter
                parms(0) = New OracleParameter(":ID_cong_tac_SDH", ID_cong_tac_SDH)
                ' The Oracle branch runs the same procedure and applies the same row-count test as
                ' the SQL Server branch.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacSauDaiHoc_CheckExist", parms)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' A failure inside the lookup reaches the caller as an exception rather than as a
            ' False result.
            Throw ex
        End Try
    End Function

End Class
