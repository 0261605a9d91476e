Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.OracleClient

''' <summary>
''' Data access for an employee's personal history rows. Listing is keyed by ID_can_bo; update
''' and delete are keyed by ID_lich_su_ban_than.
''' </summary>
Public Class LichSuBanThan_DAL

    ''' <summary>
    ''' Load danh sách lịch sử bản thân
    ''' </summary>
    ''' <param name="ID_can_bo">ID cán bộ</param>
    Public Function Load_LichSuBanThan_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' Returns every history row for the one employee given by ID_can_bo.
                Return UDB.SelectTableSP("sp_hrLichSuBanThan_Load_List", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrLichSuBanThan_Load_List", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thêm mới một lịch sử bản thân
    ''' </summary>
    ''' <param name="obj">Lịch sử bản thân</param>
    Public Function Insert_LichSuBanThan(ByVal obj As LichSuBanThan_New) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                ' The SQL Server call sends seven values: the employee ID, Thoi_gian1 to
                ' Thoi_gian3 and Lich_su_ban_than1 to Lich_su_ban_than3.
                Dim p(6) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Thoi_gian1", obj.Thoi_gian1)
                p(2) = New SqlParameter("@Thoi_gian2", obj.Thoi_gian2)
                p(3) = New SqlParameter("@Thoi_gian3", obj.Thoi_gian3)
                p(4) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                p(5) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                p(6) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Insert", p)
            Else
                ' p(6) gives seven slots. The Oracle call sends all three time fields,
                ' along with the employee ID and all three history texts. Adding a
                ' field here means raising the array bound too, or the new index is out of
                ' range.
                Dim p(6) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":Thoi_gian1", obj.Thoi_gian1)
                p(2) = New OracleParameter(":Thoi_gian2", obj.Thoi_gian2)
                p(3) = New OracleParameter(":Thoi_gian3", obj.Thoi_gian3)
                p(4) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                p(5) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                p(6) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Insert", p)
            End If
        Catch ex As Exception
            ' Exceptions are rethrown to the caller; nothing is logged here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cập nhật lịch sử bản thân
    ''' </summary>
    ''' <param name="obj">Lịch sủ bản thân</param>
    Public Function Update_LichSuBanThan(ByVal obj As LichSuBanThan_New) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(7) As SqlParameter
                ' Unlike the type tables, the row to change comes from
                ' obj.ID_lich_su_ban_than, so obj must carry the ID of an existing row.
                p(0) = New SqlParameter("@ID_lich_su_ban_than", obj.ID_lich_su_ban_than)
                p(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(2) = New SqlParameter("@Thoi_gian1", obj.Thoi_gian1)
                p(3) = New SqlParameter("@Thoi_gian2", obj.Thoi_gian2)
                p(4) = New SqlParameter("@Thoi_gian3", obj.Thoi_gian3)
                p(5) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                p(6) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                p(7) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Update", p)
            Else
                ' This has the same shape as the insert plus the row ID: eight slots, p(0) to
                ' p(7), again with all three time fields.
                Dim p(7) As OracleParameter
                p(0) = New OracleParameter(":ID_lich_su_ban_than", obj.ID_lich_su_ban_than)
                p(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(2) = New OracleParameter(":Thoi_gian1", obj.Thoi_gian1)
                p(3) = New OracleParameter(":Thoi_gian2", obj.Thoi_gian2)
                p(4) = New OracleParameter(":Thoi_gian3", obj.Thoi_gian3)
                p(5) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                p(6) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                p(7) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Xóa một lịch sử bản thân
    ''' </summary>
    ''' <param name="ID_lich_su_ban_than">ID lịch sử bản thân</param>
    Public Function Delete_LichSuBanThan(ByVal ID_lich_su_ban_than As Integer) As Integer
        Try
            If gDBType = DataBaseType.M_SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_lich_su_ban_than", ID_lich_su_ban_than)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_lich_su_ban_than", ID_lich_su_ban_than)
                Return UDB.ExecuteSP("sp_hrLichSuBanThan_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Kiểm thông tin lịch sử bản thân
    ''' </summary>
    Public Function CheckExist_LichSuBanThan() As Boolean

        Return False
    End Function
End Class
