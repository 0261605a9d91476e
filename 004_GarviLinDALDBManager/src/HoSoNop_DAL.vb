' Reads and changes a student's submitted-document records, mostly through stored procedures and
' partly through inline SQL on svHoSoNop. Each method builds typed SqlParameters and passes the
' UDB helper's DataTable or Integer straight back to the caller. Insert and Update send the same
' five values, and the direct-submission flag comes in as a separate argument. Returning a
' document sends only the return fields. The methods keep no state between calls, and every Catch
' rethrows to the caller.
Imports GarviLin.Machine
Imports System.Data.SqlClient
Public Class HoSoNop_DAL

#Region "Load dữ liệu"

    Public Function Load_LoaiGiayTo_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svLoaiGiayTo_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_TableHoSoNop(ByVal ID_sv As Integer) As DataTable
        Try
            ' In VB the array bound is the upper index, so params(0) holds one parameter and
            ' params(4) holds five.
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svTableHoSoNop_Load", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoGiayToNop_Online(ByVal ID_sv As Integer) As DataTable
        Try
            ' This load builds its SELECT inline rather than calling a procedure. ID_sv is an
            ' Integer, so only its digits enter the text, and every column of that student's
            ' svHoSoNop rows comes back.
            Return UDB.SelectTable("SELECT * FROM svHoSoNop WHERE ID_sv=" & ID_sv.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoNop_List(ByVal dsID_lop As String) As DataTable
        Try
            Dim params(0) As SqlParameter
            ' The whole class list travels as a single string value, so the caller must build it
            ' in whatever form the procedure parses.
            params(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svHoSoNop_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoNop_SinhVien_List(ByVal ID_sv As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svHoSoNop_SinhVien_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Insert dữ liệu"

    Public Function Insert_HoSoNop(ByVal obj As Entity.Entity.HoSoNop, ByVal Nop_truc_tiep As Boolean) As Integer
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_giay_to", obj.ID_giay_to)
            params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            params(2) = New SqlParameter("@Nguoi_nhan", obj.Nguoi_nhan)
            params(3) = New SqlParameter("@Ghi_chu_nop", obj.Ghi_chu_nop)
            ' The flag is taken from the argument, not from obj, so the caller decides whether the
            ' submission counts as in person.
            params(4) = New SqlParameter("@Nop_truc_tiep", Nop_truc_tiep)
            Return UDB.ExecuteSP("sp_svHoSoNop_Insert", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Update dữ liệu"

    Public Function Update_HoSoNop(ByVal obj As Entity.Entity.HoSoNop, ByVal Nop_truc_tiep As Boolean) As Integer
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_giay_to", obj.ID_giay_to)
            params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            params(2) = New SqlParameter("@Nguoi_nhan", obj.Nguoi_nhan)
            params(3) = New SqlParameter("@Ghi_chu_nop", obj.Ghi_chu_nop)
            params(4) = New SqlParameter("@Nop_truc_tiep", Nop_truc_tiep)
            ' This sends the same five values as Insert_HoSoNop, with the same flag rule, but
            ' calls a different procedure.
            Return UDB.ExecuteSP("sp_svHoSoNop_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_HoSoNop_TraGiayTo(ByVal obj As Entity.Entity.HoSoNop) As Integer
        Try
            ' Only the return-side fields are sent here. Nguoi_nhan and Ghi_chu_nop are left out,
            ' so this call cannot touch the submission details.
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_giay_to", obj.ID_giay_to)
            params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            params(2) = New SqlParameter("@Da_tra", obj.Da_tra)
            params(3) = New SqlParameter("@Nguoi_tra", obj.Nguoi_tra)
            params(4) = New SqlParameter("@Ghi_chu_tra", obj.Ghi_chu_tra)
            Return UDB.ExecuteSP("sp_svHoSoNop_Update_TraGiayTo", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Delete dữ liệu"

    Public Function Delete_HoSoNop(ByVal ID_sv As Integer, ByVal ID_giay_to As Integer) As Integer
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_giay_to", ID_giay_to)
            Return UDB.ExecuteSP("sp_svHoSoNop_Delete", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_HoSoNop_ALLEREX(ByVal ID_sv As Integer, ByVal ID_giay_to As Integer, ByVal Ghi_chu_nop As String) As Integer
        Try
            ' Although the method is named Delete, it runs an UPDATE: the row stays, Nop_truc_tiep
            ' becomes 0 and the note is overwritten. Replace doubles each quote, so it's becomes
            ' it''s inside the literal.
            Return UDB.Execute("UPDATE svHoSoNop SET Nop_truc_tiep=0, Ghi_chu_nop='" & Replace(Ghi_chu_nop, "'", "''") & "' WHERE ID_sv=" & ID_sv.ToString & " AND ID_giay_to=" & ID_giay_to.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_HoSoNop(ByVal ID_sv As Integer) As Integer
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            ' This overload takes only the student and calls a separate procedure, unlike the
            ' two-key Delete_HoSoNop above.
            Return UDB.ExecuteSP("sp_svHoSoNopSV_Delete", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Kiểm tra"

    Public Function CheckExist_HoSoNop(ByVal ID_sv As Integer, ByVal ID_giay_to As Integer) As Boolean
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_giay_to", ID_giay_to)
            ' Existence depends only on the row count: one or more rows give True, and an empty
            ' table gives False, whatever the columns hold.
            If UDB.SelectTableSP("sp_svHoSoNop_CheckExist", params).Rows.Count > 0 Then Return True
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
