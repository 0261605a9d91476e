' Wraps the sp_hrHinhThucKyLuat_* stored procedures so callers can load one record or the whole
' list, insert, update, delete, and check whether a Hinh_thuc_ky_luat name already exists. Every
' method except the list load reads the shared gDBType setting. It then builds its arguments as
' SqlParameter objects with an @ prefix, or as OracleParameter objects with a colon prefix, and
' passes the same procedure name to UDB. Reads go through UDB.SelectTableSP and return a
' DataTable; writes go through UDB.ExecuteSP and return its integer. The class holds no state of
' its own, so its methods can be called in any order.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Public Class HinhThucKyLuat_DAL
    ''' <summary>
    ''' Load một hình thức kỷ luật 
    ''' </summary>
    Public Function Load_HinhThucKyLuat(ByVal ID_hinh_thuc_ky_luat As Integer) As DataTable
        Try
            ' Only the exact value M_SQL takes the SQL Server path; every other gDBType value
            ' falls through to the Oracle branch.
            If gDBType = DataBaseType.M_SQL Then
                ' p(0) declares a one-slot array, which is enough for the single key.
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                Return UDB.SelectTableSP("sp_hrHinhThucKyLuat_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                Return UDB.SelectTableSP("sp_hrHinhThucKyLuat_Load", p)
            End If
        Catch ex As Exception
            ' Rethrows the caught exception object, so a database failure reaches the caller
            ' instead of an empty table or Nothing.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sách hình thức kỷ luật
    ''' </summary>
    Public Function Load_HinhThucKyLuat_List() As DataTable
        Try
            ' The list procedure takes no parameters, so one call serves both database types and
            ' needs no gDBType branch.
            Return UDB.SelectTableSP("sp_hrHinhThucKyLuat_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thêm mới một hình thức kỷ luật
    ''' </summary>
    ''' <param name="obj">Hình thức kỷ luật</param>
    Public Function Insert_HinhThucKyLuat(ByVal obj As HinhThucKyLuat) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                ' Only the name is sent; the caller supplies no key for the new row.
                p(0) = New SqlParameter("@Hinh_thuc_ky_luat", obj.Hinh_thuc_ky_luat)
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Insert", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Hinh_thuc_ky_luat", obj.Hinh_thuc_ky_luat)
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Insert", p)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cập nhật hình thức kỷ luật
    ''' </summary>
    ''' <param name="obj">Hình thức kỷ luật</param>
    Public Function Update_HinhThucKyLuat(ByVal obj As HinhThucKyLuat, ByVal ID_hinh_thuc_ky_luat As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(1) As SqlParameter
                ' The key comes from the separate ID_hinh_thuc_ky_luat argument, not from obj, so
                ' obj only needs its name set. p(1) gives two slots, with the ID placed first and
                ' the name second.
                p(0) = New SqlParameter("@ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                p(1) = New SqlParameter("@Hinh_thuc_ky_luat", obj.Hinh_thuc_ky_luat)
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Update", p)
            Else
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                p(1) = New OracleParameter(":Hinh_thuc_ky_luat", obj.Hinh_thuc_ky_luat)
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Xóa một hình thức kỷ luật ở bảng hrHinhThucKyLuat
    ''' </summary>
    ''' <param name="ID_hinh_thuc_ky_luat">ID hình thức kỷ luật</param>
    Public Function Delete_HinhThucKyLuat(ByVal ID_hinh_thuc_ky_luat As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                ' Returns whatever integer UDB.ExecuteSP yields for the delete, unchanged.
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_hinh_thuc_ky_luat", ID_hinh_thuc_ky_luat)
                Return UDB.ExecuteSP("sp_hrHinhThucKyLuat_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Kiểm tra tên một hình thức kỷ luật có tồn tại hay ko
    ''' </summary>
    ''' <param name="Hinh_thuc_ky_luat">Tên hình thức kỷ luật</param>
    Public Function CheckExist_HinhThucKyLuat(ByVal Hinh_thuc_ky_luat As String) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Hinh_thuc_ky_luat", Hinh_thuc_ky_luat)
                ' Any returned row counts as a match, so the result is a flag rather than a count.
                ' For example, 3 rows give -1 and 0 rows give 0.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHinhThucKyLuat_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Hinh_thuc_ky_luat", Hinh_thuc_ky_luat)
                ' The Oracle branch applies the same rule that any rows mean -1, so both database
                ' types return identical flag values.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHinhThucKyLuat_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
