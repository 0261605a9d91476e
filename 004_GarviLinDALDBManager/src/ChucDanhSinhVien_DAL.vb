' Loads, inserts, updates, deletes and checks student title records through the sp_svChucDanh_*
' stored procedures, passing every call to UDB. Every method except the list load reads the shared
' gDBType setting: for SQL it builds SqlClient parameters named with @, otherwise OracleClient
' parameters named with :, and in both cases it calls the same procedure with values in the same
' order. Loads return the procedure's DataTable unchanged, writes return the Integer from
' UDB.ExecuteSP, and the existence check returns a row count. Exceptions are caught and thrown
' again to the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine


Public Class ChucDanhSinhVien_DAL

    ''' <summary>
    ''' Load ChucDanhSinhVien
    ''' </summary>
    ''' <param name="ID_chuc_danh">ID_chuc_danh</param>
    ''' <returns>Tham so la Object ChucDanhSinhVien</returns>

    Public Function Load_ChucDanhSinhVien(ByVal ID_chuc_danh As Integer) As DataTable
        ' No row count is checked here, so the caller must detect a missing ID in the returned
        ' table.
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_svChucDanh_Load", Params)
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_svChucDanh_Load", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load DM ChucDanhSinhVien
    ''' </summary>
    ''' <returns>Tham so la Object ChucDanhSinhVien</returns>

    Public Function Load_ChucDanhSinhVien_List() As DataTable
        ' The call takes no parameters, so there is no gDBType branch, and the same call serves
        ' both database types.
        Try
            Return UDB.SelectTableSP("sp_svChucDanh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Insert ChucDanhSinhVien
    ''' </summary>
    ''' <param name="obj">ChucDanhSinhVien</param>
    ''' <returns>Thanh cong tra ve ID_chuc_danh, that bai tra ve bang 0</returns>

    Public Function Insert_ChucDanhSinhVien(ByVal obj As ChucDanhSinhVien) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                ' Only Chuc_danh and Diem_thuong are sent and no key is passed, so the procedure
                ' decides the row key.
                Dim Params(1) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@Chuc_danh", obj.Chuc_danh)
                Params(1) = New SqlClient.SqlParameter("@Diem_thuong", obj.Diem_thuong)
                Return UDB.ExecuteSP("sp_svChucDanh_Insert", Params)
            Else
                Dim Params(1) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":Chuc_danh", obj.Chuc_danh)
                Params(1) = New OracleClient.OracleParameter(":Diem_thuong", obj.Diem_thuong)
                Return UDB.ExecuteSP("sp_svChucDanh_Insert", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update ChucDanhSinhVien
    ''' </summary>
    ''' <param name="obj">ChucDanhSinhVien</param>
    ''' <param name="ID_chuc_danh">ID_chuc_danh</param>
    ''' <returns>Thanh cong tra ve so ban ghi dc update, that bai tra ve bang 0</returns>

    Public Function Update_ChucDanhSinhVien(ByVal obj As ChucDanhSinhVien, ByVal ID_chuc_danh As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                ' The key comes from the separate ID_chuc_danh argument and the other values come
                ' from obj, so any key held inside obj plays no part.
                Dim Params(2) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Params(1) = New SqlClient.SqlParameter("@Chuc_danh", obj.Chuc_danh)
                Params(2) = New SqlClient.SqlParameter("@Diem_thuong", obj.Diem_thuong)
                Return UDB.ExecuteSP("sp_svChucDanh_Update", Params)
            Else
                Dim Params(2) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Params(1) = New OracleClient.OracleParameter(":Chuc_danh", obj.Chuc_danh)
                Params(2) = New OracleClient.OracleParameter(":Diem_thuong", obj.Diem_thuong)
                Return UDB.ExecuteSP("sp_svChucDanh_Update", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Delete ChucDanhSinhVien
    ''' </summary>
    ''' <param name="iD_chuc_danh">iD_chuc_danh</param>
    ''' <returns>Thanh cong tra ve so ban ghi dc delete, that bai tra ve bang 0</returns>

    Public Function Delete_ChucDanhSinhVien(ByVal ID_chuc_danh As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                ' Deletes by key only; the Integer from ExecuteSP is passed back unchanged.
                Params(0) = New SqlClient.SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Return UDB.ExecuteSP("sp_svChucDanh_Delete", Params)
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Return UDB.ExecuteSP("sp_svChucDanh_Delete", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Check exist ChucDanhSinhVien
    ''' </summary>
    ''' <param name="ID_chuc_danh">ID_chuc_danh</param>
    ''' <returns>so ban ghi tim thay, khong ton tai tra ve 0</returns>

    Public Function CheckExist_ChucDanhSinhVien(ByVal ID_chuc_danh As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                ' This check looks up by ID_chuc_danh rather than by a code. The result is the
                ' number of rows the procedure returns: no rows gives 0 and one match gives 1, so
                ' callers test for a value greater than zero.
                Params(0) = New SqlClient.SqlParameter("@ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_svChucDanh_CheckExist", Params).Rows.Count()
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_chuc_danh", ID_chuc_danh)
                Return UDB.SelectTableSP("sp_svChucDanh_CheckExist", Params).Rows.Count()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
