' Wraps the monthly salary stored procedures behind typed methods that build a parameter array and
' pass it, with a procedure name, to SelectTableSP for reads or ExecuteSP for writes. Each method
' first checks gDBType: 0 builds SqlParameter objects with @-prefixed names, and any other value
' takes the OracleClient path with colon-prefixed names. The LuongThang entity supplies every
' column value for insert and update, and CheckExist_LuongThang turns a lookup into a Boolean. No
' state is kept between calls, and every method rethrows any exception to its caller.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
''' <summary>
''' Has no fields, so instances hold nothing between calls; the only outside state the methods read
''' is gDBType, and everything else comes from the arguments or the database.
''' </summary>
Public Class LuongThang_DAL

    ''' <summary>
    ''' Reads salary and allowance rows for one month and year across the departments in
    ''' ID_phong_ban_list; all filtering happens inside sp_hrQuanLyLuongVaPhuCapTheoThang_Load_List,
    ''' and this method only forwards the three values.
    ''' </summary>
    Public Function Load_LuongVaPhuCap_ChuaXet_TheoThang_List(ByVal ID_phong_ban_list As String, ByVal Thang_tinh_luong As Integer, ByVal Nam_tinh_luong As Integer) As DataTable
        Try

            
            ' gDBType 0 selects SQL Server parameter objects; every other value falls through to
            ' the OracleClient branch, so a new database type code would also land there.
            If gDBType = 0 Then
                ' In VB the number in par(2) is the last index, not the count, so this array has
                ' three slots (0 to 2), matching the three assignments below.
                Dim par(2) As SqlParameter
                ' The department list travels as one string value, unchanged; its format is
                ' whatever the stored procedure expects to parse.
                par(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                par(1) = New SqlParameter("@Thang_tinh_luong", Thang_tinh_luong)
                par(2) = New SqlParameter("@Nam_tinh_luong", Nam_tinh_luong)
                Return SelectTableSP("sp_hrQuanLyLuongVaPhuCapTheoThang_Load_List", par)
            Else
				Dim par(2) As OracleClient.OracleParameter
				' Oracle parameters use a colon prefix instead of @, and the names after the
				' prefix match the SQL Server branch, so both branches bind the same procedure
				' arguments.
				par(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
				par(1) = New OracleClient.OracleParameter(":Thang_tinh_luong", Thang_tinh_luong)
				par(2) = New OracleClient.OracleParameter(":Nam_tinh_luong", Nam_tinh_luong)
				Return SelectTableSP("sp_hrQuanLyLuongVaPhuCapTheoThang_Load_List", par)
			End If

        Catch ex As Exception
            ' Callers receive the exception rather than an empty table, so a failed read can't be
            ' mistaken for a month with no rows.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads monthly salary rows already stored for one month and year, using the same three inputs
    ''' as the loader above.
    ''' </summary>
    Public Function Load_LuongThang_DaXet_List(ByVal ID_phong_ban_list As String, ByVal Thang_tinh_luong As Integer, ByVal Nam_tinh_luong As Integer) As DataTable
        Try

            
            If gDBType = 0 Then
                Dim par(2) As SqlParameter
                par(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                par(1) = New SqlParameter("@Thang_tinh_luong", Thang_tinh_luong)
                par(2) = New SqlParameter("@Nam_tinh_luong", Nam_tinh_luong)
                Return SelectTableSP("sp_hrLuongThang_Load_List", par)
            Else
				Dim par(2) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
				par(1) = New OracleClient.OracleParameter(":Thang_tinh_luong", Thang_tinh_luong)
				par(2) = New OracleClient.OracleParameter(":Nam_tinh_luong", Nam_tinh_luong)
				Return SelectTableSP("sp_hrLuong_Load", par)
			End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the department list, with no month or year, so any narrowing by period is left
    ''' entirely to the procedure.
    ''' </summary>
    Public Function Load_LuongThang_DaXet_List_All(ByVal ID_phong_ban_list As String) As DataTable
        Try

            If gDBType = 0 Then
                Dim par(0) As SqlParameter
                par(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrLuongThang_Load_List_All", par)
            Else
                Dim par(0) As OracleClient.OracleParameter
                par(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrLuongThang_Load_List_All", par)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies each salary field of obj into 39 named parameters (indexes 0 to 38) and runs
    ''' sp_hrLuongThang_Insert; the Integer returned is whatever ExecuteSP yields for that call.
    ''' </summary>
    Public Function Insert_LuongThang(ByVal obj As LuongThang) As Integer
        Try
            If gDBType = 0 Then

                ' Each index is paired with one parameter name. Adding a column means raising the
                ' bound in this Dim and adding a matching assignment, or the new slot stays
                ' Nothing inside the array that is passed on.
                Dim par(38) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                par(1) = New SqlParameter("@ID_phong_ban_luong_thang", obj.ID_phong_ban_luong_thang)
                par(2) = New SqlParameter("@ID_ngay_cong_thang", obj.ID_ngay_cong_thang)
                par(3) = New SqlParameter("@Thang_tinh_luong", obj.Thang_tinh_luong)
                par(4) = New SqlParameter("@Nam_tinh_luong", obj.Nam_tinh_luong)
                par(5) = New SqlParameter("@Hang_vien_chuc_thang", obj.Hang_vien_chuc_thang)
                par(6) = New SqlParameter("@Ma_ngach_luong_thang", obj.Ma_ngach_luong_thang)
                par(7) = New SqlParameter("@ID_ngach_luong_thang", obj.ID_ngach_luong_thang)
                par(8) = New SqlParameter("@Bac_luong_thang", obj.Bac_luong_thang)
                par(9) = New SqlParameter("@He_so_luong_thang", obj.He_so_luong_thang)
                ' A value equal to Nothing, the default for the property's type, is sent as
                ' DBNull.Value so the column receives NULL rather than that default.
                If obj.Thoi_gian_huong_luong_thang = Nothing Then
                    par(10) = New SqlParameter("@Thoi_gian_huong_luong_thang", DBNull.Value)
                Else
                    par(10) = New SqlParameter("@Thoi_gian_huong_luong_thang", obj.Thoi_gian_huong_luong_thang)
                End If


                par(11) = New SqlParameter("@He_so_chenh_lech_luong_thang", obj.He_so_chenh_lech_luong_thang)
                par(12) = New SqlParameter("@Phan_tram_huong_luong_thang", obj.Phan_tram_huong_luong_thang)
                par(13) = New SqlParameter("@Phan_tram_vuot_khung_thang", obj.Phan_tram_vuot_khung_thang)
                par(14) = New SqlParameter("@He_so_vuot_khung_thang", obj.He_so_vuot_khung_thang)
                par(15) = New SqlParameter("@Phu_cap_chuc_vu_thang", obj.Phu_cap_chuc_vu_thang)
                par(16) = New SqlParameter("@Thanh_tien_phu_cap_chuc_vu_thang", obj.Thanh_tien_phu_cap_chuc_vu_thang)
                par(17) = New SqlParameter("@Phu_cap_trach_nhiem_thang", obj.Phu_cap_trach_nhiem_thang)
                par(18) = New SqlParameter("@Thanh_tien_phu_cap_trach_nhiem_thang", obj.Thanh_tien_phu_cap_trach_nhiem_thang)
                par(19) = New SqlParameter("@Phan_tram_phu_cap_tham_nien_thang", obj.Phan_tram_phu_cap_tham_nien_thang)

                ' This is the same NULL mapping as the first time field: an unset value reaches
                ' the database as DBNull.Value, and any other value is passed as is.
                If obj.Thoi_gian_huong_tham_nien_thang = Nothing Then
                    par(20) = New SqlParameter("@Thoi_gian_huong_tham_nien_thang", DBNull.Value)
                Else
                    par(20) = New SqlParameter("@Thoi_gian_huong_tham_nien_thang", obj.Thoi_gian_huong_tham_nien_thang)
                End If
                par(21) = New SqlParameter("@He_so_tham_nien_nha_giao_thang", obj.He_so_tham_nien_nha_giao_thang)
                par(22) = New SqlParameter("@Thanh_tien_phu_cap_tham_nien_thang", obj.Thanh_tien_phu_cap_tham_nien_thang)
                par(23) = New SqlParameter("@Pham_tram_phu_cap_uu_dai_thang", obj.Pham_tram_phu_cap_uu_dai_thang)
                par(24) = New SqlParameter("@He_so_phu_cap_uu_dai_thang", obj.He_so_phu_cap_uu_dai_thang)

                par(25) = New SqlParameter("@Thanh_tien_phu_cap_uu_dai_thang", obj.Thanh_tien_phu_cap_uu_dai_thang)
                par(26) = New SqlParameter("@Tong_he_so_phu_cap_khac_thang", obj.Tong_he_so_phu_cap_khac_thang)
                par(27) = New SqlParameter("@Ten_phu_cap_khac_thang", obj.Ten_phu_cap_khac_thang)
                par(28) = New SqlParameter("@Tong_he_so_thang", obj.Tong_he_so_thang)
                par(29) = New SqlParameter("@Tong_luong_thang", obj.Tong_luong_thang)
                par(30) = New SqlParameter("@Bhxh_thang", obj.Bhxh_thang)
                par(31) = New SqlParameter("@Bhyt_thang", obj.Bhyt_thang)
                par(32) = New SqlParameter("@Bhtn_thang", obj.Bhtn_thang)
                par(33) = New SqlParameter("@Phi_cong_doan_thang", obj.Phi_cong_doan_thang)
                par(34) = New SqlParameter("@Tong_khoan_khau_tru_thang", obj.Tong_khoan_khau_tru_thang)
                par(35) = New SqlParameter("@Tong_luong_thuc_linh_thang", obj.Tong_luong_thuc_linh_thang)
                par(36) = New SqlParameter("@Luong_co_so_thang", obj.Luong_co_so_thang)
                par(37) = New SqlParameter("@Ghi_chu_luong_thang", obj.Ghi_chu_luong_thang)
                ' The creating user travels in the same call as the row data, so the procedure can
                ' record both together.
                par(38) = New SqlParameter("@CreateUserName", obj.CreateUserName)


                Return ExecuteSP("sp_hrLuongThang_Insert", par)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the same 39 values as Insert_LuongThang in the same order, plus ID_luong_thang at
    ''' index 39, the one value Insert does not send.
    ''' </summary>
    Public Function Update_LuongThang(ByVal obj As LuongThang) As Integer
        Try
            If gDBType = 0 Then
                ' par(39) gives 40 slots; indexes 0 to 38 must stay identical to Insert_LuongThang
                ' so that changes to one list are mirrored in the other.
                Dim par(39) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                par(1) = New SqlParameter("@ID_phong_ban_luong_thang", obj.ID_phong_ban_luong_thang)
                par(2) = New SqlParameter("@ID_ngay_cong_thang", obj.ID_ngay_cong_thang)
                par(3) = New SqlParameter("@Thang_tinh_luong", obj.Thang_tinh_luong)
                par(4) = New SqlParameter("@Nam_tinh_luong", obj.Nam_tinh_luong)
                par(5) = New SqlParameter("@Hang_vien_chuc_thang", obj.Hang_vien_chuc_thang)
                par(6) = New SqlParameter("@Ma_ngach_luong_thang", obj.Ma_ngach_luong_thang)
                par(7) = New SqlParameter("@ID_ngach_luong_thang", obj.ID_ngach_luong_thang)
                par(8) = New SqlParameter("@Bac_luong_thang", obj.Bac_luong_thang)
                par(9) = New SqlParameter("@He_so_luong_thang", obj.He_so_luong_thang)
                ' This applies the same Nothing-to-DBNull.Value mapping as the insert, so an
                ' update can clear this field to NULL.
                If obj.Thoi_gian_huong_luong_thang = Nothing Then
                    par(10) = New SqlParameter("@Thoi_gian_huong_luong_thang", DBNull.Value)
                Else
                    par(10) = New SqlParameter("@Thoi_gian_huong_luong_thang", obj.Thoi_gian_huong_luong_thang)
                End If


                par(11) = New SqlParameter("@He_so_chenh_lech_luong_thang", obj.He_so_chenh_lech_luong_thang)
                par(12) = New SqlParameter("@Phan_tram_huong_luong_thang", obj.Phan_tram_huong_luong_thang)
                par(13) = New SqlParameter("@Phan_tram_vuot_khung_thang", obj.Phan_tram_vuot_khung_thang)
                par(14) = New SqlParameter("@He_so_vuot_khung_thang", obj.He_so_vuot_khung_thang)
                par(15) = New SqlParameter("@Phu_cap_chuc_vu_thang", obj.Phu_cap_chuc_vu_thang)
                par(16) = New SqlParameter("@Thanh_tien_phu_cap_chuc_vu_thang", obj.Thanh_tien_phu_cap_chuc_vu_thang)
                par(17) = New SqlParameter("@Phu_cap_trach_nhiem_thang", obj.Phu_cap_trach_nhiem_thang)
                par(18) = New SqlParameter("@Thanh_tien_phu_cap_trach_nhiem_thang", obj.Thanh_tien_phu_cap_trach_nhiem_thang)
                par(19) = New SqlParameter("@Phan_tram_phu_cap_tham_nien_thang", obj.Phan_tram_phu_cap_tham_nien_thang)

                If obj.Thoi_gian_huong_tham_nien_thang = Nothing Then
                    par(20) = New SqlParameter("@Thoi_gian_huong_tham_nien_thang", DBNull.Value)
                Else
                    par(20) = New SqlParameter("@Thoi_gian_huong_tham_nien_thang", obj.Thoi_gian_huong_tham_nien_thang)
                End If
                par(21) = New SqlParameter("@He_so_tham_nien_nha_giao_thang", obj.He_so_tham_nien_nha_giao_thang)
                par(22) = New SqlParameter("@Thanh_tien_phu_cap_tham_nien_thang", obj.Thanh_tien_phu_cap_tham_nien_thang)
                par(23) = New SqlParameter("@Pham_tram_phu_cap_uu_dai_thang", obj.Pham_tram_phu_cap_uu_dai_thang)
                par(24) = New SqlParameter("@He_so_phu_cap_uu_dai_thang", obj.He_so_phu_cap_uu_dai_thang)

                par(25) = New SqlParameter("@Thanh_tien_phu_cap_uu_dai_thang", obj.Thanh_tien_phu_cap_uu_dai_thang)
                par(26) = New SqlParameter("@Tong_he_so_phu_cap_khac_thang", obj.Tong_he_so_phu_cap_khac_thang)
                par(27) = New SqlParameter("@Ten_phu_cap_khac_thang", obj.Ten_phu_cap_khac_thang)
                par(28) = New SqlParameter("@Tong_he_so_thang", obj.Tong_he_so_thang)
                par(29) = New SqlParameter("@Tong_luong_thang", obj.Tong_luong_thang)
                par(30) = New SqlParameter("@Bhxh_thang", obj.Bhxh_thang)
                par(31) = New SqlParameter("@Bhyt_thang", obj.Bhyt_thang)
                par(32) = New SqlParameter("@Bhtn_thang", obj.Bhtn_thang)
                par(33) = New SqlParameter("@Phi_cong_doan_thang", obj.Phi_cong_doan_thang)
                par(34) = New SqlParameter("@Tong_khoan_khau_tru_thang", obj.Tong_khoan_khau_tru_thang)
                par(35) = New SqlParameter("@Tong_luong_thuc_linh_thang", obj.Tong_luong_thuc_linh_thang)
                par(36) = New SqlParameter("@Luong_co_so_thang", obj.Luong_co_so_thang)
                par(37) = New SqlParameter("@Ghi_chu_luong_thang", obj.Ghi_chu_luong_thang)
                ' The update also sends the user under the CreateUserName parameter name; this
                ' call has no separate parameter for the modifying user.
                par(38) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                par(39) = New SqlParameter("@ID_luong_thang", obj.ID_luong_thang)
              
                Return ExecuteSP("sp_hrLuongThang_Update", par)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by ID_luong_thang alone; both branches call the same procedure name with one
    ''' parameter and return ExecuteSP's Integer.
    ''' </summary>
    Public Function Delete_LuongThang(ByVal ID_luong_thang As Integer) As Integer
        Try

            If gDBType = 0 Then
                Dim par(0) As SqlParameter
                par(0) = New SqlParameter("@ID_luong_thang", ID_luong_thang)
                Return ExecuteSP("sp_hrLuongThang_Delete", par)
            Else
				Dim par(0) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_luong_thang", ID_luong_thang)
				Return ExecuteSP("sp_hrLuongThang_Delete", par)
			End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reports whether sp_hrLuongThang_CheckExist returns any row for the staff member, month and
    ''' year; row contents are ignored, so one matching row or several both give True.
    ''' </summary>
    Public Function CheckExist_LuongThang(ByVal ID_can_bo As Integer, ByVal Thang_tinh_luong As Integer, ByVal Nam_tinh_luong As Integer) As Boolean
        Try

            If gDBType = 0 Then
                Dim par(2) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                par(1) = New SqlParameter("@Thang_tinh_luong", Thang_tinh_luong)
                par(2) = New SqlParameter("@Nam_tinh_luong", Nam_tinh_luong)
                Dim dt As DataTable = SelectTableSP("sp_hrLuongThang_CheckExist", par)
                ' An empty table gives False. dt is read directly, so SelectTableSP must return a
                ' table object, not Nothing, for this check to run.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
				Dim par(2) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
				par(1) = New OracleClient.OracleParameter(":Thang_tinh_luong", Thang_tinh_luong)
				par(2) = New OracleClient.OracleParameter(":Nam_tinh_luong", Nam_tinh_luong)
				Dim dt As DataTable = SelectTableSP("sp_hrLuongThang_CheckExist", par)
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
End Class
