' Moves ThoiGianGianDoan entity records to and from the database through stored procedures named
' sp_hrThoiGianGianDoan_*. It loads rows by ID_can_bo or by an ID_phong_ban_list string, and it
' inserts, updates and deletes single rows. Each method builds a parameter array and hands it,
' with the procedure name, to UDB, which returns a DataTable for loads and an Integer for writes.
' Where a method branches on the global gDBType, SQL Server gets @-prefixed SqlParameters and any
' other value gets :-prefixed OracleParameters with the same names in the same order. The class
' keeps no state of its own, so its methods can be called in any order.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class ThoiGianGianDoan_DAL
    ''' <summary>
    ''' This always builds a SqlParameter, whatever gDBType holds. Load_ThoiGianGianDoan_List,
    ''' Insert and Update are the only methods in this class that branch on gDBType.
    ''' </summary>
    Public Function Load_ThoiGianGianDoan(ByVal ID_can_bo As Integer) As DataTable

        Dim arParam(0) As SqlParameter
        arParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
        ' The DataTable from UDB is returned directly and there is no Try block, so any exception
        ' from the call reaches the caller untouched.
        Return UDB.SelectTableSP("sp_hrThoiGianGianDoan_Load", arParam)
    End Function

    Public Function Load_ThoiGianGianDoan_List(ByVal ID_phong_ban_list As String) As DataTable
        ' ID_phong_ban_list goes to the procedure as a single string value; this method neither
        ' splits nor checks it.
        Try
            ' Any gDBType other than SQLServer takes the Oracle branch. Both branches call the
            ' same procedure name and differ only in parameter class and name prefix.
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(0) As SqlParameter
                arParam(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrThoiGianGianDoan_Load_List", arParam)
            Else
                Dim arParam(0) As OracleParameter
                arParam(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrThoiGianGianDoan_Load_List", arParam)
            End If

        Catch ex As Exception
            ' The catch adds no logging or translation; it only re-raises the caught exception to
            ' the caller.
            Throw ex
        End Try
    End Function

    Public Function Insert_ThoiGianGianDoan(ByVal obj As GarviLin.Entity.Entity.ThoiGianGianDoan) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                ' Dim arParam(10) sets the upper bound, giving 11 slots (indexes 0 to 10). The
                ' lines below fill every slot, so the array passed to UDB has no empty entries.
                Dim arParam(10) As SqlParameter
                arParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' A date equal to Nothing is sent as DBNull.Value so that the SQL Server procedure
                ' receives NULL. The same check repeats for Den_ngay, CreateDate and ModifyDate.
                If (obj.Tu_ngay = Nothing) Then
                    arParam(1) = New SqlParameter("@Tu_ngay", DBNull.Value)
                Else
                    arParam(1) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                End If
                If (obj.Den_ngay = Nothing) Then
                    arParam(2) = New SqlParameter("@Den_ngay", DBNull.Value)
                Else
                    arParam(2) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                End If
                arParam(3) = New SqlParameter("@Noi_dung_gian_doan", obj.Noi_dung_gian_doan)
                arParam(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                arParam(5) = New SqlParameter("@Khong_xet_len_luong", obj.Khong_xet_len_luong)
                arParam(6) = New SqlParameter("@Khong_xet_phu_cap", obj.Khong_xet_phu_cap)
                arParam(7) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arParam(8) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                If (obj.CreateDate = Nothing) Then
                    arParam(9) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    arParam(9) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If (obj.ModifyDate = Nothing) Then
                    arParam(10) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    arParam(10) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                ' The Integer from UDB.ExecuteSP is returned unchanged; this method does not
                ' interpret it.
                Return UDB.ExecuteSP("sp_hrThoiGianGianDoan_Insert", arParam)
            Else
                ' The Oracle branch fills the same 11 slots in the same order, but it passes all
                ' four dates exactly as they are, with no Nothing-to-DBNull step.
                Dim arParam(10) As OracleParameter

                arParam(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arParam(1) = New OracleParameter(":Tu_ngay", obj.Tu_ngay)
                arParam(2) = New OracleParameter(":Den_ngay", obj.Den_ngay)
                arParam(3) = New OracleParameter(":Noi_dung_gian_doan", obj.Noi_dung_gian_doan)
                arParam(4) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                arParam(5) = New OracleParameter(":Khong_xet_len_luong", obj.Khong_xet_len_luong)
                arParam(6) = New OracleParameter(":Khong_xet_phu_cap", obj.Khong_xet_phu_cap)
                arParam(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arParam(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arParam(9) = New OracleParameter(":CreateDate", obj.CreateDate)
                arParam(10) = New OracleParameter(":ModifyDate", obj.ModifyDate)


                Return UDB.ExecuteSP("sp_hrThoiGianGianDoan_Insert", arParam)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Function Update_ThoiGianGianDoan(ByVal obj As GarviLin.Entity.Entity.ThoiGianGianDoan) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                ' There are twelve slots (upper bound 11) because ID_thoi_gian comes first. It is
                ' followed by the same eleven values that Insert sends, each moved up one index;
                ' for example, @Tu_ngay moves from index 1 to index 2.
                Dim arParam(11) As SqlParameter

                arParam(0) = New SqlParameter("@ID_thoi_gian", obj.ID_thoi_gian)
                arParam(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' The four date values follow the same Nothing-to-DBNull rule as in Insert.
                If (obj.Tu_ngay = Nothing) Then
                    arParam(2) = New SqlParameter("@Tu_ngay", DBNull.Value)
                Else
                    arParam(2) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                End If
                If (obj.Den_ngay = Nothing) Then
                    arParam(3) = New SqlParameter("@Den_ngay", DBNull.Value)    
                Else
                   arParam(3) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                End If
                arParam(4) = New SqlParameter("@Noi_dung_gian_doan", obj.Noi_dung_gian_doan)
                arParam(5) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                arParam(6) = New SqlParameter("@Khong_xet_len_luong", obj.Khong_xet_len_luong)
                arParam(7) = New SqlParameter("@Khong_xet_phu_cap", obj.Khong_xet_phu_cap)
                arParam(8) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arParam(9) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                If (obj.CreateDate = Nothing) Then
                    arParam(10) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    arParam(10) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If (obj.ModifyDate = Nothing) Then
                    arParam(11) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    arParam(11) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                Return UDB.ExecuteSP("sp_hrThoiGianGianDoan_Update", arParam)
            Else
                ' This mirrors the SQL Server layout, with ID_thoi_gian at index 0, and again
                ' passes the dates without converting Nothing to DBNull.
                Dim arParam(11) As OracleParameter

                arParam(0) = New OracleParameter(":ID_thoi_gian", obj.ID_thoi_gian)
                arParam(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arParam(2) = New OracleParameter(":Tu_ngay", obj.Tu_ngay)
                arParam(3) = New OracleParameter(":Den_ngay", obj.Den_ngay)
                arParam(4) = New OracleParameter(":Noi_dung_gian_doan", obj.Noi_dung_gian_doan)
                arParam(5) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                arParam(6) = New OracleParameter(":Khong_xet_len_luong", obj.Khong_xet_len_luong)
                arParam(7) = New OracleParameter(":Khong_xet_phu_cap", obj.Khong_xet_phu_cap)
                arParam(8) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arParam(9) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arParam(10) = New OracleParameter(":CreateDate", obj.CreateDate)
                arParam(11) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                

                Return UDB.ExecuteSP("sp_hrThoiGianGianDoan_Update", arParam)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_ThoiGianGianDoan(ByVal ID_thoi_gian As Integer) As Integer
        Try

            Dim arParam(0) As SqlParameter
            arParam(0) = New SqlParameter("@ID_thoi_gian", ID_thoi_gian)

            ' The row to delete is identified by ID_thoi_gian alone, and the Integer from
            ' ExecuteSP is passed back unchanged.
            Return UDB.ExecuteSP("sp_hrThoiGianGianDoan_Delete", arParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns False on every call. It takes no arguments and does not read the database.
    ''' </summary>
    Public Function CheckExist_ThoiGianGianDoan() As Boolean
        Return False
    End Function
End Class
