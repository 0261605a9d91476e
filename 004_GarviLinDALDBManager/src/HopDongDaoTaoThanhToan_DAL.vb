''' <summary>
''' Reads and writes the HopDongDaoTaoThanhToan rows of a training contract, and the ChungTu rows
''' under each of them, by passing values to named stored procedures through GarviLin.Machine.UDB.
''' Two keys tie the records together. ID_hd picks a contract and lists its rows, while ID_tt picks
''' one row, either to load its ChungTu rows or to update or delete it. On every call, the write
''' methods read the shared gDBType setting to choose between SqlClient parameters with "@" names
''' and OracleClient parameters with ":" names, and both branches call the same procedure name. Each
''' method returns whatever UDB returns, and any exception goes back to the caller.
''' </summary>
Public Class HopDongDaoTaoThanhToan_DAL
#Region "Functions Execute Store procedure"

    ''' <summary>
    ''' Lists the rows for one contract. ID_hd is the same contract key that HopDongDaoTao_DAL takes
    ''' for updates and deletes, and it is sent as a single SqlClient parameter.
    ''' </summary>
    Public Function Load_HopDongDaoTaoThanhToan_List(ByVal ID_hd As Integer) As DataTable
        Try
            Dim sqlParamm(0) As SqlClient.SqlParameter
            sqlParamm(0) = New SqlClient.SqlParameter("@ID_hd", ID_hd)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svHopDongDaoTaoThanhToan_Load", sqlParamm)
        Catch ex As Exception
            ' Throw ex rethrows the same exception object, so the caller decides how a failed call
            ' is reported; nothing is logged or retried here.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads ChungTu rows by ID_tt, the same key that Update_HopDongDaoTaoThanhToan and
    ''' Delete_HopDongDaoTaoThanhToan use to pick a row.
    ''' </summary>
    Public Function Load_HopDongDaoTaoThanhToanChungTu_List(ByVal ID_tt As Integer) As DataTable
        Try
            Dim sqlParamm(0) As SqlClient.SqlParameter
            sqlParamm(0) = New SqlClient.SqlParameter("@ID_tt", ID_tt)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svHopDongDaoTaoThanhToanChungTu_Load", sqlParamm)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds a row built from the entity's fields. No ID_tt is sent, so this method does not choose
    ''' the row's key, and obj.ID_hd is what links the row to its contract.
    ''' </summary>
    Public Function Insert_HopDongDaoTaoThanhToan(ByVal obj As GarviLin.Entity.Entity.HopDongDaoTaoThanhToan) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                ' VB sizes arrays by upper bound, so sqlParamm(13) holds 14 parameters at indexes
                ' 0 to 13. Adding a field means raising the bound and filling the new slot in both
                ' branches, because an unfilled slot stays Nothing.
                Dim sqlParamm(13) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_hd", obj.ID_hd)
                sqlParamm(1) = New SqlClient.SqlParameter("@So_chung_tu", obj.So_chung_tu)
                sqlParamm(2) = New SqlClient.SqlParameter("@Ngay_chung_tu", obj.Ngay_chung_tu)
                sqlParamm(3) = New SqlClient.SqlParameter("@Nguoi_nop", obj.Nguoi_nop)
                sqlParamm(4) = New SqlClient.SqlParameter("@Dia_chi", obj.Dia_chi)
                sqlParamm(5) = New SqlClient.SqlParameter("@Noi_dung", obj.Noi_dung)
                sqlParamm(6) = New SqlClient.SqlParameter("@So_tien", obj.So_tien)
                sqlParamm(7) = New SqlClient.SqlParameter("@Thu", obj.Thu)
                sqlParamm(8) = New SqlClient.SqlParameter("@Chi", obj.Chi)
                sqlParamm(9) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                sqlParamm(10) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                sqlParamm(11) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                sqlParamm(12) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                sqlParamm(13) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)

                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Insert", sqlParamm)
            Else
                ' The same fourteen values sit in the same slots as in the SQL Server branch; only
                ' the parameter class and the ":" prefix differ, so the two branches must change
                ' together.
                Dim sqlParamm(13) As OracleClient.OracleParameter
                sqlParamm(0) = New OracleClient.OracleParameter(":ID_hd", obj.ID_hd)
                sqlParamm(1) = New OracleClient.OracleParameter(":So_chung_tu", obj.So_chung_tu)
                sqlParamm(2) = New OracleClient.OracleParameter(":Ngay_chung_tu", obj.Ngay_chung_tu)
                sqlParamm(3) = New OracleClient.OracleParameter(":Nguoi_nop", obj.Nguoi_nop)
                sqlParamm(4) = New OracleClient.OracleParameter(":Dia_chi", obj.Dia_chi)
                sqlParamm(5) = New OracleClient.OracleParameter(":Noi_dung", obj.Noi_dung)
                sqlParamm(6) = New OracleClient.OracleParameter(":So_tien", obj.So_tien)
                sqlParamm(7) = New OracleClient.OracleParameter(":Thu", obj.Thu)
                sqlParamm(8) = New OracleClient.OracleParameter(":Chi", obj.Chi)
                sqlParamm(9) = New OracleClient.OracleParameter(":Ghi_chu", obj.Ghi_chu)
                sqlParamm(10) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                sqlParamm(11) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                sqlParamm(12) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                sqlParamm(13) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)

                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Insert", sqlParamm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Changes the row picked by the separate ID_tt argument, not by any field of obj. Every field
    ''' the insert sends is sent again, including CreateUserName and CreateDate.
    ''' </summary>
    Public Function Update_HopDongDaoTaoThanhToan(ByVal obj As GarviLin.Entity.Entity.HopDongDaoTaoThanhToan, ByVal ID_tt As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                ' Fifteen slots: ID_tt takes index 0 and moves each insert field up by one, so
                ' @So_tien sits at index 6 in Insert_HopDongDaoTaoThanhToan and at 7 here.
                Dim sqlParamm(14) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_tt", ID_tt)
                sqlParamm(1) = New SqlClient.SqlParameter("@ID_hd", obj.ID_hd)
                sqlParamm(2) = New SqlClient.SqlParameter("@So_chung_tu", obj.So_chung_tu)
                sqlParamm(3) = New SqlClient.SqlParameter("@Ngay_chung_tu", obj.Ngay_chung_tu)
                sqlParamm(4) = New SqlClient.SqlParameter("@Nguoi_nop", obj.Nguoi_nop)
                sqlParamm(5) = New SqlClient.SqlParameter("@Dia_chi", obj.Dia_chi)
                sqlParamm(6) = New SqlClient.SqlParameter("@Noi_dung", obj.Noi_dung)
                sqlParamm(7) = New SqlClient.SqlParameter("@So_tien", obj.So_tien)
                sqlParamm(8) = New SqlClient.SqlParameter("@Thu", obj.Thu)
                sqlParamm(9) = New SqlClient.SqlParameter("@Chi", obj.Chi)
                sqlParamm(10) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                sqlParamm(11) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                sqlParamm(12) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                sqlParamm(13) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                sqlParamm(14) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)

                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Update", sqlParamm)
            Else
                ' Mirrors the SQL Server list slot for slot, with ":" names, so a field added
                ' there needs the same index here.
                Dim sqlParamm(14) As OracleClient.OracleParameter
                sqlParamm(0) = New OracleClient.OracleParameter(":ID_tt", ID_tt)
                sqlParamm(1) = New OracleClient.OracleParameter(":ID_hd", obj.ID_hd)
                sqlParamm(2) = New OracleClient.OracleParameter(":So_chung_tu", obj.So_chung_tu)
                sqlParamm(3) = New OracleClient.OracleParameter(":Ngay_chung_tu", obj.Ngay_chung_tu)
                sqlParamm(4) = New OracleClient.OracleParameter(":Nguoi_nop", obj.Nguoi_nop)
                sqlParamm(5) = New OracleClient.OracleParameter(":Dia_chi", obj.Dia_chi)
                sqlParamm(6) = New OracleClient.OracleParameter(":Noi_dung", obj.Noi_dung)
                sqlParamm(7) = New OracleClient.OracleParameter(":So_tien", obj.So_tien)
                sqlParamm(8) = New OracleClient.OracleParameter(":Thu", obj.Thu)
                sqlParamm(9) = New OracleClient.OracleParameter(":Chi", obj.Chi)
                sqlParamm(10) = New OracleClient.OracleParameter(":Ghi_chu", obj.Ghi_chu)
                sqlParamm(11) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                sqlParamm(12) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                sqlParamm(13) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                sqlParamm(14) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)

                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Update", sqlParamm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes one row by ID_tt; that key is the only value sent, in either branch.
    ''' </summary>
    Public Function Delete_HopDongDaoTaoThanhToan(ByVal ID_tt As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParamm(0) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_tt", ID_tt)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Delete", sqlParamm)
            Else
                Dim sqlParamm(0) As OracleClient.OracleParameter
                sqlParamm(0) = New OracleClient.OracleParameter(":ID_tt", ID_tt)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTaoThanhToan_Delete", sqlParamm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
End Class
