' Connects callers to the sp_hrLoaiNgachLuong_* stored procedures for loading one LoaiNgachLuong
' record or all of them, adding, renaming, deleting, and checking a name for duplicates. Every
' method that takes arguments tests the shared gDBType. For M_SQL it binds SqlParameter values
' with @ names, and for any other value it binds OracleParameter values with colon names. Both
' paths then invoke the same procedure through UDB. SelectTableSP supplies the DataTable for
' reads, and ExecuteSP supplies the integer for writes. The class stores nothing between calls, so
' no call order is required.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class LoaiNgachLuong_DAL
    ''' <summary>
    ''' Load một loại ngạch lương
    ''' </summary>
    Public Function Load_LoaiNgachLuong(ByVal ID_loai_ngach_luong As Integer) As DataTable
        Try
            ' M_SQL is the only value that reaches SqlParameter; all other database types go to
            ' OracleParameter.
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_ngach_luong", ID_loai_ngach_luong)
                Return UDB.SelectTableSP("sp_hrLoaiNgachLuong_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_ngach_luong", ID_loai_ngach_luong)
                Return UDB.SelectTableSP("sp_hrLoaiNgachLuong_Load", p)
            End If
        Catch ex As Exception
            ' The caught exception is thrown again to the caller, so a failed load surfaces as an
            ' error, not as an empty result.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sách loại ngạch lương
    ''' </summary>
    Public Function Load_LoaiNgachLuong_List() As DataTable
        Try
            ' With nothing to bind, no branch on gDBType is needed for the list.
            Return UDB.SelectTableSP("sp_hrLoaiNgachLuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thêm mới một loại ngạch lương
    ''' </summary>
    ''' <param name="obj">Loại ngạch lương</param>
    Public Function Insert_LoaiNgachLuong(ByVal obj As LoaiNgachLuong) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                ' Only the name is bound; the insert carries no key.
                p(0) = New SqlParameter("@Loai_ngach_luong", obj.Loai_ngach_luong)
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Insert", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Loai_ngach_luong", obj.Loai_ngach_luong)
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Insert", p)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cập nhật loại ngạch lương
    ''' </summary>
    ''' <param name="obj">Loại ngạch lương</param>
    Public Function Update_LoaiNgachLuong(ByVal obj As LoaiNgachLuong, ByVal ID_loai_ngach_luong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(1) As SqlParameter
                ' The key is taken from the separate ID_loai_ngach_luong argument rather than from
                ' obj. p(1) makes two slots, with the ID first and the name second.
                p(0) = New SqlParameter("@ID_loai_ngach_luong", ID_loai_ngach_luong)
                p(1) = New SqlParameter("@Loai_ngach_luong", obj.Loai_ngach_luong)
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Update", p)
            Else
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_ngach_luong", ID_loai_ngach_luong)
                p(1) = New OracleParameter(":Loai_ngach_luong", obj.Loai_ngach_luong)
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Xóa một loại ngạch lương ở bảng hrLoaiNgachLuong
    ''' </summary>
    ''' <param name="ID_loai_ngach_luong">ID loại ngạch lương</param>
    Public Function Delete_LoaiNgachLuong(ByVal ID_loai_ngach_luong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_ngach_luong", ID_loai_ngach_luong)
                ' Returns the integer produced by UDB.ExecuteSP for the delete, as received.
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_ngach_luong", ID_loai_ngach_luong)
                Return UDB.ExecuteSP("sp_hrLoaiNgachLuong_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Kiểm tra tên một loại ngạch lương có tồn tại hay ko
    ''' </summary>
    ''' <param name="Loai_ngach_luong">Tên loại ngạch lương</param>
    Public Function CheckExist_LoaiNgachLuong(ByVal Loai_ngach_luong As String) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Loai_ngach_luong", Loai_ngach_luong)
                ' Returns the row count itself: 0 rows gives 0 and 3 rows gives 3, so any positive
                ' value means the name already matched.
                Return UDB.SelectTableSP("sp_hrLoaiNgachLuong_CheckExist", p).Rows.Count
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Loai_ngach_luong", Loai_ngach_luong)
                ' The Oracle path returns the same raw count, so results match on both database
                ' types.
                Return UDB.SelectTableSP("sp_hrLoaiNgachLuong_CheckExist", p).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
