Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
''' <summary>
''' Reaches SQL Server or Oracle through UDB, chosen by the global gDBType. Each method builds
''' provider-specific parameters, "@" names for SqlClient and ":" names for OracleClient, and calls
''' the same procedure name either way.
''' </summary>
Public Class Luong_DAL

#Region " Methods "

    ''' <summary>
    ''' Returns the salary rows that sp_hrLuong_Load gives for one staff ID.
    ''' </summary>
    Public Function Load_Luong(ByVal ID_can_bo As Integer) As DataTable
        ' Each method wraps its work in the same Try. The Catch rethrows, so a failure from UDB
        ' reaches the caller and no default table is returned.
        Try
            ' The test is only against SQLSERVER. Any other gDBType value, not just Oracle, takes
            ' the Else branch with OracleParameter objects.
            If gDBType = DBType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The procedure gets a one-element array holding the Integer as given. Nothing
                ' here checks that the staff ID exists.
                args(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrLuong_Load", args)
            Else
                Dim args(0) As OracleParameter
                ' Only the name prefix differs from the SQL Server branch. The procedure name and
                ' value are the same, so both databases need sp_hrLuong_Load with a matching
                ' parameter name.
                args(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrLuong_Load", args)
            End If

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The whole list is passed as a single string parameter, so the stored procedure receives it
    ''' unsplit.
    ''' </summary>
    Public Function Load_Luong_List(ByVal ID_phong_ban_list As String) As DataTable
        Try

            If gDBType = DBType.SQLSERVER Then
                Dim args(0) As SqlParameter
                ' The string goes through untouched. An empty or Nothing list reaches the
                ' procedure as it is, and the separator format is whatever sp_hrLuong_Load_List
                ' parses.
                args(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrLuong_Load_List", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrLuong_Load_List", args)
            End If


        Catch ex As System.Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Inserts one salary row through sp_hrLuong_Insert and returns the Integer that UDB.ExecuteSP
    ''' gives back. The SQL Server branch sends 13 parameters and includes only CreateUserName. The
    ''' Oracle branch sends 16, adding ModifyUserName, CreateDate and ModifyDate, so each database's
    ''' procedure has to accept its own list.
    ''' </summary>
    Public Function Insert_Luong(ByVal obj As GarviLin.Entity.Entity.Luong) As Integer
        Try
            If gDBType = DBType.SQLSERVER Then

                ' args(12) declares 13 slots, indexes 0 to 12. Adding a parameter means raising
                ' the upper bound and filling the new slot; a slot left unfilled stays Nothing.
                Dim args(12) As SqlParameter
                ' IIf always evaluates both branches and returns Object, so the parameter's type
                ' is inferred from whichever boxed value comes back.
                args(0) = New SqlParameter("@ID_can_bo", IIf(obj.ID_can_bo.ToString() = "", 0, obj.ID_can_bo))
                ' Worked through: with Bac_luong set to 3, ToString gives "3", the test is false,
                ' and the parameter carries 3. Only a ToString result of "" would swap in a boxed
                ' 0.
                args(1) = New SqlParameter("@ID_ngach_luong", IIf(obj.ID_ngach_luong.ToString() = "", 0, obj.ID_ngach_luong))
                args(2) = New SqlParameter("@Bac_luong", IIf(obj.Bac_luong.ToString() = "", 0, obj.Bac_luong))
                ' For a Date, Nothing is 1/1/0001, which the SQL Server datetime type cannot hold.
                ' An unset date is therefore sent as DBNull and stored as NULL.
                If obj.Ngay_huong_luong = Nothing Then
                    args(3) = New SqlParameter("@Ngay_huong_luong", DBNull.Value)
                Else
                    args(3) = New SqlParameter("@Ngay_huong_luong", obj.Ngay_huong_luong)
                End If

                If obj.Ngay_xet_luong_lan_sau = Nothing Then
                    args(4) = New SqlParameter("@Ngay_xet_luong_lan_sau", DBNull.Value)
                Else
                    args(4) = New SqlParameter("@Ngay_xet_luong_lan_sau", obj.Ngay_xet_luong_lan_sau)
                End If

                args(5) = New SqlParameter("@Phan_tram_huong_luong", IIf(obj.Phan_tram_huong_luong.ToString() = "", 0, obj.Phan_tram_huong_luong))
                args(6) = New SqlParameter("@He_so_luong", IIf(obj.He_so_luong.ToString() = "", 0, obj.He_so_luong))
                args(7) = New SqlParameter("@So_tien_luong", IIf(obj.So_tien_luong.ToString() = "", 0, obj.So_tien_luong))
                ' The two text fields get no default. Whatever obj holds, Nothing included,
                ' becomes the parameter value.
                args(8) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                args(9) = New SqlParameter("@Ghi_chu_luong_hien_tai", obj.Ghi_chu_luong_hien_tai)

                ' These three numeric fields follow the same IIf pattern as the earlier ones, so
                ' they get the same 0 substitution.
                args(10) = New SqlParameter("@Phan_tram_vuot_khung", IIf(obj.Phan_tram_vuot_khung.ToString() = "", 0, obj.Phan_tram_vuot_khung))
                args(11) = New SqlParameter("@Phu_cap_uu_dai", IIf(obj.Phu_cap_uu_dai.ToString() = "", 0, obj.Phu_cap_uu_dai))
                args(12) = New SqlParameter("@He_so_chenh_lech_luong", IIf(obj.He_so_chenh_lech_luong.ToString() = "", 0, obj.He_so_chenh_lech_luong))
                Return UDB.ExecuteSP("sp_hrLuong_Insert", args)
            Else
                ' The Oracle branch applies neither the IIf defaults nor the DBNull swap for
                ' dates. Each property value is handed to OracleParameter as it stands.
                Dim args(15) As OracleParameter
                args(0) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                args(1) = New OracleParameter(":Bac_luong", obj.Bac_luong)
                ' There is no Nothing test here, so an unset date is sent as Date's default value
                ' rather than as NULL, unlike in the SQL Server branch.
                args(2) = New OracleParameter(":Ngay_huong_luong", obj.Ngay_huong_luong)
                args(3) = New OracleParameter(":Ngay_xet_luong_lan_sau", obj.Ngay_xet_luong_lan_sau)
                args(4) = New OracleParameter(":Phan_tram_huong_luong", obj.Phan_tram_huong_luong)
                args(5) = New OracleParameter(":He_so_luong", obj.He_so_luong)
                args(6) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                args(7) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                ' CreateDate and ModifyDate are taken from obj, so their values come from the
                ' caller. The SQL Server branch sends neither.
                args(8) = New OracleParameter(":CreateDate", obj.CreateDate)
                args(9) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                ' ID_can_bo is at index 10 here but at index 0 in the SQL Server branch. The order
                ' of slots differs between branches, and each value is labelled by its parameter
                ' name.
                args(10) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                args(11) = New OracleParameter(":So_tien_luong", obj.So_tien_luong)
                args(12) = New OracleParameter(":Ghi_chu_luong_hien_tai", obj.Ghi_chu_luong_hien_tai)
                args(13) = New OracleParameter(":Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                args(14) = New OracleParameter(":Phu_cap_uu_dai", obj.Phu_cap_uu_dai)
                args(15) = New OracleParameter(":He_so_chenh_lech_luong", obj.He_so_chenh_lech_luong)
                ' As in the SQL Server branch, the Integer from ExecuteSP is returned unchanged.
                Return UDB.ExecuteSP("sp_hrLuong_Insert", args)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The row is keyed by the ID_can_bo argument, not by any ID on obj. Both branches send that
    ''' argument as the key.
    ''' </summary>
    Public Function Update_Luong(ByVal obj As GarviLin.Entity.Entity.Luong, ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = DBType.SQLSERVER Then
                Dim args(12) As SqlParameter
                args(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' Unlike Insert_Luong, the update sends numeric fields straight from obj, without
                ' the IIf substitution of 0.
                args(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                args(2) = New SqlParameter("@Bac_luong", obj.Bac_luong)
                ' An unset date goes as DBNull here too, so an update can clear a stored date.
                If obj.Ngay_huong_luong = Nothing Then
                    args(3) = New SqlParameter("@Ngay_huong_luong", DBNull.Value)
                Else
                    args(3) = New SqlParameter("@Ngay_huong_luong", obj.Ngay_huong_luong)
                End If

                If obj.Ngay_xet_luong_lan_sau = Nothing Then
                    args(4) = New SqlParameter("@Ngay_xet_luong_lan_sau", DBNull.Value)
                Else
                    args(4) = New SqlParameter("@Ngay_xet_luong_lan_sau", obj.Ngay_xet_luong_lan_sau)
                End If
                args(5) = New SqlParameter("@Phan_tram_huong_luong", obj.Phan_tram_huong_luong)
                args(6) = New SqlParameter("@He_so_luong", obj.He_so_luong)
                args(7) = New SqlParameter("@So_tien_luong", obj.So_tien_luong)
                ' ModifyUserName takes the place that CreateUserName has in the insert. The SQL
                ' Server update therefore passes only the modifier's name.
                args(8) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                args(9) = New SqlParameter("@Ghi_chu_luong_hien_tai", obj.Ghi_chu_luong_hien_tai)
                args(10) = New SqlParameter("@Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                args(11) = New SqlParameter("@Phu_cap_uu_dai", obj.Phu_cap_uu_dai)
                args(12) = New SqlParameter("@He_so_chenh_lech_luong", obj.He_so_chenh_lech_luong)
                ' The Integer from ExecuteSP is passed back to the caller as is.
                Return UDB.ExecuteSP("sp_hrLuong_Update", args)
            Else
                ' args(15) declares 16 slots, indexes 0 to 15, all filled below.
                Dim args(15) As OracleParameter
                args(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                args(1) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                args(2) = New OracleParameter(":Bac_luong", obj.Bac_luong)
                ' As in the Oracle insert, the dates go through without a DBNull swap, so an unset
                ' date arrives as Date's default value.
                args(3) = New OracleParameter(":Ngay_huong_luong", obj.Ngay_huong_luong)
                args(4) = New OracleParameter(":Ngay_xet_luong_lan_sau", obj.Ngay_xet_luong_lan_sau)
                args(5) = New OracleParameter(":Phan_tram_huong_luong", obj.Phan_tram_huong_luong)
                args(6) = New OracleParameter(":He_so_luong", obj.He_so_luong)
                ' The Oracle update passes CreateUserName and CreateDate alongside the modify
                ' fields. The creation values held in obj therefore reach the procedure on every
                ' update.
                args(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                args(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                args(9) = New OracleParameter(":CreateDate", obj.CreateDate)
                args(10) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                args(11) = New OracleParameter(":So_tien_luong", obj.So_tien_luong)
                args(12) = New OracleParameter(":Ghi_chu_luong_hien_tai", obj.Ghi_chu_luong_hien_tai)
                args(13) = New OracleParameter(":Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                args(14) = New OracleParameter(":Phu_cap_uu_dai", obj.Phu_cap_uu_dai)
                args(15) = New OracleParameter(":He_so_chenh_lech_luong", obj.He_so_chenh_lech_luong)
                Return UDB.ExecuteSP("sp_hrLuong_Update", args)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by staff ID through sp_hrLuong_Delete and returns ExecuteSP's Integer unchanged. The
    ''' same key is used by Load_Luong, Update_Luong and CheckExist_Luong.
    ''' </summary>
    Public Function Delete_Luong(ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = DBType.SQLSERVER Then
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrLuong_Delete", args)
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrLuong_Delete", args)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Any row from sp_hrLuong_CheckExist counts as existing. An empty result gives False, and the
    ''' row contents are never read.
    ''' </summary>
    Public Function CheckExist_Luong(ByVal ID_can_bo As Integer) As Boolean
        Try
            If gDBType = DBType.SQLSERVER Then
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Dim tbl As DataTable = UDB.SelectTableSP("sp_hrLuong_CheckExist", args)
                ' Worked through: a result with two rows gives Count 2 and returns True, and a
                ' result with zero rows returns False. The number of matches is not passed on.
                If tbl.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim args(0) As OracleParameter
                args(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Dim tbl As DataTable = UDB.SelectTableSP("sp_hrLuong_CheckExist", args)
                ' The Oracle branch repeats the same count test. Both databases give the same
                ' answer as long as their procedures return at least one row for an existing ID.
                If tbl.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
