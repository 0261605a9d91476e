' Wraps the stored procedures for one kind of record, keyed by ID_sach_xuat_ban and linked to an
' ID_can_bo, behind typed methods that load, insert, update, delete and test for existence. Every
' method except the list-all one reads gDBType at call time. A value of 0 builds SqlClient
' parameters named with "@", and any other value builds OracleClient parameters named with ":".
' Both branches pass the same procedure name to GarviLin.Machine.UDB. Reads return the DataTable
' from SelectTableSP, writes return the Integer from ExecuteSP, and no state is kept between
' calls, so the methods can be called in any order.
Imports GarviLin.Entity.Entity

Public Class SachXuatBan_DAL
#Region "Sach xuat ban"
    ''' <summary>
    ''' Loads one record by its own ID_sach_xuat_ban; that single parameter is all the procedure
    ''' receives, so which rows and columns come back is decided by the procedure.
    ''' </summary>
    Public Function Load_SachXuatBan(ByVal ID_sach_xuat_ban As Integer) As DataTable
        Try
            ' gDBType is read on every call rather than stored in the object, so each call picks
            ' its provider independently.
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_sach_xuat_ban", ID_sach_xuat_ban)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_Load", params)
            Else
                ' Oracle parameters use the ":" prefix instead of "@"; the value and the procedure
                ' name are the same as in the SqlClient branch.
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_sach_xuat_ban", ID_sach_xuat_ban)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists records by the owning ID_can_bo, while Load_SachXuatBan is keyed by the record's own
    ''' ID.
    ''' </summary>
    Public Function Load_SachXuatBan_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_Load_List", params)
            Else
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_Load_List", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the SelectTableSP call that takes only a procedure name, so there is no parameter array
    ''' and no provider branch; the same call runs for both SqlClient and Oracle.
    ''' </summary>
    Public Function Load_SachXuatBan_List_All() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the owner ID_can_bo plus five descriptive fields; no ID_sach_xuat_ban is passed in,
    ''' and the Integer from ExecuteSP is returned as is.
    ''' </summary>
    Public Function Insert_SachXuatBan(ByVal obj As SachXuatBan) As Integer
        Try
            If gDBType = 0 Then
                ' In VB, params(5) declares six slots (indexes 0 to 5), one per field, so adding a
                ' field means raising the bound in both branches.
                Dim params(5) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(1) = New SqlClient.SqlParameter("@Ten_sach", obj.Ten_sach)
                params(2) = New SqlClient.SqlParameter("@Nha_xuat_ban", obj.Nha_xuat_ban)
                params(3) = New SqlClient.SqlParameter("@Nam_xuat_ban", obj.Nam_xuat_ban)
                params(4) = New SqlClient.SqlParameter("@So_trang", obj.So_trang)
                params(5) = New SqlClient.SqlParameter("@Ghi_chu_sach_xuat_ban", obj.Ghi_chu_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Insert", params)
            Else
                Dim params(5) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(1) = New OracleClient.OracleParameter(":Ten_sach", obj.Ten_sach)
                params(2) = New OracleClient.OracleParameter(":Nha_xuat_ban", obj.Nha_xuat_ban)
                params(3) = New OracleClient.OracleParameter(":Nam_xuat_ban", obj.Nam_xuat_ban)
                params(4) = New OracleClient.OracleParameter(":So_trang", obj.So_trang)
                params(5) = New OracleClient.OracleParameter(":Ghi_chu_sach_xuat_ban", obj.Ghi_chu_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The key comes from the separate ID_sach_xuat_ban argument, not from obj, so the row that is
    ''' changed is chosen by that argument.
    ''' </summary>
    Public Function Update_SachXuatBan(ByVal obj As SachXuatBan, ByVal ID_sach_xuat_ban As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params(6) As SqlClient.SqlParameter
                ' The key goes first, then the same six fields as Insert in the same order, giving
                ' seven parameters and hence params(6).
                params(0) = New SqlClient.SqlParameter("@ID_sach_xuat_ban", ID_sach_xuat_ban)
                params(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                params(2) = New SqlClient.SqlParameter("@Ten_sach", obj.Ten_sach)
                params(3) = New SqlClient.SqlParameter("@Nha_xuat_ban", obj.Nha_xuat_ban)
                params(4) = New SqlClient.SqlParameter("@Nam_xuat_ban", obj.Nam_xuat_ban)
                params(5) = New SqlClient.SqlParameter("@So_trang", obj.So_trang)
                params(6) = New SqlClient.SqlParameter("@Ghi_chu_sach_xuat_ban", obj.Ghi_chu_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Update", params)
            Else
                Dim params(6) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_sach_xuat_ban", ID_sach_xuat_ban)
                params(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                params(2) = New OracleClient.OracleParameter(":Ten_sach", obj.Ten_sach)
                params(3) = New OracleClient.OracleParameter(":Nha_xuat_ban", obj.Nha_xuat_ban)
                params(4) = New OracleClient.OracleParameter(":Nam_xuat_ban", obj.Nam_xuat_ban)
                params(5) = New OracleClient.OracleParameter(":So_trang", obj.So_trang)
                params(6) = New OracleClient.OracleParameter(":Ghi_chu_sach_xuat_ban", obj.Ghi_chu_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by the record's own ID, whereas ThongTinLuuTru_DAL deletes by ID_can_bo; the Integer
    ''' from ExecuteSP is passed back unchanged.
    ''' </summary>
    Public Function Delete_SachXuatBan(ByVal ID_sach_xuat_ban As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_sach_xuat_ban", ID_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Delete", params)
            Else
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_sach_xuat_ban", ID_sach_xuat_ban)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_hrSachXuatBan_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Existence is judged only by whether the check procedure returns rows: for example, one or
    ''' more rows gives True and an empty table gives False.
    ''' </summary>
    Public Function CheckExist_SachXuatBan(ByVal ID_sach_xuat_ban As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@ID_sach_xuat_ban", ID_sach_xuat_ban)
                Dim dt As DataTable = GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_CheckExist", params)
                ' Only the row count is examined; the values in the returned columns are ignored.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim params(0) As OracleClient.OracleParameter
                params(0) = New OracleClient.OracleParameter(":ID_sach_xuat_ban", ID_sach_xuat_ban)
                Dim dt As DataTable = GarviLin.Machine.UDB.SelectTableSP("sp_hrSachXuatBan_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
