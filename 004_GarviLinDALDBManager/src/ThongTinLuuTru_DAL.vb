' Follows the same stored-procedure pattern for storage records, each tied to an ID_can_bo and
' holding Ten_kho, Dia_chi_kho and Thong_tin_luu_tru. Most methods choose SqlClient "@" or
' OracleClient ":" parameters from gDBType. Load_ThongTinLuuTru, however, always builds a
' SqlClient parameter, and CheckExist_ThongTinLuuTru queries only when gDBType is 0. Load, delete
' and the existence check are keyed by ID_can_bo, while update takes the record's own ID from the
' object.
Imports GarviLin.Entity.Entity

Public Class ThongTinLuuTru_DAL

    ''' <summary>
    ''' Builds a SqlClient parameter with the "@" prefix whatever gDBType holds, so this method has
    ''' no Oracle branch.
    ''' </summary>
    Public Function Load_ThongTinLuuTru(ByVal ID_can_bo As Integer) As DataTable
        Try
            Dim params(0) As SqlClient.SqlParameter
            params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_hrThongTinLuuTru_Load", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The department IDs arrive as one string and are sent unchanged as a single parameter,
    ''' without being split or checked here; the procedure called is sp_ThongTinLuuTru_Load_List,
    ''' without the hr prefix that the other calls use.
    ''' </summary>
    Public Function Load_ThongTinLuuTru_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_ThongTinLuuTru_Load_List", params)
            Else
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_ThongTinLuuTru_Load_List", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends ID_can_bo plus the three storage fields; no ID_thong_tin_luu_tru is passed in, and the
    ''' Integer from ExecuteSP is returned as is.
    ''' </summary>
    Public Function Insert_ThongTinLuuTru(ByVal obj As ThongTinLuuTru) As Integer
        Try
            If gDBType = 0 Then
                Dim params(3) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(1) = New SqlClient.SqlParameter("@Ten_kho", obj.Ten_kho)
                params(2) = New SqlClient.SqlParameter("@Dia_chi_kho", obj.Dia_chi_kho)
                params(3) = New SqlClient.SqlParameter("@Thong_tin_luu_tru", obj.Thong_tin_luu_tru)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Insert", params)
            Else
                Dim params(3) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(1) = New OracleClient.OracleParameter(":Ten_kho", obj.Ten_kho)
                params(2) = New OracleClient.OracleParameter(":Dia_chi_kho", obj.Dia_chi_kho)
                params(3) = New OracleClient.OracleParameter(":Thong_tin_luu_tru", obj.Thong_tin_luu_tru)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike Update_SachXuatBan, the key ID_thong_tin_luu_tru is read from obj itself, so the row
    ''' affected depends on the ID already set in obj.
    ''' </summary>
    Public Function Update_ThongTinLuuTru(ByVal obj As ThongTinLuuTru) As Integer
        Try
            If gDBType = 0 Then
                Dim params(4) As SqlClient.SqlParameter
                ' The key goes first, then the same four values as Insert in the same order,
                ' giving five parameters and hence params(4).
                params(0) = New SqlClient.SqlParameter("@ID_thong_tin_luu_tru", obj.ID_thong_tin_luu_tru)
                params(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(2) = New SqlClient.SqlParameter("@Ten_kho", obj.Ten_kho)
                params(3) = New SqlClient.SqlParameter("@Dia_chi_kho", obj.Dia_chi_kho)
                params(4) = New SqlClient.SqlParameter("@Thong_tin_luu_tru", obj.Thong_tin_luu_tru)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Update", params)
            Else
                Dim params(4) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_thong_tin_luu_tru", obj.ID_thong_tin_luu_tru)
                params(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(2) = New OracleClient.OracleParameter(":Ten_kho", obj.Ten_kho)
                params(3) = New OracleClient.OracleParameter(":Dia_chi_kho", obj.Dia_chi_kho)
                params(4) = New OracleClient.OracleParameter(":Thong_tin_luu_tru", obj.Thong_tin_luu_tru)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletion is keyed by ID_can_bo, not by ID_thong_tin_luu_tru, so what is removed is whatever
    ''' the procedure matches for that ID_can_bo.
    ''' </summary>
    Public Function Delete_ThongTinLuuTru(ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Delete", params)
            Else
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrThongTinLuuTru_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the check procedure returns at least one row for the given ID_can_bo.
    ''' </summary>
    Public Function CheckExist_ThongTinLuuTru(ByVal ID_can_bo As Integer) As Boolean
        Try
            ' Only the SqlClient branch exists here; for any non-zero gDBType the whole If block
            ' is skipped and no query runs.
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Dim dt As DataTable = GarviLin.Machine.UDB.SelectTableSP("sp_hrThongTinLuuTru_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        ' Reached when gDBType is not 0; for example, with gDBType = 1 the method returns False
        ' without calling the database.
        Return False
    End Function

End Class
