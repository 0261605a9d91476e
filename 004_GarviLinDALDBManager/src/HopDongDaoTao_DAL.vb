''' <summary>
''' Data access for training contracts. Each method passes its values to a stored procedure through
''' GarviLin.Machine.UDB and chooses SQL Server or Oracle parameters by gDBType. SQL Server names
''' start with "@" and Oracle names with ":", and each name must match the procedure's own parameter
''' name.
''' </summary>
Public Class HopDongDaoTao_DAL
#Region "Functions Execute Store procedure"

    ''' <summary>
    ''' Passes the Thanh_ly_hop_dong flag as the only filter value for sp_svHopDongDaoTao_Load_List.
    ''' A Boolean given to SqlParameter is inferred as a bit parameter.
    ''' </summary>
    Public Function Load_HopDongDaoTao_List(ByVal Thanh_ly_hop_dong As Boolean) As DataTable
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParam(0) As SqlClient.SqlParameter
                sqlParam(0) = New SqlClient.SqlParameter("@Thanh_ly_hop_dong", Thanh_ly_hop_dong)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svHopDongDaoTao_Load_List", sqlParam)
            Else
                Dim sqlParam(0) As OracleClient.OracleParameter
                sqlParam(0) = New OracleClient.OracleParameter(":Thanh_ly_hop_dong", Thanh_ly_hop_dong)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svHopDongDaoTao_Load_List", sqlParam)
            End If
        Catch ex As Exception
            ' Rethrows the same exception object to the caller; no result is returned on failure.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload has no filter and calls the separate _Load_List_All procedure with no
    ''' parameter array, so it builds no parameter and does not read gDBType.
    ''' </summary>
    Public Function Load_HopDongDaoTao_List() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svHopDongDaoTao_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds a contract from the entity. No ID_hd is sent, so the key is not set here, and
    ''' Thanh_ly_hop_dong is taken from obj like any other field.
    ''' </summary>
    Public Function Insert_HopDongDaoTao(ByVal obj As GarviLin.Entity.Entity.HopDongDaoTao) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                ' Thirty-two slots, indexes 0 to 31. The four Han_thanh_toan_dot values follow
                ' ModifyDate instead of sitting next to the matching Thanh_toan_dot values, and
                ' Update_HopDongDaoTao keeps the same order. Keeping the two lists in step puts a
                ' field at insert index n and update index n+1.
                Dim sqlParamm(31) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@So_HD", obj.So_HD)
                sqlParamm(1) = New SqlClient.SqlParameter("@Ngay_ky_hd", obj.Ngay_ky_hd)
                sqlParamm(2) = New SqlClient.SqlParameter("@Ma_lop", obj.Ma_lop)
                sqlParamm(3) = New SqlClient.SqlParameter("@Ten_lop", obj.Ten_lop)
                sqlParamm(4) = New SqlClient.SqlParameter("@Khoa", obj.Khoa)
                sqlParamm(5) = New SqlClient.SqlParameter("@Ngay_khai_giang", obj.Ngay_khai_giang)
                sqlParamm(6) = New SqlClient.SqlParameter("@Dia_chi", obj.Dia_chi)
                sqlParamm(7) = New SqlClient.SqlParameter("@Dien_thoai_lien_lac", obj.Dien_thoai_lien_lac)
                sqlParamm(8) = New SqlClient.SqlParameter("@So_hoc_vien", obj.So_hoc_vien)
                sqlParamm(9) = New SqlClient.SqlParameter("@Muc_hoc_phi", obj.Muc_hoc_phi)
                sqlParamm(10) = New SqlClient.SqlParameter("@So_tien_bo_sung1", obj.So_tien_bo_sung1)
                sqlParamm(11) = New SqlClient.SqlParameter("@Dien_giai_bo_sung1", obj.Dien_giai_bo_sung1)
                sqlParamm(12) = New SqlClient.SqlParameter("@So_tien_bo_sung2", obj.So_tien_bo_sung2)
                sqlParamm(13) = New SqlClient.SqlParameter("@Dien_giai_bo_sung2", obj.Dien_giai_bo_sung2)
                sqlParamm(14) = New SqlClient.SqlParameter("@Thanh_toan_dot1", obj.Thanh_toan_dot1)
                sqlParamm(15) = New SqlClient.SqlParameter("@Thanh_toan_dot2", obj.Thanh_toan_dot2)
                sqlParamm(16) = New SqlClient.SqlParameter("@Thanh_toan_dot3", obj.Thanh_toan_dot3)
                sqlParamm(17) = New SqlClient.SqlParameter("@Thanh_toan_dot4", obj.Thanh_toan_dot4)
                sqlParamm(18) = New SqlClient.SqlParameter("@So_tien_tra_benA", obj.So_tien_tra_benA)
                sqlParamm(19) = New SqlClient.SqlParameter("@Dien_giai_tra_benA", obj.Dien_giai_tra_benA)
                sqlParamm(20) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                sqlParamm(21) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                sqlParamm(22) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                sqlParamm(23) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                sqlParamm(24) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                ' These four values are added after the audit fields; any field appended later
                ' goes after @Ngay_ket_thuc_hop_dong in both this list and the update list.
                sqlParamm(25) = New SqlClient.SqlParameter("@Han_thanh_toan_dot1", obj.Han_thanh_toan_dot1)
                sqlParamm(26) = New SqlClient.SqlParameter("@Han_thanh_toan_dot2", obj.Han_thanh_toan_dot2)
                sqlParamm(27) = New SqlClient.SqlParameter("@Han_thanh_toan_dot3", obj.Han_thanh_toan_dot3)
                sqlParamm(28) = New SqlClient.SqlParameter("@Han_thanh_toan_dot4", obj.Han_thanh_toan_dot4)
                sqlParamm(29) = New SqlClient.SqlParameter("@Thanh_ly_hop_dong", obj.Thanh_ly_hop_dong)
                sqlParamm(30) = New SqlClient.SqlParameter("@Noi_dung_hop_dong", obj.Noi_dung_hop_dong)
                sqlParamm(31) = New SqlClient.SqlParameter("@Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTao_Insert", sqlParamm)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the contract chosen by the separate ID_hd argument with every field that
    ''' Insert_HopDongDaoTao sends, including CreateUserName and CreateDate, which come from obj
    ''' unchanged.
    ''' </summary>
    Public Function Update_HopDongDaoTao(ByVal obj As GarviLin.Entity.Entity.HopDongDaoTao, ByVal ID_hd As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                ' Thirty-three slots: ID_hd at index 0 moves each insert field up one. For
                ' example, @Ghi_chu is 20 in Insert_HopDongDaoTao and 21 here, and
                ' @Ngay_ket_thuc_hop_dong moves from 31 to 32.
                Dim sqlParamm(32) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_hd", ID_hd)
                sqlParamm(1) = New SqlClient.SqlParameter("@So_HD", obj.So_HD)
                sqlParamm(2) = New SqlClient.SqlParameter("@Ngay_ky_hd", obj.Ngay_ky_hd)
                sqlParamm(3) = New SqlClient.SqlParameter("@Ma_lop", obj.Ma_lop)
                sqlParamm(4) = New SqlClient.SqlParameter("@Ten_lop", obj.Ten_lop)
                sqlParamm(5) = New SqlClient.SqlParameter("@Khoa", obj.Khoa)
                sqlParamm(6) = New SqlClient.SqlParameter("@Ngay_khai_giang", obj.Ngay_khai_giang)
                sqlParamm(7) = New SqlClient.SqlParameter("@Dia_chi", obj.Dia_chi)
                sqlParamm(8) = New SqlClient.SqlParameter("@Dien_thoai_lien_lac", obj.Dien_thoai_lien_lac)
                sqlParamm(9) = New SqlClient.SqlParameter("@So_hoc_vien", obj.So_hoc_vien)
                sqlParamm(10) = New SqlClient.SqlParameter("@Muc_hoc_phi", obj.Muc_hoc_phi)
                sqlParamm(11) = New SqlClient.SqlParameter("@So_tien_bo_sung1", obj.So_tien_bo_sung1)
                sqlParamm(12) = New SqlClient.SqlParameter("@Dien_giai_bo_sung1", obj.Dien_giai_bo_sung1)
                sqlParamm(13) = New SqlClient.SqlParameter("@So_tien_bo_sung2", obj.So_tien_bo_sung2)
                sqlParamm(14) = New SqlClient.SqlParameter("@Dien_giai_bo_sung2", obj.Dien_giai_bo_sung2)
                sqlParamm(15) = New SqlClient.SqlParameter("@Thanh_toan_dot1", obj.Thanh_toan_dot1)
                sqlParamm(16) = New SqlClient.SqlParameter("@Thanh_toan_dot2", obj.Thanh_toan_dot2)
                sqlParamm(17) = New SqlClient.SqlParameter("@Thanh_toan_dot3", obj.Thanh_toan_dot3)
                sqlParamm(18) = New SqlClient.SqlParameter("@Thanh_toan_dot4", obj.Thanh_toan_dot4)
                sqlParamm(19) = New SqlClient.SqlParameter("@So_tien_tra_benA", obj.So_tien_tra_benA)
                sqlParamm(20) = New SqlClient.SqlParameter("@Dien_giai_tra_benA", obj.Dien_giai_tra_benA)
                sqlParamm(21) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                sqlParamm(22) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                sqlParamm(23) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                sqlParamm(24) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                sqlParamm(25) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                sqlParamm(26) = New SqlClient.SqlParameter("@Han_thanh_toan_dot1", obj.Han_thanh_toan_dot1)
                sqlParamm(27) = New SqlClient.SqlParameter("@Han_thanh_toan_dot2", obj.Han_thanh_toan_dot2)
                sqlParamm(28) = New SqlClient.SqlParameter("@Han_thanh_toan_dot3", obj.Han_thanh_toan_dot3)
                sqlParamm(29) = New SqlClient.SqlParameter("@Han_thanh_toan_dot4", obj.Han_thanh_toan_dot4)
                sqlParamm(30) = New SqlClient.SqlParameter("@Thanh_ly_hop_dong", obj.Thanh_ly_hop_dong)
                sqlParamm(31) = New SqlClient.SqlParameter("@Noi_dung_hop_dong", obj.Noi_dung_hop_dong)
                sqlParamm(32) = New SqlClient.SqlParameter("@Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTao_Update", sqlParamm)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends only the contract key with So_tin_chi and Chi_phi_tin_chi, through its own procedure
    ''' instead of sp_svHopDongDaoTao_Update, so no entity is needed. Both values are Integer, so
    ''' only whole numbers up to 2,147,483,647 can be passed.
    ''' </summary>
    Public Function Update_HopDongDaoTao_DHCNDA(ByVal ID_hd As Integer, ByVal So_tin_chi As Integer, ByVal Chi_phi_tin_chi As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParamm(2) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_hd", ID_hd)
                sqlParamm(1) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                sqlParamm(2) = New SqlClient.SqlParameter("@Chi_phi_tin_chi", Chi_phi_tin_chi)
                ' The three names must match those declared by sp_svHopDongDaoTao_Update_DHCNDA;
                ' the entity-based update list is not involved.
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTao_Update_DHCNDA", sqlParamm)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID_hd in both branches. This is the same key that Update_HopDongDaoTao takes and
    ''' that HopDongDaoTaoThanhToan rows carry in their own ID_hd field.
    ''' </summary>
    Public Function Delete_HopDongDaoTao(ByVal ID_hd As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParamm(0) As SqlClient.SqlParameter
                sqlParamm(0) = New SqlClient.SqlParameter("@ID_hd", ID_hd)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTao_Delete", sqlParamm)
            Else
                Dim sqlParamm(0) As OracleClient.OracleParameter
                sqlParamm(0) = New OracleClient.OracleParameter(":ID_hd", ID_hd)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svHopDongDaoTao_Delete", sqlParamm)
            End If
        Catch ex As Exception
            ' Rethrows the same exception object, so a failed delete surfaces to the caller
            ' instead of returning a count.
            Throw ex
        End Try
    End Function

#End Region
End Class
