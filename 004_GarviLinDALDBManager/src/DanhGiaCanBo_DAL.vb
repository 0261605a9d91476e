' Reads and writes DanhGiaCanBo records through stored procedures, picking SQL Server or Oracle
' parameter objects from the global gDBType on every call. Each method fills a fixed-size
' parameter array, with "@" names for SQL Server and ":" names for any other gDBType value. It
' hands the array and a procedure name to Machine.UDB: SelectTableSP for reads, which return a
' DataTable, and ExecuteSP for writes, which return an Integer. The class holds no fields, so
' calls share no state and need no set order. Delete and CheckExist address a record by the pair
' ID_can_bo and Nam_danh_gia, and Update sends that same pair among its values.
Imports GarviLin.Entity

Public Class DanhGiaCanBo_DAL

    ''' <summary>
    ''' Passes ID_phong_ban_list as one String parameter, so how a list of several IDs is written
    ''' and split is left to the procedure. Both load procedures are named without the hr prefix
    ''' that the write procedures carry, so any rename must keep each name exactly as it stands.
    ''' </summary>
    Public Function Load_DanhGiaCanBo_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            ' Any gDBType other than ms_SQL falls into the Oracle branch. Both branches call the
            ' same procedure name and differ only in parameter type and name prefix.
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)

                Return Machine.UDB.SelectTableSP("sp_DanhGiaCanBo_Load_List", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)

                Return Machine.UDB.SelectTableSP("sp_DanhGiaCanBo_Load_List", _params)
            End If
        Catch ex As Exception
            ' Failures from building parameters or from the database call go back to the caller as
            ' is; nothing is logged or swallowed here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters by ID_can_bo alone and sends no Nam_danh_gia, so choosing among rows for different
    ''' years is left to the procedure or the caller.
    ''' </summary>
    Public Function Load_DanhGiaCanBo_Load(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(0) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)

                Return Machine.UDB.SelectTableSP("sp_DanhGiaCanBo_Load", _params)
            Else
                Dim _params(0) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)

                Return Machine.UDB.SelectTableSP("sp_DanhGiaCanBo_Load", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends six values from obj, including CreateUserName but not ModifyUserName, and returns
    ''' ExecuteSP's Integer unchecked. The bound 5 gives six slots, so adding a parameter means
    ''' raising the bound, or the new index throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Insert_DanhGiaCanBo(ByVal obj As Entity.Entity.DanhGiaCanBo) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(5) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                _params(1) = New SqlClient.SqlParameter("@ID_ket_qua_danh_gia", obj.ID_ket_qua_danh_gia)
                _params(2) = New SqlClient.SqlParameter("@Nam_danh_gia", obj.Nam_danh_gia)
                _params(3) = New SqlClient.SqlParameter("@Tong_diem_danh_gia", obj.Tong_diem_danh_gia)
                _params(4) = New SqlClient.SqlParameter("@Ghi_chu_danh_gia", obj.Ghi_chu_danh_gia)
                _params(5) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Insert", _params)
            Else
                Dim _params(5) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                _params(1) = New OracleClient.OracleParameter(":ID_ket_qua_danh_gia", obj.ID_ket_qua_danh_gia)
                _params(2) = New OracleClient.OracleParameter(":Nam_danh_gia", obj.Nam_danh_gia)
                _params(3) = New OracleClient.OracleParameter(":Tong_diem_danh_gia", obj.Tong_diem_danh_gia)
                _params(4) = New OracleClient.OracleParameter(":Ghi_chu_danh_gia", obj.Ghi_chu_danh_gia)
                _params(5) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Insert", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Mirrors Insert but sends ModifyUserName in place of CreateUserName and lists
    ''' Ghi_chu_danh_gia before Tong_diem_danh_gia. Both branches use this same order, so keep them
    ''' aligned when editing either one.
    ''' </summary>
    Public Function Update_DanhGiaCanBo(ByVal obj As Entity.Entity.DanhGiaCanBo) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(5) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                _params(1) = New SqlClient.SqlParameter("@ID_ket_qua_danh_gia", obj.ID_ket_qua_danh_gia)
                _params(2) = New SqlClient.SqlParameter("@Nam_danh_gia", obj.Nam_danh_gia)
                _params(3) = New SqlClient.SqlParameter("@Ghi_chu_danh_gia", obj.Ghi_chu_danh_gia)
                _params(4) = New SqlClient.SqlParameter("@Tong_diem_danh_gia", obj.Tong_diem_danh_gia)
                _params(5) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Update", _params)
            Else
                Dim _params(5) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                _params(1) = New OracleClient.OracleParameter(":ID_ket_qua_danh_gia", obj.ID_ket_qua_danh_gia)
                _params(2) = New OracleClient.OracleParameter(":Nam_danh_gia", obj.Nam_danh_gia)
                _params(3) = New OracleClient.OracleParameter(":Ghi_chu_danh_gia", obj.Ghi_chu_danh_gia)
                _params(4) = New OracleClient.OracleParameter(":Tong_diem_danh_gia", obj.Tong_diem_danh_gia)
                _params(5) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Update", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same ID_can_bo and Nam_danh_gia pair as CheckExist_DanhGiaCanBo, so a caller can
    ''' check a pair and then delete it with identical arguments.
    ''' </summary>
    Public Function Delete_DanhGiaCanBo(ByVal ID_can_bo As Integer, ByVal Nam_danh_gia As Integer) As Integer
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(1) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                _params(1) = New SqlClient.SqlParameter("@Nam_danh_gia", Nam_danh_gia)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Delete", _params)
            Else
                Dim _params(1) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                _params(1) = New OracleClient.OracleParameter(":Nam_danh_gia", Nam_danh_gia)

                Return Machine.UDB.ExecuteSP("sp_hrDanhGiaCanBo_Delete", _params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both branches return True for one or more matching rows, so duplicates also give True.
    ''' An empty result gives False.
    ''' </summary>
    Public Function CheckExist_DanhGiaCanBo(ByVal ID_can_bo As Integer, ByVal Nam_danh_gia As Integer) As Boolean
        Try
            If gDBType = DBType.ms_SQL Then
                Dim _params(1) As SqlClient.SqlParameter
                _params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                _params(1) = New SqlClient.SqlParameter("@Nam_danh_gia", Nam_danh_gia)

                ' Only the row count of the returned table is read; its columns are ignored.
                Dim _dt As DataTable = Machine.UDB.SelectTableSP("sp_hrDanhGiaCanBo_CheckExist", _params)

                If _dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim _params(1) As OracleClient.OracleParameter
                _params(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                _params(1) = New OracleClient.OracleParameter(":Nam_danh_gia", Nam_danh_gia)

                ' As in the SQL Server branch, any returned row means the assessment exists.
                Return Machine.UDB.SelectTableSP("sp_hrDanhGiaCanBo_CheckExist", _params).Rows.Count > 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
