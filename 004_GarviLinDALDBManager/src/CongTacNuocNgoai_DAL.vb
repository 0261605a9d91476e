' Reads and writes one table's records through stored procedures named sp_hrCongTacNuocNgoai_*,
' where each record is keyed by ID_cong_tac_NN and linked to an ID_can_bo. Each method that passes
' values checks the shared gDBType setting. For SQL Server it builds SqlParameter objects with "@"
' names, and for any other value OracleParameter objects with ":" names. It then hands the
' procedure name and array to UDB.SelectTableSP for reads or UDB.ExecuteSP for writes, returning
' the result unchanged. The class keeps no state, so calls need no order. Date values equal to
' Nothing are sent as DBNull.Value by every write and by the date-based existence check.
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

''' <summary>
''' No fields or constructor, so one instance can serve any number of calls; everything a method
''' needs arrives as arguments or through gDBType and UDB.
''' </summary>
Public Class CongTacNuocNgoai_DAL

    ''' <summary>
    ''' Fetches the row or rows for one ID_cong_tac_NN as a DataTable; the table comes straight from
    ''' the procedure, so an unknown ID gives whatever that procedure returns for no match.
    ''' </summary>
    Public Function Load_CongTacNuocNgoai(ByVal ID_cong_tac_NN As Integer) As DataTable

        Try
            ' gDBType is read on each call, not cached, so a change to it takes effect on the next
            ' call; every value other than SQL_SERVER falls to the Oracle branch.
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim arrSqlPara(0) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_cong_tac_NN", ID_cong_tac_NN)
                Return UDB.SelectTableSP("sp_hrCongTacNuocNgoai_Load", arrSqlPara)
            Else
                Dim arrPara(0) As OracleParameter

                ' The parameter name differs from the SQL Server one only by its ":" prefix; both
                ' branches call the same procedure name, so the two must be kept in step when a
                ' parameter is renamed.
                arrPara(0) = New OracleParameter(":ID_cong_tac_NN", ID_cong_tac_NN)
                Return UDB.SelectTableSP("sp_hrCongTacNuocNgoai_Load", arrPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Same shape as the single-record load, but filtered by ID_can_bo, giving every record linked
    ''' to that one ID.
    ''' </summary>
    Public Function Load_CongTacNuocNgoai_List(ByVal ID_can_bo As Integer) As DataTable

        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim arrSqlPara(0) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacNuocNgoai_Load_List", arrSqlPara)
            Else
                Dim arrPara(0) As OracleParameter

                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTacNuocNgoai_Load_List", arrPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Takes no parameters, so there is nothing to build per database and one call serves both SQL
    ''' Server and Oracle.
    ''' </summary>
    Public Function Load_CongTacNuocNgoai_List_All() As DataTable

        Try
            Return UDB.SelectTableSP("sp_hrCongTacNuocNgoai_Load_List_All")

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sends every field of obj except ID_cong_tac_NN to the insert procedure and returns the
    ''' integer UDB.ExecuteSP gives back.
    ''' </summary>
    Public Function Insert_CongTacNuocNgoai(ByVal obj As CongTacNuocNgoai) As Integer

        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then

                ' In Visual Basic an array bound is the last index, so (9) gives ten slots, 0
                ' through 9, and each one is filled below; adding a parameter means raising the
                ' bound in both branches.
                Dim arrSqlPara(9) As SqlParameter
                arrSqlPara(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)

                ' A date equal to Nothing, its default value, is sent as DBNull.Value so the
                ' column receives NULL rather than that default date.
                If obj.Tu_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(1) = New SqlParameter("@Tu_ngay_cong_tac_NN", obj.Tu_ngay_cong_tac_NN)
                Else
                    arrSqlPara(1) = New SqlParameter("@Tu_ngay_cong_tac_NN", DBNull.Value)
                End If
                If obj.Den_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(2) = New SqlParameter("@Den_ngay_cong_tac_NN", obj.Den_ngay_cong_tac_NN)
                Else
                    arrSqlPara(2) = New SqlParameter("@Den_ngay_cong_tac_NN", DBNull.Value)
                End If
                arrSqlPara(3) = New SqlParameter("@ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(4) = New SqlParameter("@Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(5) = New SqlParameter("@Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(6) = New SqlParameter("@Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(7) = New SqlParameter("@Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(8) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arrSqlPara(9) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Insert", arrSqlPara)
            Else

                ' Mirrors the SQL Server list slot for slot, with the same ten names in the same
                ' order under ":" prefixes.
                Dim arrSqlPara(9) As OracleParameter
                arrSqlPara(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)

                If obj.Tu_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(1) = New OracleParameter(":Tu_ngay_cong_tac_NN", obj.Tu_ngay_cong_tac_NN)
                Else
                    arrSqlPara(1) = New OracleParameter(":Tu_ngay_cong_tac_NN", DBNull.Value)
                End If
                If obj.Den_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(2) = New OracleParameter(":Den_ngay_cong_tac_NN", obj.Den_ngay_cong_tac_NN)
                Else
                    arrSqlPara(2) = New OracleParameter(":Den_ngay_cong_tac_NN", DBNull.Value)
                End If
                arrSqlPara(3) = New OracleParameter(":ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(4) = New OracleParameter(":Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(5) = New OracleParameter(":Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(6) = New OracleParameter(":Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(7) = New OracleParameter(":Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(8) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arrSqlPara(9) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Insert", arrSqlPara)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' The record to change is named by the separate ID_cong_tac_NN argument, not by obj, so obj's
    ''' own ID property is ignored here; compare Update_CongTacNuocNgoai_Import, which reads it from
    ''' obj.
    ''' </summary>
    Public Function Update_CongTacNuocNgoai(ByVal obj As CongTacNuocNgoai, ByVal ID_cong_tac_NN As Integer) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                ' Eleven slots, 0 through 10: the ID first, then the same ten values the insert
                ' sends, in the same order, including CreateUserName.
                Dim arrSqlPara(10) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_cong_tac_NN", ID_cong_tac_NN)
                arrSqlPara(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)

                If obj.Tu_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(2) = New SqlParameter("@Tu_ngay_cong_tac_NN", obj.Tu_ngay_cong_tac_NN)
                Else
                    arrSqlPara(2) = New SqlParameter("@Tu_ngay_cong_tac_NN", DBNull.Value)
                End If
                If obj.Den_ngay_cong_tac_NN <> Nothing Then
                    arrSqlPara(3) = New SqlParameter("@Den_ngay_cong_tac_NN", obj.Den_ngay_cong_tac_NN)
                Else
                    arrSqlPara(3) = New SqlParameter("@Den_ngay_cong_tac_NN", DBNull.Value)
                End If
                arrSqlPara(4) = New SqlParameter("@ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(5) = New SqlParameter("@Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(6) = New SqlParameter("@Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(7) = New SqlParameter("@Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(8) = New SqlParameter("@Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arrSqlPara(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Update", arrSqlPara)
            Else
                ' In this branch unset dates also become DBNull.Value.
                Dim arrSqlPara(10) As OracleParameter

                arrSqlPara(0) = New OracleParameter(":ID_cong_tac_NN", ID_cong_tac_NN)
                arrSqlPara(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' CObj turns both results of If into Object; without it the ternary If would need
                ' a common type for DBNull and the date and would not compile with Option Strict.
                arrSqlPara(2) = New OracleParameter(":Tu_ngay_cong_tac_NN", If(obj.Tu_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_cong_tac_NN)))
                arrSqlPara(3) = New OracleParameter(":Den_ngay_cong_tac_NN", If(obj.Den_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_cong_tac_NN)))
                arrSqlPara(4) = New OracleParameter(":ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(5) = New OracleParameter(":Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(6) = New OracleParameter(":Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(7) = New OracleParameter(":Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(8) = New OracleParameter(":Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arrSqlPara(10) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Update", arrSqlPara)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes one record by its ID and returns the integer UDB.ExecuteSP gives back; nothing is
    ''' checked first, so callers wanting a guard can call CheckExist_CongTacNuocNgoai beforehand.
    ''' </summary>
    Public Function Delete_CongTacNuocNgoai(ByVal ID_cong_tac_NN As Integer) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim arrSqlPara(0) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_cong_tac_NN", ID_cong_tac_NN)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Delete", arrSqlPara)
            Else
                Dim arrSqlPara(0) As OracleParameter

                arrSqlPara(0) = New OracleParameter(":ID_cong_tac_NN", ID_cong_tac_NN)
                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Delete", arrSqlPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' True when the check procedure returns at least one row for the ID, false on an empty table;
    ''' for example, one matching row gives Rows.Count = 1 and so True.
    ''' </summary>
    Public Function CheckExist_CongTacNuocNgoai(ByVal ID_cong_tac_NN As Integer) As Boolean
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim arrSqlPara(0) As SqlParameter
                arrSqlPara(0) = New SqlParameter("@ID_cong_tac_NN", ID_cong_tac_NN)

                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacNuocNgoai_CheckExist", arrSqlPara)
                ' Only the row count is used; the values in the returned rows are ignored.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False

                End If
            Else
                Dim arrSqlPara(0) As OracleParameter
                arrSqlPara(0) = New OracleParameter(":ID_cong_tac_NN", ID_cong_tac_NN)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacNuocNgoai_CheckExist", arrSqlPara)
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
    ''' Overload that looks for a record by ID_can_bo plus start date instead of by ID, so it can
    ''' detect a second record with the same pair before insert or import.
    ''' </summary>
    Public Function CheckExist_CongTacNuocNgoai(ByVal objCongTac As CongTacNuocNgoai) As Boolean
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                ' Two slots, 0 and 1; only these two fields of objCongTac are read, and the rest
                ' of the object may be unset.
                Dim arrSqlPara(1) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_can_bo", objCongTac.ID_can_bo)
                ' An unset start date goes as DBNull.Value, as in the writes.
                arrSqlPara(1) = New SqlParameter("@Tu_ngay_cong_tac_NN", If(objCongTac.Tu_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(objCongTac.Tu_ngay_cong_tac_NN)))
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacNuocNgoai_CheckExist_Tu_ngay", arrSqlPara)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False

                End If
            Else
                Dim arrSqlPara(1) As OracleParameter

                arrSqlPara(0) = New OracleParameter(":ID_can_bo", objCongTac.ID_can_bo)
                arrSqlPara(1) = New OracleParameter(":Tu_ngay_cong_tac_NN", If(objCongTac.Tu_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(objCongTac.Tu_ngay_cong_tac_NN)))

                Dim dt As DataTable = UDB.SelectTableSP("sp_hrCongTacNuocNgoai_CheckExist_Tu_ngay", arrSqlPara)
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
    ''' Update variant that takes the target ID from obj.ID_cong_tac_NN and calls a separate import
    ''' procedure; apart from that source, the eleven parameters match Update_CongTacNuocNgoai.
    ''' </summary>
    Public Function Update_CongTacNuocNgoai_Import(ByVal obj As CongTacNuocNgoai) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim arrSqlPara(10) As SqlParameter

                arrSqlPara(0) = New SqlParameter("@ID_cong_tac_NN", obj.ID_cong_tac_NN)
                arrSqlPara(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)

                ' The test is the reverse of the insert's "<> Nothing" form, but the outcome is
                ' the same: a default date is sent as DBNull.Value and any other date as itself.
                If obj.Tu_ngay_cong_tac_NN = Nothing Then
                    arrSqlPara(2) = New SqlParameter("@Tu_ngay_cong_tac_NN", DBNull.Value)
                Else
                    arrSqlPara(2) = New SqlParameter("@Tu_ngay_cong_tac_NN", obj.Tu_ngay_cong_tac_NN)
                End If
                If obj.Den_ngay_cong_tac_NN = Nothing Then
                    arrSqlPara(3) = New SqlParameter("@Den_ngay_cong_tac_NN", DBNull.Value)
                Else
                    arrSqlPara(3) = New SqlParameter("@Den_ngay_cong_tac_NN", obj.Den_ngay_cong_tac_NN)
                End If
                arrSqlPara(4) = New SqlParameter("@ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(5) = New SqlParameter("@Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(6) = New SqlParameter("@Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(7) = New SqlParameter("@Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(8) = New SqlParameter("@Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arrSqlPara(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Update_Import", arrSqlPara)
            Else
                Dim arrSqlPara(10) As OracleParameter

                arrSqlPara(0) = New OracleParameter(":ID_cong_tac_NN", obj.ID_cong_tac_NN)
                arrSqlPara(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' Same null handling as the SQL Server branch, written inline with If and CObj as
                ' in the Oracle update.
                arrSqlPara(2) = New OracleParameter(":Tu_ngay_cong_tac_NN", If(obj.Tu_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_cong_tac_NN)))
                arrSqlPara(3) = New OracleParameter(":Den_ngay_cong_tac_NN", If(obj.Den_ngay_cong_tac_NN = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_cong_tac_NN)))
                arrSqlPara(4) = New OracleParameter(":ID_quoc_gia_cong_tac_NN", obj.ID_quoc_gia_cong_tac_NN)
                arrSqlPara(5) = New OracleParameter(":Ly_do_cong_tac_NN", obj.Ly_do_cong_tac_NN)
                arrSqlPara(6) = New OracleParameter(":Co_quan_quyet_dinh_cong_tac_NN", obj.Co_quan_quyet_dinh_cong_tac_NN)
                arrSqlPara(7) = New OracleParameter(":Nguon_kinh_phi_cong_tac_NN", obj.Nguon_kinh_phi_cong_tac_NN)
                arrSqlPara(8) = New OracleParameter(":Ghi_chu_cong_tac_NN", obj.Ghi_chu_cong_tac_NN)
                arrSqlPara(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arrSqlPara(10) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrCongTacNuocNgoai_Update_Import", arrSqlPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
