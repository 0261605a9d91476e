' Reads and writes rows keyed by ID_ho_so and ID_giay_to through the UDB helper. Most methods
' build a SqlParameter array and call a named stored procedure. Reads use UDB.SelectTableSP and
' writes use UDB.ExecuteSP, and each method returns the helper's result directly. The class holds
' no state, so its methods can be called in any order. One lookup builds its SQL text inline
' instead of calling a procedure. Every method catches and rethrows, so database errors still
' reach the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class HoSoNopTuyenSinh_DAL
    Public Sub New()
    End Sub

#Region "Entity SV_LoaiGiayTo"
    Public Function Load_LoaiGiayTo_List(ByVal ID_he As Integer) As DataTable
        Try
            Dim param() As SqlParameter
            ReDim param(0)
            param(0) = New SqlParameter("@ID_he", ID_he)
            Return UDB.SelectTableSP("sp_svLoaiGiayTo_Load_List_ID_he", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region

#Region "Entity SV_HoSoNopTuyenSinh"
    Public Function Load_HoSoNopTuyenSinh_CMND(ByVal So_CMND As String, ByVal ID_ho_so As Integer) As DataTable
        Try
            ' Returns the IDs of other records that have the same CMND value. CMND<>'' stops blank
            ' values from matching each other, and ID_ho_so<> leaves out the record being checked,
            ' so an empty table means no duplicate. Single quotes are doubled, so O'Neil is sent
            ' as 'O''Neil'.
            Return UDB.SelectTable("SELECT ID_ho_so FROM svHoSoTuyenSinh WHERE CMND<>'' AND CMND='" & Replace(So_CMND, "'", "''") & "' AND ID_ho_so<>" & ID_ho_so.ToString)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_HoSoNopTuyenSinh(ByVal ID_ho_so As Integer) As DataTable
        Try
            Dim param() As SqlParameter
            ReDim param(0)
            param(0) = New SqlParameter("@ID_ho_so", ID_ho_so)
            Return UDB.SelectTableSP("sp_svHoSoNopTuyenSinh_Load", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Nam_tuyen_sinh is passed to the procedure as a string without any parsing or checking.
    ''' </summary>
    Public Function Load_HoSoNopTuyenSinh_List(ByVal Nam_tuyen_sinh As String) As DataTable
        Try
            Dim param() As SqlParameter
            ReDim param(0)
            param(0) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return UDB.SelectTableSP("sp_svHoSoNopTuyenSinh_Load_List", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Insert_HoSoNopTuyenSinh(ByVal obj As HoSoNopTuyenSinh) As Integer
        Try
            Dim param() As SqlParameter
            ' ReDim param(5) allocates six slots, indexes 0 to 5, and every slot is filled below
            ' before the call.
            ReDim param(5)
            param(0) = New SqlParameter("@ID_giay_to", obj.ID_giay_to)
            param(1) = New SqlParameter("@Ghi_chu_nop", obj.Ghi_chu_nop)
            param(2) = New SqlParameter("@Ghi_chu_tra", obj.Ghi_chu_tra)
            param(3) = New SqlParameter("@Da_tra", obj.Da_tra)
            ' A Ngay_tra equal to Nothing, the default for its type, is sent as DBNull.Value, so
            ' the procedure receives SQL NULL instead of a default value.
            If obj.Ngay_tra = Nothing Then
                param(4) = New SqlParameter("@Ngay_tra", DBNull.Value)
            Else
                param(4) = New SqlParameter("@Ngay_tra", obj.Ngay_tra)
            End If
            param(5) = New SqlParameter("@ID_ho_so", obj.ID_ho_so)
            Return UDB.ExecuteSP("sp_svHoSoNopTuyenSinh_Insert", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Update_HoSoNopTuyenSinh(ByVal obj As HoSoNopTuyenSinh) As Integer
        Try
            Dim param() As SqlParameter
            ReDim param(5)
            param(0) = New SqlParameter("@ID_ho_so", obj.ID_ho_so)
            param(1) = New SqlParameter("@ID_giay_to", obj.ID_giay_to)
            param(2) = New SqlParameter("@Ghi_chu_nop", obj.Ghi_chu_nop)
            param(3) = New SqlParameter("@Ghi_chu_tra", obj.Ghi_chu_tra)
            param(4) = New SqlParameter("@Da_tra", obj.Da_tra)
            ' Ngay_tra gets the same NULL handling here as in Insert_HoSoNopTuyenSinh.
            If obj.Ngay_tra = Nothing Then
                param(5) = New SqlParameter("@Ngay_tra", DBNull.Value)
            Else
                param(5) = New SqlParameter("@Ngay_tra", obj.Ngay_tra)
            End If
            Return UDB.ExecuteSP("sp_svHoSoNopTuyenSinh_Update", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes the row matching both ID_ho_so and ID_giay_to. Delete_HoSoNop_ID_ho_so instead
    ''' passes only ID_ho_so to a different procedure.
    ''' </summary>
    Public Function Delete_HoSoNopTuyenSinh(ByVal ID_ho_so As Integer, ByVal ID_giay_to As Integer) As Integer
        Try
            Dim param() As SqlParameter
            ReDim param(1)
            param(0) = New SqlParameter("@ID_ho_so", ID_ho_so)
            param(1) = New SqlParameter("@ID_giay_to", ID_giay_to)
            Return UDB.ExecuteSP("sp_svHoSoNopTuyenSinh_Delete", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Delete_HoSoNop_ID_ho_so(ByVal ID_ho_so As Integer) As Integer
        Try
            Dim param() As SqlParameter
            ReDim param(0)
            param(0) = New SqlParameter("@ID_ho_so", ID_ho_so)
            Return UDB.ExecuteSP("sp_svHoSoNopTuyenSinhSV_Delete", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function CheckExist_HoSoNopTuyenSinh(ByVal ID_ho_so As Integer, ByVal ID_giay_to As Integer) As Boolean
        Try
            Dim param() As SqlParameter
            ReDim param(1)
            param(0) = New SqlParameter("@ID_ho_so", ID_ho_so)
            param(1) = New SqlParameter("@ID_giay_to", ID_giay_to)
            ' Existence means the procedure returned at least one row, and an empty table gives
            ' False.
            If UDB.SelectTableSP("sp_svHoSoNopTuyenSinh_CheckExist", param).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region

End Class
