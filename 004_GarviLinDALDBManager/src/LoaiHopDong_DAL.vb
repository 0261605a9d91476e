' Gives callers load, list, insert, update, delete and name-existence operations over the
' sp_hrLoaiHopDong_* stored procedures, carrying both Loai_hop_dong and Dai_han on writes. Each
' method with arguments picks its parameter type from the shared gDBType: SqlParameter with @
' names for M_SQL, and OracleParameter with colon names for every other value. Both paths hand the
' same procedure name to UDB. Reads return the DataTable from UDB.SelectTableSP, and writes return
' the integer from UDB.ExecuteSP. Nothing is cached, so each call stands alone.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Public Class LoaiHopDong_DAL
    ''' <summary>
    ''' Load một loại hợp đồng
    ''' </summary>
    Public Function Load_LoaiHopDong(ByVal ID_loai_hop_dong As Integer) As DataTable
        Try
            ' Any gDBType other than M_SQL is treated as Oracle.
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_hop_dong", ID_loai_hop_dong)
                Return UDB.SelectTableSP("sp_hrLoaiHopDong_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_hop_dong", ID_loai_hop_dong)
                Return UDB.SelectTableSP("sp_hrLoaiHopDong_Load", p)
            End If
        Catch ex As Exception
            ' Rethrows the original exception object, so callers see the database error rather
            ' than a missing table.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sách loại hợp đồng
    ''' </summary>
    Public Function Load_LoaiHopDong_List() As DataTable
        Try
            ' Has no parameters to bind, so the same call is made whatever the database type.
            Return UDB.SelectTableSP("sp_hrLoaiHopDong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thêm mới một loại hợp đồng
    ''' </summary>
    ''' <param name="obj">Loại hợp đồng</param>
    Public Function Insert_LoaiHopDong(ByVal obj As LoaiHopDong) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                ' p(1) gives two slots, holding the name and then Dai_han. No ID is sent on
                ' insert.
                Dim p(1) As SqlParameter
                p(0) = New SqlParameter("@Loai_hop_dong", obj.Loai_hop_dong)
                p(1) = New SqlParameter("@Dai_han", obj.Dai_han)
                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Insert", p)
            Else
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":Loai_hop_dong", obj.Loai_hop_dong)
                p(1) = New OracleParameter(":Dai_han", obj.Dai_han)
                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Insert", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cập nhật loại hợp đồng
    ''' </summary>
    ''' <param name="obj">Loại hợp đồng</param>
    Public Function Update_LoaiHopDong(ByVal obj As LoaiHopDong, ByVal ID_loai_hop_dong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                ' p(2) gives three slots: the ID from the separate argument first, then the name
                ' and Dai_han from obj. Adding a field means raising the bound too, or the new
                ' index is out of range.
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_hop_dong", ID_loai_hop_dong)
                p(1) = New SqlParameter("@Loai_hop_dong", obj.Loai_hop_dong)
                p(2) = New SqlParameter("@Dai_han", obj.Dai_han)
                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Update", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_hop_dong", ID_loai_hop_dong)
                p(1) = New OracleParameter(":Loai_hop_dong", obj.Loai_hop_dong)
                p(2) = New OracleParameter(":Dai_han", obj.Dai_han)

                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Xóa một loại hợp đồng ở bảng hrLoaiHopDong
    ''' </summary>
    ''' <param name="ID_loai_hop_dong">ID loại hợp đồng</param>
    Public Function Delete_LoaiHopDong(ByVal ID_loai_hop_dong As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_loai_hop_dong", ID_loai_hop_dong)
                ' Removes by key only and returns the UDB.ExecuteSP integer untouched.
                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_loai_hop_dong", ID_loai_hop_dong)
                Return UDB.ExecuteSP("sp_hrLoaiHopDong_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Kiểm tra tên một loại hợp đồng có tồn tại hay ko
    ''' </summary>
    ''' <param name="Loai_hop_dong">Tên loại hợp đồng</param>
    Public Function CheckExist_LoaiHopDong(ByVal Loai_hop_dong As String) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Loai_hop_dong", Loai_hop_dong)
                ' Returns the number of rows found, not a yes/no flag. For example, 0 rows gives 0
                ' and 1 row gives 1, so a non-zero result signals that the name exists.
                Return UDB.SelectTableSP("sp_hrLoaiHopDong_CheckExist", p).Rows.Count
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Loai_hop_dong", Loai_hop_dong)
                ' The Oracle branch returns the same raw count, so callers get the same meaning on
                ' either database.
                Return UDB.SelectTableSP("sp_hrLoaiHopDong_CheckExist", p).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
