' Reads and maintains admission quota records and their subject-combination rows by sending named
' parameters to stored procedures through UDB, plus one direct UPDATE statement for the
' combination score offset. Read methods return the procedure's DataTable unchanged, write methods
' return the Integer from UDB.ExecuteSP, and the existence check turns a result table into True or
' False. The write and check methods read the shared gDBType setting to choose between SqlClient
' parameters prefixed with @ and OracleClient parameters prefixed with :, while the lookups always
' build SqlClient parameters. Each method catches any exception and throws it again to the caller.
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports GarviLin.DAL
Public Class ChiTieuTuyenSinh_DAL
    ''' <summary>
    ''' Lists the combination rows for one admission major in one year; neither filter is validated
    ''' here, so the caller must handle an empty table.
    ''' </summary>
    Public Function Load_TuyenSinhToHopXetTuyen_Load_List(ByVal ID_nganh_tuyen_sinh As Integer, ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim Params(1) As SqlClient.SqlParameter
            Params(0) = New SqlClient.SqlParameter("@ID_nganh_tuyen_sinh", ID_nganh_tuyen_sinh)
            Params(1) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_Load_List", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches one quota record by its key and returns the DataTable as it comes, so the caller
    ''' must handle zero rows itself.
    ''' </summary>
    Public Function Load_ChiTieuTuyenSinh_Load(ByVal ID_chi_tieu_tuyen_sinh As Integer) As DataTable
        Try
            Dim Params(0) As SqlClient.SqlParameter
            Params(0) = New SqlClient.SqlParameter("@ID_chi_tieu_tuyen_sinh", ID_chi_tieu_tuyen_sinh)
            Return UDB.SelectTableSP("sp_svChiTieuTuyenSinh_Load", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_ChiTieuTuyenSinh_Load_List(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim Params(0) As SqlClient.SqlParameter
            Params(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return UDB.SelectTableSP("sp_svChiTieuTuyenSinh_Load_List", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload shares its name with the one-argument version but calls a different procedure
    ''' filtered by ID_he, year and Dot_xet; VB chooses it by argument count, so any call with three
    ''' Integers reaches this one.
    ''' </summary>
    Public Function Load_ChiTieuTuyenSinh_Load_List(ByVal ID_he As Integer, ByVal Nam_tuyen_sinh As Integer, ByVal Dot_xet As Integer) As DataTable
        Try
            Dim Params(2) As SqlClient.SqlParameter
            ' The array is filled in year, ID_he, Dot_xet order rather than signature order, and
            ' each value carries its own @ name.
            Params(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Params(1) = New SqlClient.SqlParameter("@ID_he", ID_he)
            Params(2) = New SqlClient.SqlParameter("@Dot_xet", Dot_xet)
            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_Nganh_TuyenSinh", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_ChiTieuTuyenSinh(ByVal obj As ChiTieuTuyenSinh) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                ' Six values are taken from obj, with Chi_tieu_tuyen_sinh1 and Diem_san_xet_tuyen
                ' sent next to the main quota; the Integer from ExecuteSP is passed back
                ' unchanged.
                Dim Params(5) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                Params(1) = New SqlClient.SqlParameter("@ID_he", obj.ID_he)
                Params(2) = New SqlClient.SqlParameter("@ID_nganh", obj.ID_nganh)
                Params(3) = New SqlClient.SqlParameter("@Chi_tieu_tuyen_sinh", obj.Chi_tieu_tuyen_sinh)
                Params(4) = New SqlClient.SqlParameter("@Chi_tieu_tuyen_sinh1", obj.Chi_tieu_tuyen_sinh1)
                Params(5) = New SqlClient.SqlParameter("@Diem_san_xet_tuyen", obj.Diem_san_xet_tuyen)
                Return UDB.ExecuteSP("sp_svChiTieuTuyenSinh_Insert", Params)
            Else
                ' Oracle part
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_ChiTieuTuyenSinh(ByVal obj As ChiTieuTuyenSinh) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                ' The same six values as the insert plus ID_chi_tieu_tuyen_sinh, which is read
                ' from obj rather than passed as an argument, so obj must already hold the key of
                ' the row to change.
                Dim Params(6) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                Params(1) = New SqlClient.SqlParameter("@ID_he", obj.ID_he)
                Params(2) = New SqlClient.SqlParameter("@ID_nganh", obj.ID_nganh)
                Params(3) = New SqlClient.SqlParameter("@Chi_tieu_tuyen_sinh", obj.Chi_tieu_tuyen_sinh)
                Params(4) = New SqlClient.SqlParameter("@ID_chi_tieu_tuyen_sinh", obj.ID_chi_tieu_tuyen_sinh)
                Params(5) = New SqlClient.SqlParameter("@Chi_tieu_tuyen_sinh1", obj.Chi_tieu_tuyen_sinh1)
                Params(6) = New SqlClient.SqlParameter("@Diem_san_xet_tuyen", obj.Diem_san_xet_tuyen)
                Return UDB.ExecuteSP("sp_svChiTieuTuyenSinh_Update", Params)
            Else
                ' Oracle part
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_ChiTieuTuyenSinh(ByVal ID_chi_tieu_tuyen_sinh As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                ' Only the key is sent; both branches call the same procedure and differ only in
                ' parameter class and name prefix.
                Dim Params(0) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_chi_tieu_tuyen_sinh", ID_chi_tieu_tuyen_sinh)
                Return UDB.ExecuteSP("sp_svChiTieuTuyenSinh_Delete", Params)
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_chi_tieu_tuyen_sinh", ID_chi_tieu_tuyen_sinh)
                Return UDB.ExecuteSP("sp_svChiTieuTuyenSinh_Delete", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExits_ChiTieuTuyenSinh(ByVal ID_he As Integer, ByVal ID_nganh As Integer, ByVal Nam_tuyen_sinh As Integer) As Boolean
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(2) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_he", ID_he)
                Params(1) = New SqlClient.SqlParameter("@ID_nganh", ID_nganh)
                Params(2) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                ' The rows themselves are not read: any count above zero, such as 1 or 3, gives
                ' True and an empty table gives False, so duplicates look the same as a single
                ' match.
                Dim dt As DataTable = UDB.SelectTableSP("sp_svChiTieuTuyenSinh_CheckExits", Params)
                If dt.Rows.Count > 0 Then Return True Else Return False
            Else
                Dim Params(2) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_he", ID_he)
                Params(1) = New OracleClient.OracleParameter(":ID_nganh", ID_nganh)
                Params(2) = New OracleClient.OracleParameter(":Nam_tuyen_sinh", Nam_tuyen_sinh)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svChiTieuTuyenSinh_CheckExits", Params)
                If dt.Rows.Count > 0 Then Return True Else Return False

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_TuyenSinhToHopXetTuyen_DiemChenh(ByVal ID_to_hop_xet_tuyen As Integer, ByVal Diem_chenh_to_hop As Double) As Integer
        Try
            Dim sqlupdate As String = ""
            If gDBType = EnumDBType.SQL Then
                ' Both numbers are written into the SQL text, so InvariantCulture keeps a dot as
                ' the decimal separator: 1.5 becomes "1.5" even under a culture that would print
                ' "1,5", which SQL Server would not read as one number.
                sqlupdate = "UPDATE svTuyenSinhToHopXetTuyen SET Diem_chenh_to_hop=" & Diem_chenh_to_hop.ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE ID_to_hop_xet_tuyen=" & ID_to_hop_xet_tuyen.ToString(Globalization.CultureInfo.InvariantCulture)
                Return UDB.Execute(sqlupdate)
            Else
                ' Oracle part
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
