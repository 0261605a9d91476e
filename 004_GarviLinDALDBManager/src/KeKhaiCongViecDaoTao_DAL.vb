' Reads and writes KeKhaiCongViecDaoTao records only through named stored procedures on the shared
' Machine.UDB helper, which returns DataTables for queries and integers for commands. Each method
' checks the global gDBType to decide which provider's parameter objects to build: SQL Server
' names carry an @ prefix, and only the insert also builds an Oracle set with : prefixes. Insert
' and update send the same sixteen entity fields in the same order, with update putting the record
' key first. Delete works from that key alone, and the existence check looks a record up by five
' fields and returns its key. Any exception from the helper reaches the caller.
Imports GarviLin.Entity
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports System.Data.OracleClient
Public Class KeKhaiCongViecDaoTao_DAL
    ''' <summary>
    ''' Calls the list procedure with no parameters, so row filtering and ordering are left to the
    ''' procedure, and its result set is handed back unchanged as a DataTable.
    ''' </summary>
    Public Function Load_KeKhaiCongViecDaoTao_List() As DataTable
        Try
            Return Machine.UDB.SelectTableSP("sp_KeKhaiCongViecDaoTao_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Insert_KeKhaiCongViecDaoTao(ByVal obj As KeKhaiCongViecDaoTao) As Integer
        Try
            Dim _params() As SqlParameter
            If (gDBType = DB_TYPE.MS_SQL) Then
                ' An upper bound of 15 gives sixteen slots, indices 0 to 15, one per field below;
                ' adding a field means raising this bound, or the new index assignment throws
                ' IndexOutOfRangeException.
                ReDim _params(15)
                _params(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                _params(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                _params(2) = New SqlParameter("@ID_cong_viec", obj.ID_cong_viec)
                _params(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                _params(4) = New SqlParameter("@ID_khoa", obj.ID_khoa)
                _params(5) = New SqlParameter("@ID_he", obj.ID_he)
                _params(6) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
                _params(7) = New SqlParameter("@Ten_mon", obj.Ten_mon)
                _params(8) = New SqlParameter("@So_lop_tc", obj.So_lop_tc)
                _params(9) = New SqlParameter("@So_phong_thi", obj.So_phong_thi)
                _params(10) = New SqlParameter("@So_sv_hoc", obj.So_sv_hoc)
                _params(11) = New SqlParameter("@So_sv_khoa", obj.So_sv_khoa)
                _params(12) = New SqlParameter("@Tien_ra_de", obj.Tien_ra_de)
                _params(13) = New SqlParameter("@Tien_coi_thi", obj.Tien_coi_thi)
                _params(14) = New SqlParameter("@Tien_cham_thi", obj.Tien_cham_thi)
                _params(15) = New SqlParameter("@Tien_chi_dao_phuc_vu", obj.Tien_chi_dao_phuc_vu)
                ' The integer returned is whatever ExecuteSP reports for the procedure, passed
                ' straight to the caller.
                Return Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecDaoTao_Insert", _params)
            Else
                ' Any gDBType other than MS_SQL lands here, not only Oracle, and the same sixteen
                ' fields are sent in the same order under : names to the same procedure name.
                Dim _params2(15) As OracleParameter
                _params2(0) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                _params2(1) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                _params2(2) = New OracleParameter(":ID_cong_viec", obj.ID_cong_viec)
                _params2(3) = New OracleParameter(":ID_mon", obj.ID_mon)
                _params2(4) = New OracleParameter(":ID_khoa", obj.ID_khoa)
                _params2(5) = New OracleParameter(":ID_he", obj.ID_he)
                _params2(6) = New OracleParameter(":Khoa_hoc", obj.Khoa_hoc)
                _params2(7) = New OracleParameter(":Ten_mon", obj.Ten_mon)
                _params2(8) = New OracleParameter(":So_lop_tc", obj.So_lop_tc)
                _params2(9) = New OracleParameter(":So_phong_thi", obj.So_phong_thi)
                _params2(10) = New OracleParameter(":So_sv_hoc", obj.So_sv_hoc)
                _params2(11) = New OracleParameter(":So_sv_khoa", obj.So_sv_khoa)
                _params2(12) = New OracleParameter(":Tien_ra_de", obj.Tien_ra_de)
                _params2(13) = New OracleParameter(":Tien_coi_thi", obj.Tien_coi_thi)
                _params2(14) = New OracleParameter(":Tien_cham_thi", obj.Tien_cham_thi)
                _params2(15) = New OracleParameter(":Tien_chi_dao_phuc_vu", obj.Tien_chi_dao_phuc_vu)
                Return Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecDaoTao_Insert", _params2)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_KeKhaiCongViecDaoTao(ByVal obj As KeKhaiCongViecDaoTao, ByVal ID_cv_dt As Integer) As Integer
        Try
            ' Only SQL Server is handled; for any other gDBType no procedure runs and the function
            ' ends without a Return, so Visual Basic yields the Integer default 0.
            If (gDBType = DB_TYPE.MS_SQL) Then
                Dim _params() As SqlParameter
                ' Seventeen slots: the key at index 0, then the sixteen insert fields each moved
                ' up one index, so adding a field here shifts every later index.
                ReDim _params(16)
                _params(0) = New SqlParameter("@ID_cv_dt", ID_cv_dt)
                _params(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                _params(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                _params(3) = New SqlParameter("@ID_cong_viec", obj.ID_cong_viec)
                _params(4) = New SqlParameter("@ID_mon", obj.ID_mon)
                _params(5) = New SqlParameter("@ID_khoa", obj.ID_khoa)
                _params(6) = New SqlParameter("@ID_he", obj.ID_he)
                _params(7) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
                _params(8) = New SqlParameter("@Ten_mon", obj.Ten_mon)
                _params(9) = New SqlParameter("@So_lop_tc", obj.So_lop_tc)
                _params(10) = New SqlParameter("@So_phong_thi", obj.So_phong_thi)
                _params(11) = New SqlParameter("@So_sv_hoc", obj.So_sv_hoc)
                _params(12) = New SqlParameter("@So_sv_khoa", obj.So_sv_khoa)
                _params(13) = New SqlParameter("@Tien_ra_de", obj.Tien_ra_de)
                _params(14) = New SqlParameter("@Tien_coi_thi", obj.Tien_coi_thi)
                _params(15) = New SqlParameter("@Tien_cham_thi", obj.Tien_cham_thi)
                _params(16) = New SqlParameter("@Tien_chi_dao_phuc_vu", obj.Tien_chi_dao_phuc_vu)
                Return Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecDaoTao_Update", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_KeKhaiCongViecDaoTao(ByVal ID_cv_dt As Integer) As Integer
        Try
            ' As with update, any other gDBType skips the call and the function returns 0.
            If (gDBType = DB_TYPE.MS_SQL) Then
                Dim _params() As SqlParameter
                ReDim _params(0)
                _params(0) = New SqlParameter("@ID_cv_dt", ID_cv_dt)
                Return Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecDaoTao_Delete", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The five arguments form the lookup key; unlike insert, no Oracle parameters are built.
    ''' </summary>
    Public Function CheckExist_KeKhaiCongViecDaoTao(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_cong_viec As Integer, ByVal ID_mon As Integer, ByVal ID_khoa As Integer) As Integer
        Try
            If (gDBType = DB_TYPE.MS_SQL) Then
                Dim _params() As SqlParameter
                ReDim _params(4)
                _params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                _params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                _params(2) = New SqlParameter("@ID_cong_viec", ID_cong_viec)
                _params(3) = New SqlParameter("@ID_mon", ID_mon)
                _params(4) = New SqlParameter("@ID_khoa", ID_khoa)
                ' The procedure's result set is read only for its first row's ID_cv_dt column.
                Dim dt As DataTable = Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecDaoTao_CheckExist", _params)
                ' If the procedure returns rows with ID_cv_dt 7 and then 9, the result is 7. No
                ' rows gives 0, and so does a gDBType other than MS_SQL, so 0 alone cannot tell
                ' those cases apart. CInt throws if that column holds DBNull.
                If (dt.Rows.Count > 0) Then
                    Return CInt(dt.Rows(0)("ID_cv_dt"))
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
