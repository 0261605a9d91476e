Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine

''' <summary>
''' Data access for one staff member's political-background record, keyed by ID_can_bo. Each
''' method picks SQL Server or Oracle parameters from gDBType and calls the stored procedure of
''' the same name on either database.
''' </summary>
Public Class HoSoChinhTri_DAL

    ''' <summary>
    ''' Loads the record of one staff member through sp_hrHoSoChinhTri_Load. The result is
    ''' whatever table the procedure returns; no row check is made here.
    ''' </summary>
    Public Function Load_HoSoChinhTri(ByVal ID_can_bo As Integer) As DataTable
        Try
            ' Any gDBType other than MSSQL takes the Oracle path, so Oracle is the fallback
            ' and not a checked case.
            If (gDBType = DBType.MSSQL) Then
                ' One slot, index 0, because the load procedure takes only the staff key. Adding a
                ' filter means raising this bound and adding the same parameter on the Oracle path
                ' as well.
                Dim arrPara(0) As SqlParameter
                ' The "@" prefix marks a SQL Server parameter name. The constructor infers the
                ' parameter type from the Integer value, so ID_can_bo = 15 is sent as @ID_can_bo
                ' with value 15.
                arrPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' Both branches call the same UDB.SelectTableSP with the same procedure name; only
                ' the element type of the array differs. A rename of the procedure has to change
                ' both Return lines.
                Return UDB.SelectTableSP("sp_hrHoSoChinhTri_Load", arrPara)

            Else
                ' The Oracle branch mirrors the SQL Server one and still holds a single slot for
                ' the staff key.
                Dim arrPara(0) As OracleParameter
                ' The value is the unchanged ID_can_bo argument, bound under the ":"-prefixed
                ' name.
                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' The result is returned straight from inside the Try and nothing is kept in the
                ' class, so each call runs the procedure again.
                Return UDB.SelectTableSP("sp_hrHoSoChinhTri_Load", arrPara)

            End If

        Catch ex As Exception
            ' Errors are rethrown to the caller; this layer neither logs nor turns a failure
            ' into a return value.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists all records. No parameters are bound, so one call serves both databases.
    ''' </summary>
    Public Function Load_HoSoChinhTri_List() As DataTable
        Try
            ' The list procedure is named sp_HoSoChinhTri_Load_List, without the sp_hr prefix that
            ' the other calls in this class use, so a search by that prefix will not find it.
            Return UDB.SelectTableSP("sp_HoSoChinhTri_Load_List")

        Catch ex As Exception
            ' This is the same rethrow as in the other methods. A caller that wants an empty table
            ' on failure has to catch the exception itself.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds a record. The staff key comes from obj.ID_can_bo, unlike the update, where it is a
    ''' separate argument. Every parameter name must match one declared by the procedure.
    ''' </summary>
    Public Function Insert_HoSoChinhTri(ByVal obj As Entity.Entity.HoSoChinhTri) As Integer
        ' The whole parameter build sits inside the Try. An exception while reading obj or
        ' constructing a parameter is rethrown to the caller, just like a failure of the procedure
        ' call.
        Try
            ' Only the exact value DBType.MSSQL selects this branch. Every other gDBType builds
            ' the shorter Oracle list below.
            If (gDBType = DBType.MSSQL) Then
                ' A VB array is declared by its upper bound, so arrPara(48) holds 49 slots, 0
                ' to 48. Adding a parameter means raising this bound and filling the new slot.
                Dim arrPara(48) As SqlParameter

                ' Slots 0 to 37 follow a fixed field order that the Oracle branch repeats slot for
                ' slot. Slot 38 holds the staff key, and slots 39 to 48 exist on this branch only.
                arrPara(0) = New SqlParameter("@Dang_vien", obj.Dang_vien)
                ' Non-date fields are passed exactly as obj holds them. This method does no
                ' conversion or substitution for them.
                arrPara(1) = New SqlParameter("@So_the_dang_vien", obj.So_the_dang_vien)
                ' DateTime cannot be Nothing, so DateTime.MinValue stands for "no date" and is
                ' sent as DBNull, which stores NULL. Passed as it is, MinValue falls below the
                ' range SqlDbType.DateTime accepts, and the call would fail.
                If (obj.Ngay_vao_dang = DateTime.MinValue) Then
                    ' An obj whose Ngay_vao_dang was never assigned still holds DateTime.MinValue,
                    ' so it takes this branch and slot 2 carries NULL. Any other date takes the
                    ' Else and is sent unchanged.
                    arrPara(2) = New SqlParameter("@Ngay_vao_dang", DBNull.Value)
                Else : arrPara(2) = New SqlParameter("@Ngay_vao_dang", obj.Ngay_vao_dang)
                End If

                ' Each date field has its own check, so one unset date does not affect the others.
                ' Slot 3 is NULL only when this particular date equals DateTime.MinValue.
                If (obj.Ngay_vao_dang_chinh_thuc = DateTime.MinValue) Then
                    arrPara(3) = New SqlParameter("@Ngay_vao_dang_chinh_thuc", DBNull.Value)
                Else : arrPara(3) = New SqlParameter("@Ngay_vao_dang_chinh_thuc", obj.Ngay_vao_dang_chinh_thuc)
                End If

                ' Slot 4 returns to plain fields, and the slot numbers keep counting upward.
                ' Putting a field in the middle would mean renumbering every later slot, here and
                ' in the Oracle list.
                arrPara(4) = New SqlParameter("@Noi_ket_nap_dang", obj.Noi_ket_nap_dang)
                arrPara(5) = New SqlParameter("@Doan_vien", obj.Doan_vien)
                ' The same MinValue test applies to slot 6. The comparison is exact, so any date
                ' later than MinValue, however early, is sent as a value.
                If (obj.Ngay_vao_doan = DateTime.MinValue) Then
                    arrPara(6) = New SqlParameter("@Ngay_vao_doan", DBNull.Value)
                Else : arrPara(6) = New SqlParameter("@Ngay_vao_doan", obj.Ngay_vao_doan)
                End If

                arrPara(7) = New SqlParameter("@Noi_vao_doan", obj.Noi_vao_doan)
                arrPara(8) = New SqlParameter("@Tinh_trang_suc_khoe", obj.Tinh_trang_suc_khoe)
                ' Chieu_cao and Can_nang go through with no unit change or range check in this
                ' method.
                arrPara(9) = New SqlParameter("@Chieu_cao", obj.Chieu_cao)
                arrPara(10) = New SqlParameter("@Can_nang", obj.Can_nang)
                arrPara(11) = New SqlParameter("@Nhom_mau", obj.Nhom_mau)
                ' Slot 12 comes before the dates in slots 13, 14 and 17. The flag and the dates
                ' are sent independently, and nothing here ties a date to the flag being set.
                arrPara(12) = New SqlParameter("@Tham_gia_quan_doi", obj.Tham_gia_quan_doi)
                If (obj.Ngay_nhap_ngu = DateTime.MinValue) Then
                    arrPara(13) = New SqlParameter("@Ngay_nhap_ngu", DBNull.Value)
                Else : arrPara(13) = New SqlParameter("@Ngay_nhap_ngu", obj.Ngay_nhap_ngu)
                End If

                ' This If puts its Else on a separate line, unlike the dates above, but the rule
                ' is the same: MinValue goes as NULL in slot 14.
                If (obj.Ngay_tham_gia_CM = DateTime.MinValue) Then
                    arrPara(14) = New SqlParameter("@Ngay_tham_gia_CM", DBNull.Value)
                Else
                    arrPara(14) = New SqlParameter("@Ngay_tham_gia_CM", obj.Ngay_tham_gia_CM)
                End If

                arrPara(15) = New SqlParameter("@Cap_bac", obj.Cap_bac)
                arrPara(16) = New SqlParameter("@Chuc_vu_quan_doi", obj.Chuc_vu_quan_doi)
                ' Slot 17 follows the same rule. This date and the text field in slot 18 are sent
                ' independently of each other.
                If (obj.Ngay_xuat_ngu = DateTime.MinValue) Then
                    arrPara(17) = New SqlParameter("@Ngay_xuat_ngu", DBNull.Value)
                Else
                    arrPara(17) = New SqlParameter("@Ngay_xuat_ngu", obj.Ngay_xuat_ngu)
                End If

                arrPara(18) = New SqlParameter("@Ly_do_xuat_ngu", obj.Ly_do_xuat_ngu)
                arrPara(19) = New SqlParameter("@Thuong_tat", obj.Thuong_tat)
                arrPara(20) = New SqlParameter("@Muc_do_thuong_tat", obj.Muc_do_thuong_tat)
                ' No range check is made on this value here; whatever obj holds is passed to the
                ' procedure.
                arrPara(21) = New SqlParameter("@Phan_tram_thuong_tat", obj.Phan_tram_thuong_tat)
                arrPara(22) = New SqlParameter("@Trinh_do_giao_duc_pho_thong", obj.Trinh_do_giao_duc_pho_thong)
                arrPara(23) = New SqlParameter("@Kien_thuc_an_ninh_quoc_phong", obj.Kien_thuc_an_ninh_quoc_phong)
                ' The ID fields in slots 24, 26 and 27 are sent as obj holds them, and this method
                ' does no lookup on them.
                arrPara(24) = New SqlParameter("@ID_hoc_ham", obj.ID_hoc_ham)
                arrPara(25) = New SqlParameter("@Nam_phong_tang_hoc_ham", obj.Nam_phong_tang_hoc_ham)
                arrPara(26) = New SqlParameter("@ID_hoc_vi", obj.ID_hoc_vi)
                arrPara(27) = New SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                arrPara(28) = New SqlParameter("@So_truong_cong_tac", obj.So_truong_cong_tac)
                arrPara(29) = New SqlParameter("@Tham_gia_to_chuc_chinh_tri_xa_hoi", obj.Tham_gia_to_chuc_chinh_tri_xa_hoi)
                arrPara(30) = New SqlParameter("@Danh_hieu_phong_tang", obj.Danh_hieu_phong_tang)
                ' The three Lich_su_ban_than fields are also written by
                ' Insert_HoSoChinhTri_LichSuBanThan. That method sends only these fields plus the
                ' staff key and a user name.
                arrPara(31) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(32) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(33) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                ' Both user names are sent on insert. This method fills in neither one, so the
                ' values come only from obj.
                arrPara(34) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arrPara(35) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' When the caller leaves CreateDate or ModifyDate unset, NULL is sent. Any
                ' default stamp is left to the procedure.
                If (obj.CreateDate = DateTime.MinValue) Then
                    ' An obj built without CreateDate sends NULL in slot 36. One with CreateDate
                    ' set sends that value unchanged, and no current time is put in by this
                    ' method.
                    arrPara(36) = New SqlParameter("@CreateDate", DBNull.Value)
                Else : arrPara(36) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If (obj.ModifyDate = DateTime.MinValue) Then
                    arrPara(37) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else : arrPara(37) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                'ADD NEW VALUE
                arrPara(38) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' Same MinValue-to-NULL rule as the other dates.
                If (obj.Ngay_bo_nhiem_chuc_danh = DateTime.MinValue) Then
                    arrPara(39) = New SqlParameter("@Ngay_bo_nhiem_chuc_danh", DBNull.Value)
                Else : arrPara(39) = New SqlParameter("@Ngay_bo_nhiem_chuc_danh", obj.Ngay_bo_nhiem_chuc_danh)
                End If

                ' Slots 40 to 48 exist only on this branch. The Oracle list below stops at slot
                ' 38, so these fields are not passed when gDBType is not MSSQL.
                arrPara(40) = New SqlParameter("@Gia_dinh_liet_si", obj.Gia_dinh_liet_si)
                arrPara(41) = New SqlParameter("@Trinh_do_ly_luan_chinh_tri", obj.Trinh_do_ly_luan_chinh_tri)
                arrPara(42) = New SqlParameter("@Trinh_do_quan_ly_nha_nuoc", obj.Trinh_do_quan_ly_nha_nuoc)
                arrPara(43) = New SqlParameter("@Trinh_do_ngoai_ngu", obj.Trinh_do_ngoai_ngu)
                arrPara(44) = New SqlParameter("@Huan_huy_chuong", obj.Huan_huy_chuong)
                arrPara(45) = New SqlParameter("@Hang_vien_chuc", obj.Hang_vien_chuc)

                'THEM TRINH DO TIN HOC VA LINH VUC CONG TAC
                arrPara(46) = New SqlParameter("@Trinh_do_tin_hoc", obj.Trinh_do_tin_hoc)
                arrPara(47) = New SqlParameter("@Linh_vuc_cong_tac", obj.Linh_vuc_cong_tac)

                ' Slot 48 is the last, and its index equals the upper bound declared for arrPara.
                ' One more field needs the bound raised to 49.
                arrPara(48) = New SqlParameter("@Tieng_dan_toc", obj.Tieng_dan_toc)

                ' The Integer returned is whatever UDB.ExecuteSP returns for this procedure.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Insert", arrPara)
            Else
                ' 39 slots, 0 to 38. The Oracle parameter list is shorter than the SQL Server
                ' one, and both must match their own procedure.
                Dim arrPara(38) As OracleParameter

                ' Oracle parameter names carry the ":" prefix where SQL Server uses "@".
                arrPara(0) = New OracleParameter(":Dang_vien", obj.Dang_vien)
                ' Slots 0 to 38 here hold the same fields in the same positions as slots 0 to 38
                ' of the SQL Server branch.
                arrPara(1) = New OracleParameter(":So_the_dang_vien", obj.So_the_dang_vien)
                ' The inline If applies the same MinValue-to-NULL rule in one line. CObj on both
                ' results gives them the common type Object, because DBNull and DateTime share no
                ' narrower type for the If operator.
                arrPara(2) = New OracleParameter(":Ngay_vao_dang", If(obj.Ngay_vao_dang = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_dang)))
                arrPara(3) = New OracleParameter(":Ngay_vao_dang_chinh_thuc", If(obj.Ngay_vao_dang_chinh_thuc = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_dang_chinh_thuc)))
                arrPara(4) = New OracleParameter(":Noi_ket_nap_dang", obj.Noi_ket_nap_dang)
                arrPara(5) = New OracleParameter(":Doan_vien", obj.Doan_vien)
                arrPara(6) = New OracleParameter(":Ngay_vao_doan", If(obj.Ngay_vao_doan = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_doan)))
                arrPara(7) = New OracleParameter(":Noi_vao_doan", obj.Noi_vao_doan)
                arrPara(8) = New OracleParameter(":Tinh_trang_suc_khoe", obj.Tinh_trang_suc_khoe)
                arrPara(9) = New OracleParameter(":Chieu_cao", obj.Chieu_cao)
                arrPara(10) = New OracleParameter(":Can_nang", obj.Can_nang)
                arrPara(11) = New OracleParameter(":Nhom_mau", obj.Nhom_mau)
                arrPara(12) = New OracleParameter(":Tham_gia_quan_doi", obj.Tham_gia_quan_doi)
                arrPara(13) = New OracleParameter(":Ngay_nhap_ngu", If(obj.Ngay_nhap_ngu = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_nhap_ngu)))
                arrPara(14) = New OracleParameter(":Ngay_tham_gia_CM", If(obj.Ngay_tham_gia_CM = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_tham_gia_CM)))
                arrPara(15) = New OracleParameter(":Cap_bac", obj.Cap_bac)
                arrPara(16) = New OracleParameter(":Chuc_vu_quan_doi", obj.Chuc_vu_quan_doi)
                arrPara(17) = New OracleParameter(":Ngay_xuat_ngu", If(obj.Ngay_xuat_ngu = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_xuat_ngu)))
                arrPara(18) = New OracleParameter(":Ly_do_xuat_ngu", obj.Ly_do_xuat_ngu)
                arrPara(19) = New OracleParameter(":Thuong_tat", obj.Thuong_tat)
                arrPara(20) = New OracleParameter(":Muc_do_thuong_tat", obj.Muc_do_thuong_tat)
                arrPara(21) = New OracleParameter(":Phan_tram_thuong_tat", obj.Phan_tram_thuong_tat)
                arrPara(22) = New OracleParameter(":Trinh_do_giao_duc_pho_thong", obj.Trinh_do_giao_duc_pho_thong)
                arrPara(23) = New OracleParameter(":Kien_thuc_an_ninh_quoc_phong", obj.Kien_thuc_an_ninh_quoc_phong)
                arrPara(24) = New OracleParameter(":ID_hoc_ham", obj.ID_hoc_ham)
                arrPara(25) = New OracleParameter(":Nam_phong_tang_hoc_ham", obj.Nam_phong_tang_hoc_ham)
                arrPara(26) = New OracleParameter(":ID_hoc_vi", obj.ID_hoc_vi)
                arrPara(27) = New OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                arrPara(28) = New OracleParameter(":So_truong_cong_tac", obj.So_truong_cong_tac)
                arrPara(29) = New OracleParameter(":Tham_gia_to_chuc_chinh_tri_xa_hoi", obj.Tham_gia_to_chuc_chinh_tri_xa_hoi)
                arrPara(30) = New OracleParameter(":Danh_hieu_phong_tang", obj.Danh_hieu_phong_tang)
                arrPara(31) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(32) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(33) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                arrPara(34) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arrPara(35) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                ' The audit dates keep the MinValue rule here too, so an unset CreateDate or
                ' ModifyDate reaches Oracle as NULL.
                arrPara(36) = New OracleParameter(":CreateDate", If(obj.CreateDate = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.CreateDate)))
                arrPara(37) = New OracleParameter(":ModifyDate", If(obj.ModifyDate = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.ModifyDate)))
                ' The staff key is the last slot on this branch, matching slot 38 of the SQL
                ' Server list, and it is read from obj.
                arrPara(38) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)

                ' This is the same procedure name as the SQL Server branch. The fields from
                ' Ngay_bo_nhiem_chuc_danh onward are not in this array, so their values in obj are
                ' not sent.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Insert", arrPara)
            End If

        Catch ex As Exception
            ' The exception is rethrown as in the other methods, so a caller sees it whichever
            ' branch ran.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates the record of the staff member given by the ID_can_bo argument. obj.ID_can_bo is
    ''' never read here, so the row comes from the argument alone.
    ''' </summary>
    Public Function Update_HoSoChinhTri(ByVal obj As Entity.Entity.HoSoChinhTri, ByVal ID_can_bo As Integer) As Integer
        Try
            ' As in the insert, any gDBType other than MSSQL falls through to the Oracle list.
            If (gDBType = DBType.MSSQL) Then
                ' 49 slots, 0 to 48. The order differs from the insert because ID_can_bo comes
                ' first here.
                Dim arrPara(48) As SqlParameter

                ' This key decides which record the procedure changes.
                arrPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' From here up to ModifyDate, every field sits one slot higher than in the insert.
                ' For example, Dang_vien is slot 0 there and slot 1 here.
                arrPara(1) = New SqlParameter("@Dang_vien", obj.Dang_vien)
                arrPara(2) = New SqlParameter("@So_the_dang_vien", obj.So_the_dang_vien)
                ' DateTime.MinValue means "no date" and is sent as DBNull, the same rule as on
                ' insert.
                If (obj.Ngay_vao_dang = DateTime.MinValue) Then
                    ' An obj whose Ngay_vao_dang equals DateTime.MinValue sends NULL in slot 3.
                    ' The update does not skip the field; it sends the NULL.
                    arrPara(3) = New SqlParameter("@Ngay_vao_dang", DBNull.Value)
                Else : arrPara(3) = New SqlParameter("@Ngay_vao_dang", obj.Ngay_vao_dang)
                End If

                If (obj.Ngay_vao_dang_chinh_thuc = DateTime.MinValue) Then
                    arrPara(4) = New SqlParameter("@Ngay_vao_dang_chinh_thuc", DBNull.Value)
                Else : arrPara(4) = New SqlParameter("@Ngay_vao_dang_chinh_thuc", obj.Ngay_vao_dang_chinh_thuc)
                End If

                arrPara(5) = New SqlParameter("@Noi_ket_nap_dang", obj.Noi_ket_nap_dang)
                arrPara(6) = New SqlParameter("@Doan_vien", obj.Doan_vien)
                If (obj.Ngay_vao_doan = DateTime.MinValue) Then
                    arrPara(7) = New SqlParameter("@Ngay_vao_doan", DBNull.Value)
                Else : arrPara(7) = New SqlParameter("@Ngay_vao_doan", obj.Ngay_vao_doan)
                End If

                arrPara(8) = New SqlParameter("@Noi_vao_doan", obj.Noi_vao_doan)
                arrPara(9) = New SqlParameter("@Tinh_trang_suc_khoe", obj.Tinh_trang_suc_khoe)
                ' Slot numbers here are the insert's plus one. A field added in the middle must go
                ' in at matching positions in both methods and in both branches.
                arrPara(10) = New SqlParameter("@Chieu_cao", obj.Chieu_cao)
                arrPara(11) = New SqlParameter("@Can_nang", obj.Can_nang)
                arrPara(12) = New SqlParameter("@Nhom_mau", obj.Nhom_mau)
                arrPara(13) = New SqlParameter("@Tham_gia_quan_doi", obj.Tham_gia_quan_doi)
                If (obj.Ngay_nhap_ngu = DateTime.MinValue) Then
                    arrPara(14) = New SqlParameter("@Ngay_nhap_ngu", DBNull.Value)
                Else : arrPara(14) = New SqlParameter("@Ngay_nhap_ngu", obj.Ngay_nhap_ngu)
                End If

                If (obj.Ngay_tham_gia_CM = DateTime.MinValue) Then
                    arrPara(15) = New SqlParameter("@Ngay_tham_gia_CM", DBNull.Value)
                Else : arrPara(15) = New SqlParameter("@Ngay_tham_gia_CM", obj.Ngay_tham_gia_CM)
                End If

                arrPara(16) = New SqlParameter("@Cap_bac", obj.Cap_bac)
                arrPara(17) = New SqlParameter("@Chuc_vu_quan_doi", obj.Chuc_vu_quan_doi)
                If (obj.Ngay_xuat_ngu = DateTime.MinValue) Then
                    arrPara(18) = New SqlParameter("@Ngay_xuat_ngu", DBNull.Value)
                Else : arrPara(18) = New SqlParameter("@Ngay_xuat_ngu", obj.Ngay_xuat_ngu)
                End If

                arrPara(19) = New SqlParameter("@Ly_do_xuat_ngu", obj.Ly_do_xuat_ngu)
                arrPara(20) = New SqlParameter("@Thuong_tat", obj.Thuong_tat)
                arrPara(21) = New SqlParameter("@Muc_do_thuong_tat", obj.Muc_do_thuong_tat)
                arrPara(22) = New SqlParameter("@Phan_tram_thuong_tat", obj.Phan_tram_thuong_tat)
                arrPara(23) = New SqlParameter("@Trinh_do_giao_duc_pho_thong", obj.Trinh_do_giao_duc_pho_thong)
                arrPara(24) = New SqlParameter("@Kien_thuc_an_ninh_quoc_phong", obj.Kien_thuc_an_ninh_quoc_phong)
                arrPara(25) = New SqlParameter("@ID_hoc_ham", obj.ID_hoc_ham)
                arrPara(26) = New SqlParameter("@Nam_phong_tang_hoc_ham", obj.Nam_phong_tang_hoc_ham)
                arrPara(27) = New SqlParameter("@ID_hoc_vi", obj.ID_hoc_vi)
                arrPara(28) = New SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                arrPara(29) = New SqlParameter("@So_truong_cong_tac", obj.So_truong_cong_tac)
                arrPara(30) = New SqlParameter("@Tham_gia_to_chuc_chinh_tri_xa_hoi", obj.Tham_gia_to_chuc_chinh_tri_xa_hoi)
                arrPara(31) = New SqlParameter("@Danh_hieu_phong_tang", obj.Danh_hieu_phong_tang)
                arrPara(32) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(33) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(34) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                ' CreateUserName and CreateDate are sent on update too. Whether the procedure
                ' overwrites them is up to the procedure.
                arrPara(35) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                arrPara(36) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' An obj built fresh for an update, with CreateDate never set, sends NULL in slot
                ' 37 and not the date stored earlier. This method does not read the stored value.
                If (obj.CreateDate = DateTime.MinValue) Then
                    arrPara(37) = New SqlParameter("@CreateDate", DBNull.Value)
                Else : arrPara(37) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If (obj.ModifyDate = DateTime.MinValue) Then
                    arrPara(38) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else : arrPara(38) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                ' From slot 39 onward the indexes are the same as in the insert. The shift by one
                ' ends exactly where the insert placed ID_can_bo at slot 38.
                If (obj.Ngay_bo_nhiem_chuc_danh = DateTime.MinValue) Then
                    arrPara(39) = New SqlParameter("@Ngay_bo_nhiem_chuc_danh", DBNull.Value)
                Else : arrPara(39) = New SqlParameter("@Ngay_bo_nhiem_chuc_danh", obj.Ngay_bo_nhiem_chuc_danh)
                End If

                ' Slots 40 to 48 are again present only on this branch; the Oracle update below
                ' ends at ModifyDate.
                arrPara(40) = New SqlParameter("@Gia_dinh_liet_si", obj.Gia_dinh_liet_si)
                arrPara(41) = New SqlParameter("@Trinh_do_ly_luan_chinh_tri", obj.Trinh_do_ly_luan_chinh_tri)
                arrPara(42) = New SqlParameter("@Trinh_do_quan_ly_nha_nuoc", obj.Trinh_do_quan_ly_nha_nuoc)
                arrPara(43) = New SqlParameter("@Trinh_do_ngoai_ngu", obj.Trinh_do_ngoai_ngu)
                arrPara(44) = New SqlParameter("@Huan_huy_chuong", obj.Huan_huy_chuong)
                arrPara(45) = New SqlParameter("@Hang_vien_chuc", obj.Hang_vien_chuc)

                'THEM TRINH DO TIN HOC VA LINH VUC CONG TAC
                arrPara(46) = New SqlParameter("@Trinh_do_tin_hoc", obj.Trinh_do_tin_hoc)
                arrPara(47) = New SqlParameter("@Linh_vuc_cong_tac", obj.Linh_vuc_cong_tac)

                ' Slot 48 is the last and matches the upper bound 48 declared above.
                arrPara(48) = New SqlParameter("@Tieng_dan_toc", obj.Tieng_dan_toc)

                ' Returns what UDB.ExecuteSP reports for the update procedure.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Update", arrPara)
            Else
                ' 39 slots, 0 to 38: the insert fields, with ID_can_bo at slot 0.
                Dim arrPara(38) As OracleParameter

                ' Slot 0 again holds the ID_can_bo argument, the key that selects the record on
                ' Oracle as well.
                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' Slots 1 to 38 hold the same fields as slots 0 to 37 of the Oracle insert,
                ' shifted by one for the key.
                arrPara(1) = New OracleParameter(":Dang_vien", obj.Dang_vien)
                arrPara(2) = New OracleParameter(":So_the_dang_vien", obj.So_the_dang_vien)
                ' This is the same inline If with CObj as in the Oracle insert: MinValue becomes
                ' NULL, and any other date is sent unchanged.
                arrPara(3) = New OracleParameter(":Ngay_vao_dang", If(obj.Ngay_vao_dang = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_dang)))
                arrPara(4) = New OracleParameter(":Ngay_vao_dang_chinh_thuc", If(obj.Ngay_vao_dang_chinh_thuc = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_dang_chinh_thuc)))
                arrPara(5) = New OracleParameter(":Noi_ket_nap_dang", obj.Noi_ket_nap_dang)
                arrPara(6) = New OracleParameter(":Doan_vien", obj.Doan_vien)
                arrPara(7) = New OracleParameter(":Ngay_vao_doan", If(obj.Ngay_vao_doan = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_vao_doan)))
                arrPara(8) = New OracleParameter(":Noi_vao_doan", obj.Noi_vao_doan)
                arrPara(9) = New OracleParameter(":Tinh_trang_suc_khoe", obj.Tinh_trang_suc_khoe)
                arrPara(10) = New OracleParameter(":Chieu_cao", obj.Chieu_cao)
                arrPara(11) = New OracleParameter(":Can_nang", obj.Can_nang)
                arrPara(12) = New OracleParameter(":Nhom_mau", obj.Nhom_mau)
                arrPara(13) = New OracleParameter(":Tham_gia_quan_doi", obj.Tham_gia_quan_doi)
                arrPara(14) = New OracleParameter(":Ngay_nhap_ngu", If(obj.Ngay_nhap_ngu = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_nhap_ngu)))
                arrPara(15) = New OracleParameter(":Ngay_tham_gia_CM", If(obj.Ngay_tham_gia_CM = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_tham_gia_CM)))
                arrPara(16) = New OracleParameter(":Cap_bac", obj.Cap_bac)
                arrPara(17) = New OracleParameter(":Chuc_vu_quan_doi", obj.Chuc_vu_quan_doi)
                arrPara(18) = New OracleParameter(":Ngay_xuat_ngu", If(obj.Ngay_xuat_ngu = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_xuat_ngu)))
                arrPara(19) = New OracleParameter(":Ly_do_xuat_ngu", obj.Ly_do_xuat_ngu)
                arrPara(20) = New OracleParameter(":Thuong_tat", obj.Thuong_tat)
                arrPara(21) = New OracleParameter(":Muc_do_thuong_tat", obj.Muc_do_thuong_tat)
                arrPara(22) = New OracleParameter(":Phan_tram_thuong_tat", obj.Phan_tram_thuong_tat)
                arrPara(23) = New OracleParameter(":Trinh_do_giao_duc_pho_thong", obj.Trinh_do_giao_duc_pho_thong)
                arrPara(24) = New OracleParameter(":Kien_thuc_an_ninh_quoc_phong", obj.Kien_thuc_an_ninh_quoc_phong)
                arrPara(25) = New OracleParameter(":ID_hoc_ham", obj.ID_hoc_ham)
                arrPara(26) = New OracleParameter(":Nam_phong_tang_hoc_ham", obj.Nam_phong_tang_hoc_ham)
                arrPara(27) = New OracleParameter(":ID_hoc_vi", obj.ID_hoc_vi)
                arrPara(28) = New OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                arrPara(29) = New OracleParameter(":So_truong_cong_tac", obj.So_truong_cong_tac)
                arrPara(30) = New OracleParameter(":Tham_gia_to_chuc_chinh_tri_xa_hoi", obj.Tham_gia_to_chuc_chinh_tri_xa_hoi)
                arrPara(31) = New OracleParameter(":Danh_hieu_phong_tang", obj.Danh_hieu_phong_tang)
                arrPara(32) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(33) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(34) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                arrPara(35) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                arrPara(36) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arrPara(37) = New OracleParameter(":CreateDate", If(obj.CreateDate = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.CreateDate)))
                ' ModifyDate is the last slot here, so the ten later fields of the SQL Server list
                ' are not sent on this branch.
                arrPara(38) = New OracleParameter(":ModifyDate", If(obj.ModifyDate = DateTime.MinValue, CObj(DBNull.Value), CObj(obj.ModifyDate)))

                ' The procedure name is the same as in the SQL Server update; only the shorter
                ' Oracle array is passed.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Update", arrPara)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes the record of one staff member by ID_can_bo.
    ''' </summary>
    Public Function Delete_HoSoChinhTri(ByVal ID_can_bo As Integer) As Integer
        Try
            ' Only the staff key is needed; no other field of the record is sent.
            If (gDBType = DBType.MSSQL) Then
                Dim arrPara(0) As SqlParameter
                ' For example, ID_can_bo 15 binds @ID_can_bo = 15, and the procedure removes the
                ' record for that key.
                arrPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' The Integer from UDB.ExecuteSP is passed through unchanged; this method does not
                ' inspect it.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Delete", arrPara)
            Else
                Dim arrPara(0) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' The Oracle path uses the same procedure name, with the single ":"-prefixed key.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_Delete", arrPara)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' True when the check procedure returns at least one row for ID_can_bo, False when it
    ''' returns none. Both the SQL Server and the Oracle path run the query.
    ''' </summary>
    Public Function CheckExist_HoSoChinhTri(ByVal ID_can_bo As Integer) As Boolean
        Try
            If (gDBType = DBType.MSSQL) Then
                Dim arrPara(0) As SqlParameter
                arrPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' This uses SelectTableSP rather than ExecuteSP, so the answer comes from the rows
                ' returned and not from an Integer.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHoSoChinhTri_CheckExist", arrPara)
                ' Only the row count matters; row contents are not read.
                If (dt.Rows.Count > 0) Then
                    ' Any count above zero means the record exists, so a procedure that returns
                    ' two rows for one key still gives True.
                    Return True
                Else : Return False
                End If
            Else
                Dim arrPara(0) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHoSoChinhTri_CheckExist", arrPara)
                ' This is the same count test on the Oracle table. The two branches differ only in
                ' parameter type and name prefix.
                If (dt.Rows.Count > 0) Then
                    Return True
                Else : Return False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds only the three personal-history fields for obj.ID_can_bo, stamped with
    ''' CreateUserName. The other record fields are not sent. Both the SQL Server and the Oracle
    ''' path call the procedure.
    ''' </summary>
    Public Function Insert_HoSoChinhTri_LichSuBanThan(ByVal obj As Entity.Entity.HoSoChinhTri) As Integer
        Try
            If (gDBType = DBType.MSSQL) Then
                ' 5 slots, 0 to 4.
                Dim arrPara(4) As SqlParameter
                ' The key comes from obj here, as in Insert_HoSoChinhTri, while the matching
                ' history update takes it as a separate argument.
                arrPara(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                arrPara(1) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(2) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(3) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                ' CreateUserName is the only stamp sent; this method passes no CreateDate.
                arrPara(4) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                ' Five parameters in all. The other fields of obj are not read by this method.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_LichSuBanThan_Insert", arrPara)
            Else
                ' The Oracle branch holds the same five slots in the same order, with ":"-prefixed
                ' names.
                Dim arrPara(4) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrPara(1) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(2) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(3) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                arrPara(4) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_LichSuBanThan_Insert", arrPara)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates only the three personal-history fields for the ID_can_bo argument, stamped with
    ''' ModifyUserName. As in Update_HoSoChinhTri, obj.ID_can_bo is not read. Both the SQL
    ''' Server and the Oracle path call the procedure.
    ''' </summary>
    Public Function Update_HoSoChinhTri_LichSuBanThan(ByVal obj As Entity.Entity.HoSoChinhTri, ByVal ID_can_bo As Integer) As Integer
        Try
            If (gDBType = DBType.MSSQL) Then
                ' Five slots, 0 to 4. The history fields sit in slots 1 to 3 just as in the
                ' history insert, so both procedures receive them at the same positions.
                Dim arrPara(4) As SqlParameter
                ' The argument, not obj.ID_can_bo, selects the row.
                arrPara(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                arrPara(1) = New SqlParameter("@Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(2) = New SqlParameter("@Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(3) = New SqlParameter("@Lich_su_ban_than3", obj.Lich_su_ban_than3)
                ' The update records ModifyUserName where the insert records CreateUserName.
                arrPara(4) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                ' No ModifyDate is passed; the user name is the only stamp sent.
                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_LichSuBanThan_Update", arrPara)
            Else
                Dim arrPara(4) As OracleParameter
                ' The Oracle branch carries the same five values in the same slots, with the
                ' argument as the key.
                arrPara(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                arrPara(1) = New OracleParameter(":Lich_su_ban_than1", obj.Lich_su_ban_than1)
                arrPara(2) = New OracleParameter(":Lich_su_ban_than2", obj.Lich_su_ban_than2)
                arrPara(3) = New OracleParameter(":Lich_su_ban_than3", obj.Lich_su_ban_than3)
                arrPara(4) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrHoSoChinhTri_LichSuBanThan_Update", arrPara)
            End If

        Catch ex As Exception
            ' The exception is rethrown to the caller, as in every method of this class.
            Throw ex
        End Try
    End Function

End Class
