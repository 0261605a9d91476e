' Maps the load, list, insert, update, delete and name-check operations for LoaiBoiDuong records
' onto the sp_hrLoaiBoiDuong_* stored procedures. Each parameterised method branches on the shared
' gDBType: the value M_SQL builds SqlParameter objects named with @, and anything else builds
' OracleParameter objects named with a colon. Both branches then call the same procedure through
' UDB. Queries return the DataTable from UDB.SelectTableSP, and changes return the integer from
' UDB.ExecuteSP. No fields are kept between calls.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Public Class LoaiBoiDuong_DAL
    ''' <summary>
    ''' Load một loại bồi dưỡng
    ''' </summary>
    Public Function Load_LoaiBoiDuong(ByVal ID_loai_boi_duong As Integer) As DataTable
        Try
            ' Only M_SQL selects SqlParameter; every other database type is served by the Oracle
            ' branch below.
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_boi_duong", ID_loai_boi_duong)
                Return UDB.SelectTableSP("sp_hrLoaiBoiDuong_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_boi_duong", ID_loai_boi_duong)
                Return UDB.SelectTableSP("sp_hrLoaiBoiDuong_Load", p)
            End If
        Catch ex As Exception
            ' Passes the same exception object to the caller, so no method here ever hides a
            ' failure behind a default result.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sách loại bồi dưỡng
    ''' </summary>
    Public Function Load_LoaiBoiDuong_List() As DataTable
        Try
            ' There are no arguments to bind, so one provider-neutral call covers both databases.
            Return UDB.SelectTableSP("sp_hrLoaiBoiDuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thêm mới một loại bồi dưỡng
    ''' </summary>
    ''' <param name="obj">Loại bồi dưỡng</param>
    Public Function Insert_LoaiBoiDuong(ByVal obj As LoaiBoiDuong) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                ' The insert sends just the name; no ID goes with it.
                p(0) = New SqlParameter("@Loai_boi_duong", obj.Loai_boi_duong)
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Insert", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Loai_boi_duong", obj.Loai_boi_duong)
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Insert", p)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cập nhật loại bồi dưỡng
    ''' </summary>
    ''' <param name="obj">Loại bồi dưỡng</param>
    Public Function Update_LoaiBoiDuong(ByVal obj As LoaiBoiDuong, ByVal ID_loai_boi_duong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(1) As SqlParameter
                ' The row is picked by the separate ID_loai_boi_duong argument, not by a field of
                ' obj. p(1) holds two slots, with the ID first and the new name second.
                p(0) = New SqlParameter("@ID_loai_boi_duong", ID_loai_boi_duong)
                p(1) = New SqlParameter("@Loai_boi_duong", obj.Loai_boi_duong)
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Update", p)
            Else
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_boi_duong", ID_loai_boi_duong)
                p(1) = New OracleParameter(":Loai_boi_duong", obj.Loai_boi_duong)
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Xóa một loại bồi dưỡng ở bảng hrLoaiBoiDuong
    ''' </summary>
    ''' <param name="ID_loai_boi_duong">ID loại bồi dưỡng</param>
    Public Function Delete_LoaiBoiDuong(ByVal ID_loai_boi_duong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_boi_duong", ID_loai_boi_duong)
                ' Deletes by key alone and returns the integer from UDB.ExecuteSP as it is.
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_boi_duong", ID_loai_boi_duong)
                Return UDB.ExecuteSP("sp_hrLoaiBoiDuong_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Kiểm tra tên một loại bồi dưỡng có tồn tại hay ko
    ''' </summary>
    ''' <param name="Loai_boi_duong">Tên loại bồi dưỡng</param>
    Public Function CheckExist_LoaiBoiDuong(ByVal Loai_boi_duong As String) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Loai_boi_duong", Loai_boi_duong)
                ' Returns the raw row count rather than a flag. For example, 0 rows gives 0 and 2
                ' rows gives 2, so any value above zero means the name matched.
                Return UDB.SelectTableSP("sp_hrLoaiBoiDuong_CheckExist", p).Rows.Count
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Loai_boi_duong", Loai_boi_duong)
                ' The Oracle path returns the same raw count, keeping results comparable across
                ' both database types.
                Return UDB.SelectTableSP("sp_hrLoaiBoiDuong_CheckExist", p).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
