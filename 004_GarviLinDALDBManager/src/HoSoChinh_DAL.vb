Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity


''' <summary>
''' Data access for staff profiles (hrHoSoChinh). Every method calls the same stored-procedure name
''' on SQL Server and Oracle. Only the parameter class and name prefix change between the two
''' branches. Errors from the database call always reach the caller, because each Catch throws
''' again.
''' </summary>
Public Class HoSoChinh_DAL

#Region "Lấy danh sách sinh nhật trong tháng"
    ''' <summary>
    ''' Loads staff whose birthday falls in the current month, for the departments in
    ''' ID_phong_ban_list. The list goes to the procedure as one string, unsplit. The procedure
    ''' decides what "current month" means.
    ''' </summary>
    Public Function Load_SinhNhat_TrongThang_List(ByVal ID_phong_ban_list As String) As DataTable
        ' Every method here has the same flow: read gDBType, build a parameter array for that
        ' provider, pass it with a procedure name to UDB, and return the result as it comes back.
        ' This method takes only the department-list string and does nothing to the DataTable that
        ' UDB.SelectTableSP returns. It adds, removes and reorders no rows before returning the
        ' table.
        Try
            ' Any gDBType value other than DBTypeEnum.MSSQL takes the Else branch, so a new
            ' database type would run the Oracle code unless this test changes.
            If gDBType = DBTypeEnum.MSSQL Then
                ' Dim p(0) declares an array with exactly one slot, index 0, which fits the single
                ' input this procedure gets. To send a second input, the bound must grow to p(1).
                ' Assigning p(1) into this array would throw IndexOutOfRangeException before any
                ' database call is made.
                Dim p(0) As SqlParameter
                ' SqlClient parameter names carry "@" and OracleClient names carry ":". Each name
                ' must match the procedure's own parameter name on that database.
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                ' The procedure name appears once in each branch as a separate literal. Renaming
                ' the procedure means editing both strings, or one database type keeps calling the
                ' old name.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_SinhNhat_TrongThang_Load_List", p)
            Else
                ' The Oracle branch declares its own p with OracleParameter elements. Each Dim p
                ' is scoped to its own branch block, so the two declarations of the same name do
                ' not clash.
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                ' Apart from the parameter class and the ":" prefix, this call is the same as the
                ' SQL Server one. The same DataTable return type reaches the caller whichever
                ' database runs.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_SinhNhat_TrongThang_Load_List", p)
            End If
        Catch ex As Exception
            ' The Catch block does no logging, wrapping or cleanup. The caller receives the same
            ' exception object that the database call raised, so handling database errors is
            ' entirely the caller's job.
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy danh sách cán bộ nhân viên đang bổ nhiệm chức vụ"
    ''' <summary>
    ''' Loads staff with a current appointment to a position, filtered by the same department-list
    ''' string as the other list loaders.
    ''' </summary>
    Public Function Load_HoSoChinh_BoNhiemChucVu_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            ' gDBType is read fresh on each call and is never stored in this class. A change to it
            ' takes effect on the very next call to any method here.
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                ' This procedure gets the department-list string under the same name,
                ' @ID_phong_ban_list, as the birthday and staff-list loaders. A caller can
                ' therefore build one list string and pass it to all three methods.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_ChucVuHienTai_Load_List", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                ' On Oracle, the same procedure name is called with the ":"-prefixed parameter.
                ' The value is the unchanged string from the caller.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_ChucVuHienTai_Load_List", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy danh sách cán bộ nhân viên"
    ''' <summary>
    ''' Loads the staff list for the departments in ID_phong_ban_list. The string is passed as
    ''' given, so an empty or Nothing list gets whatever meaning the procedure gives it.
    ''' </summary>
    Public Function Load_HoSoChinh_List(ByVal ID_phong_ban_list As String) As DataTable
        ' The three list loaders differ only in the procedure they name. Which departments the
        ' string selects, and how the string is split or parsed, is decided in the database and
        ' not in this method.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                ' The returned table's columns are whatever sp_hrHoSoChinh_Load_List selects.
                ' Changing that procedure changes what callers see, with no change needed in this
                ' class.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Load_List", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Load_List", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy hồ sơ lý lịch của một cán bộ"
    ''' <summary>
    ''' Loads the full profile of one staff member by ID_can_bo. If the ID is unknown, the table
    ''' comes back without rows rather than as an error from this method.
    ''' </summary>
    Public Function Load_HoSoChinh(ByVal ID_can_bo As Integer) As DataTable
        ' ID_can_bo is an Integer, so it always holds a value. Zero or a negative number is sent
        ' exactly as given, because this method does no range check before the call.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' The whole table from sp_hrHoSoChinh_Load is returned. This method does not pick
                ' out a single row, so a caller that expects one profile has to read it from the
                ' table itself.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' The Oracle branch sends the same Integer under ":ID_can_bo" to the same
                ' procedure name.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy mã và họ tên một cán bộ"
    ''' <summary>
    ''' Returns only the code and full name of one staff member. This is plain SQL text rather than
    ''' a stored procedure, so the same text runs on both database types without a branch.
    ''' </summary>
    Public Function Load_HoSoChinh_HoTen(ByVal ID_can_bo As Integer) As DataTable
        ' Unlike the other loaders, this method passes a complete query string to UDB.SelectTable
        ' with no parameter array. That is why it has no gDBType branch and no "@" or ":" prefix
        ' to keep in step. The result has the two columns Ma_can_bo and Ho_ten, and an ID that
        ' matches no row gives a table with zero rows.
        Try
            ' ID_can_bo is an Integer, so the text added to the query is only digits with an
            ' optional leading minus sign.
            Return UDB.SelectTable("SELECT Ma_can_bo, Ho_ten FROM hrHoSoChinh WHERE ID_can_bo=" & ID_can_bo.ToString())
        Catch ex As Exception
            ' As elsewhere in this class, a failure in the query goes back to the caller, not to a
            ' default value.
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy hồ sơ lý lịch của một cán bộ theo mã cán bộ"
    ''' <summary>
    ''' Looks up a profile by staff code (Ma_can_bo) instead of by ID, as Update_HoSoChinh_TheoMa
    ''' needs.
    ''' </summary>
    Public Function Load_HoSoChinh_TheoMa(ByVal Ma_can_bo As String) As DataTable
        ' Ma_can_bo is a String passed as given. Nothing or an empty string reaches the procedure
        ' unchanged, and no trimming or case change happens here, so " A01" and "A01" are sent as
        ' different codes.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Ma_can_bo", Ma_can_bo)
                ' The result is a table rather than a single record. Whether one code can match
                ' more than one row depends on the data and the procedure, and this method returns
                ' the table whatever its row count.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_TheoMa_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Ma_can_bo", Ma_can_bo)
                Return UDB.SelectTableSP("sp_hrHoSoChinh_TheoMa_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Lấy hồ sơ lý lịch cán bộ để in mẫu 2C"
    ''' <summary>
    ''' Loads the profile data laid out for printing form 2C (Mau2C) for one staff member.
    ''' </summary>
    Public Function Load_HoSoChinh_Print_Mau2C(ByVal ID_can_bo As Integer) As DataTable
        ' This method takes the same ID_can_bo input as Load_HoSoChinh but calls
        ' sp_hrHoSoChinh_Print_Mau2C_Load. For the same staff member, the two methods can
        ' therefore return tables with different columns, each shaped by its own procedure.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' The table goes back to the caller with no reshaping here. Any column the form 2C
                ' layout needs has to come from the procedure itself.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Print_Mau2C_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Print_Mau2C_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Thêm mới hồ sơ lý lịch cán bộ"
    ''' <summary>
    ''' Adds a new profile from obj. Returns whatever UDB.ExecuteSP returns for
    ''' sp_hrHoSoChinh_Insert.
    ''' </summary>
    Public Function Insert_HoSoChinh(ByVal obj As HoSoChinh) As Integer
        ' Neither branch binds ID_can_bo. Whatever obj.ID_can_bo holds has no effect on this
        ' insert, and only the fields listed below reach sp_hrHoSoChinh_Insert.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                ' Dim p(48) gives indexes 0 to 48, which is 49 parameters. Every slot must be
                ' filled, or an unfilled slot stays Nothing inside the array passed to ExecuteSP.
                Dim p(48) As SqlParameter
                ' The parameters follow one fixed field order: ID_phong_ban and
                ' ID_trang_thai_lam_viec, then the name fields, then the noi_sinh, que_quan,
                ' thuong_tru and noi_o groups (each a Dia_chi text plus ID_tinh and ID_huyen),
                ' then the CMND, phone, bank, BHXH and tcn fields, then the user names. The two
                ' full updates use the same order shifted by one. Keeping the order identical
                ' across all three is what keeps their index offsets valid.
                p(0) = New SqlParameter("@ID_phong_ban", obj.ID_phong_ban)
                p(1) = New SqlParameter("@ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(2) = New SqlParameter("@url_anh", obj.url_anh)
                p(3) = New SqlParameter("@Ma_can_bo", obj.Ma_can_bo)
                p(4) = New SqlParameter("@Ho_ten", obj.Ho_ten)
                p(5) = New SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
                p(6) = New SqlParameter("@Ten_goi_khac", obj.Ten_goi_khac)
                p(7) = New SqlParameter("@Bi_danh", obj.Bi_danh)
                ' A date equal to Nothing (the type's default) is sent as DBNull.Value, so the
                ' column stores NULL and not that default value. The same rule applies to
                ' Ngay_cap_CMND, Ngay_cap_so_BHXH, Ngay_tham_gia_BHXH and Ngay_cap_tcn below.
                If obj.Ngay_sinh = Nothing Then
                    p(8) = New SqlParameter("@Ngay_sinh", DBNull.Value)
                Else
                    ' In the Else branch the date is bound as it is. Any time-of-day part it holds
                    ' goes to the procedure too, and how that part is stored depends on the
                    ' procedure's own parameter type.
                    p(8) = New SqlParameter("@Ngay_sinh", obj.Ngay_sinh)
                End If
                p(9) = New SqlParameter("@Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                ' The noi_sinh group is sent as three separate values. This method does not check
                ' that ID_huyen_noi_sinh belongs to ID_tinh_noi_sinh, and the same holds for the
                ' que_quan, thuong_tru and noi_o groups below.
                p(10) = New SqlParameter("@ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(11) = New SqlParameter("@ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(12) = New SqlParameter("@Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(13) = New SqlParameter("@ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(14) = New SqlParameter("@ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(15) = New SqlParameter("@Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(16) = New SqlParameter("@ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(17) = New SqlParameter("@ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(18) = New SqlParameter("@Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(19) = New SqlParameter("@ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(20) = New SqlParameter("@ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(21) = New SqlParameter("@ID_ton_giao", obj.ID_ton_giao)
                p(22) = New SqlParameter("@ID_dan_toc", obj.ID_dan_toc)
                p(23) = New SqlParameter("@ID_quoc_tich", obj.ID_quoc_tich)
                p(24) = New SqlParameter("@ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(25) = New SqlParameter("@ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(26) = New SqlParameter("@ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                ' So_CMND is bound as received, with no format or length check. Its issue date
                ' (p(28)) and place (p(29)) are sent separately, so any of the three can be empty
                ' while the others are set.
                p(27) = New SqlParameter("@So_CMND", obj.So_CMND)
                If obj.Ngay_cap_CMND = Nothing Then
                    p(28) = New SqlParameter("@Ngay_cap_CMND", DBNull.Value)
                Else
                    p(28) = New SqlParameter("@Ngay_cap_CMND", obj.Ngay_cap_CMND)
                End If
                p(29) = New SqlParameter("@Noi_cap_CMND", obj.Noi_cap_CMND)
                p(30) = New SqlParameter("@Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(31) = New SqlParameter("@Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(32) = New SqlParameter("@Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(33) = New SqlParameter("@Email", obj.Email)
                p(34) = New SqlParameter("@So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(35) = New SqlParameter("@Ten_ngan_hang", obj.Ten_ngan_hang)
                p(36) = New SqlParameter("@Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(37) = New SqlParameter("@So_so_BHXH", obj.So_so_BHXH)
                p(38) = New SqlParameter("@Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                If obj.Ngay_cap_so_BHXH = Nothing Then
                    p(39) = New SqlParameter("@Ngay_cap_so_BHXH", DBNull.Value)
                Else
                    p(39) = New SqlParameter("@Ngay_cap_so_BHXH", obj.Ngay_cap_so_BHXH)
                End If
                ' Co_so_BHXH_khong and Tham_gia_BHXH (p(42)) are sent next to their dates but
                ' independently of them. A flag can be sent as set while its date goes as
                ' DBNull.Value, because this method enforces no agreement between them.
                p(40) = New SqlParameter("@Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                If obj.Ngay_tham_gia_BHXH = Nothing Then
                    p(41) = New SqlParameter("@Ngay_tham_gia_BHXH", DBNull.Value)
                Else
                    p(41) = New SqlParameter("@Ngay_tham_gia_BHXH", obj.Ngay_tham_gia_BHXH)
                End If
                p(42) = New SqlParameter("@Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(43) = New SqlParameter("@Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(44) = New SqlParameter("@Ma_so_tcn", obj.Ma_so_tcn)
                If obj.Ngay_cap_tcn = Nothing Then
                    p(45) = New SqlParameter("@Ngay_cap_tcn", DBNull.Value)
                Else
                    p(45) = New SqlParameter("@Ngay_cap_tcn", obj.Ngay_cap_tcn)
                End If
                p(46) = New SqlParameter("@Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                ' Both user names are sent on insert, so the procedure can fill its creator and
                ' modifier fields from the first save.
                p(47) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(48) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' ExecuteSP's result is returned as this function's Integer unchanged. What the
                ' number means for sp_hrHoSoChinh_Insert is fixed by UDB and the procedure, not by
                ' any check here.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Insert", p)
            Else
                ' Dim p(46) gives 47 parameters, indexes 0 to 46. That is the same field list as
                ' the SQL Server branch without CreateUserName and ModifyUserName.
                Dim p(46) As OracleParameter
                ' On the Oracle side, p(0) through p(46) hold the same fields at the same indexes
                ' as p(0) through p(46) in the SQL Server branch. A field's index is therefore the
                ' same on both databases for insert. Only the two trailing user-name slots are
                ' missing here.
                p(0) = New OracleParameter(":ID_phong_ban", obj.ID_phong_ban)
                p(1) = New OracleParameter(":ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(2) = New OracleParameter(":url_anh", obj.url_anh)
                p(3) = New OracleParameter(":Ma_can_bo", obj.Ma_can_bo)
                p(4) = New OracleParameter(":Ho_ten", obj.Ho_ten)
                p(5) = New OracleParameter(":ID_gioi_tinh", obj.ID_gioi_tinh)
                p(6) = New OracleParameter(":Ten_goi_khac", obj.Ten_goi_khac)
                p(7) = New OracleParameter(":Bi_danh", obj.Bi_danh)
                ' A date equal to Nothing is sent as DBNull.Value, as in the SQL Server branch.
                ' The same holds for every date below.
                p(8) = New OracleParameter(":Ngay_sinh", If(obj.Ngay_sinh = Nothing, DBNull.Value, CObj(obj.Ngay_sinh)))
                p(9) = New OracleParameter(":Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                p(10) = New OracleParameter(":ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(11) = New OracleParameter(":ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(12) = New OracleParameter(":Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(13) = New OracleParameter(":ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(14) = New OracleParameter(":ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(15) = New OracleParameter(":Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(16) = New OracleParameter(":ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(17) = New OracleParameter(":ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(18) = New OracleParameter(":Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(19) = New OracleParameter(":ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(20) = New OracleParameter(":ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(21) = New OracleParameter(":ID_ton_giao", obj.ID_ton_giao)
                p(22) = New OracleParameter(":ID_dan_toc", obj.ID_dan_toc)
                p(23) = New OracleParameter(":ID_quoc_tich", obj.ID_quoc_tich)
                p(24) = New OracleParameter(":ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(25) = New OracleParameter(":ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(26) = New OracleParameter(":ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                p(27) = New OracleParameter(":So_CMND", obj.So_CMND)
                ' CObj is needed inside the If operator because DBNull and the date value share no
                ' narrower common type. With CObj, both arms are Object, and the constructor
                ' receives an Object either way.
                p(28) = New OracleParameter(":Ngay_cap_CMND", If(obj.Ngay_cap_CMND = Nothing, DBNull.Value, CObj(obj.Ngay_cap_CMND)))
                p(29) = New OracleParameter(":Noi_cap_CMND", obj.Noi_cap_CMND)
                p(30) = New OracleParameter(":Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(31) = New OracleParameter(":Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(32) = New OracleParameter(":Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(33) = New OracleParameter(":Email", obj.Email)
                p(34) = New OracleParameter(":So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(35) = New OracleParameter(":Ten_ngan_hang", obj.Ten_ngan_hang)
                p(36) = New OracleParameter(":Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(37) = New OracleParameter(":So_so_BHXH", obj.So_so_BHXH)
                p(38) = New OracleParameter(":Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                p(39) = New OracleParameter(":Ngay_cap_so_BHXH", If(obj.Ngay_cap_so_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_cap_so_BHXH)))
                p(40) = New OracleParameter(":Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                p(41) = New OracleParameter(":Ngay_tham_gia_BHXH", If(obj.Ngay_tham_gia_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_tham_gia_BHXH)))
                p(42) = New OracleParameter(":Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(43) = New OracleParameter(":Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(44) = New OracleParameter(":Ma_so_tcn", obj.Ma_so_tcn)
                p(45) = New OracleParameter(":Ngay_cap_tcn", If(obj.Ngay_cap_tcn = Nothing, DBNull.Value, CObj(obj.Ngay_cap_tcn)))
                p(46) = New OracleParameter(":Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                ' The same procedure name is called as in the SQL Server branch, but with 47
                ' inputs instead of 49. On Oracle, sp_hrHoSoChinh_Insert receives no user names
                ' from this method.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Insert", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Cập nhật tất cả thông tin hồ sơ lý lịch cán bộ"
    ''' <summary>
    ''' Overwrites every profile field of the record named by the ID_can_bo argument with the values
    ''' in obj.
    ''' </summary>
    Public Function Update_HoSoChinh(ByVal obj As HoSoChinh, ByVal ID_can_bo As Integer) As Integer
        ' The record to change comes only from the separate ID_can_bo argument. The rest of obj is
        ' sent field by field, so every column listed below is overwritten, including those the
        ' caller left at their defaults.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                ' Dim p(49) gives 50 parameters: ID_can_bo first, then the 49 insert fields, each
                ' moved up by one index. Example: Ngay_sinh is p(8) on insert and p(9) here.
                Dim p(49) As SqlParameter
                ' The ID_can_bo argument is bound here, not obj.ID_can_bo. The two need not agree,
                ' and the argument decides which record changes.
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' From p(1) on, the list matches Insert's list from p(0) on, field for field. A
                ' field added to Insert needs adding here at its Insert index plus one. For
                ' example, Ma_can_bo is p(3) in Insert and p(4) here.
                p(1) = New SqlParameter("@ID_phong_ban", obj.ID_phong_ban)
                p(2) = New SqlParameter("@ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(3) = New SqlParameter("@url_anh", obj.url_anh)
                p(4) = New SqlParameter("@Ma_can_bo", obj.Ma_can_bo)
                p(5) = New SqlParameter("@Ho_ten", obj.Ho_ten)
                p(6) = New SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
                p(7) = New SqlParameter("@Ten_goi_khac", obj.Ten_goi_khac)
                p(8) = New SqlParameter("@Bi_danh", obj.Bi_danh)
                ' Same Nothing-to-DBNull rule as on insert, for the same five dates.
                If obj.Ngay_sinh = Nothing Then
                    p(9) = New SqlParameter("@Ngay_sinh", DBNull.Value)
                Else
                    p(9) = New SqlParameter("@Ngay_sinh", obj.Ngay_sinh)
                End If
                p(10) = New SqlParameter("@Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                p(11) = New SqlParameter("@ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(12) = New SqlParameter("@ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(13) = New SqlParameter("@Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(14) = New SqlParameter("@ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(15) = New SqlParameter("@ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(16) = New SqlParameter("@Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(17) = New SqlParameter("@ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(18) = New SqlParameter("@ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(19) = New SqlParameter("@Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(20) = New SqlParameter("@ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(21) = New SqlParameter("@ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(22) = New SqlParameter("@ID_ton_giao", obj.ID_ton_giao)
                p(23) = New SqlParameter("@ID_dan_toc", obj.ID_dan_toc)
                p(24) = New SqlParameter("@ID_quoc_tich", obj.ID_quoc_tich)
                p(25) = New SqlParameter("@ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(26) = New SqlParameter("@ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(27) = New SqlParameter("@ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                p(28) = New SqlParameter("@So_CMND", obj.So_CMND)
                If obj.Ngay_cap_CMND = Nothing Then
                    p(29) = New SqlParameter("@Ngay_cap_CMND", DBNull.Value)
                Else
                    p(29) = New SqlParameter("@Ngay_cap_CMND", obj.Ngay_cap_CMND)
                End If
                p(30) = New SqlParameter("@Noi_cap_CMND", obj.Noi_cap_CMND)
                p(31) = New SqlParameter("@Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(32) = New SqlParameter("@Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(33) = New SqlParameter("@Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(34) = New SqlParameter("@Email", obj.Email)
                p(35) = New SqlParameter("@So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(36) = New SqlParameter("@Ten_ngan_hang", obj.Ten_ngan_hang)
                p(37) = New SqlParameter("@Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(38) = New SqlParameter("@So_so_BHXH", obj.So_so_BHXH)
                p(39) = New SqlParameter("@Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                If obj.Ngay_cap_so_BHXH = Nothing Then
                    p(40) = New SqlParameter("@Ngay_cap_so_BHXH", DBNull.Value)
                Else
                    p(40) = New SqlParameter("@Ngay_cap_so_BHXH", obj.Ngay_cap_so_BHXH)
                End If
                p(41) = New SqlParameter("@Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                If obj.Ngay_tham_gia_BHXH = Nothing Then
                    p(42) = New SqlParameter("@Ngay_tham_gia_BHXH", DBNull.Value)
                Else
                    p(42) = New SqlParameter("@Ngay_tham_gia_BHXH", obj.Ngay_tham_gia_BHXH)
                End If
                p(43) = New SqlParameter("@Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(44) = New SqlParameter("@Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(45) = New SqlParameter("@Ma_so_tcn", obj.Ma_so_tcn)
                If obj.Ngay_cap_tcn = Nothing Then
                    p(46) = New SqlParameter("@Ngay_cap_tcn", DBNull.Value)
                Else
                    p(46) = New SqlParameter("@Ngay_cap_tcn", obj.Ngay_cap_tcn)
                End If
                p(47) = New SqlParameter("@Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                ' CreateUserName is sent on update too. The procedure decides whether to store it
                ' or ignore it.
                p(48) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(49) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' Returns ExecuteSP's Integer unchanged. An ID_can_bo that matches no record
                ' raises no error in this method, and whatever number comes back in that case is
                ' passed to the caller.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update", p)
            Else
                ' Dim p(47) gives 48 parameters: ID_can_bo plus the 47 Oracle insert fields, with
                ' no user names.
                Dim p(47) As OracleParameter
                ' The Oracle branch also binds the ID_can_bo argument and not obj.ID_can_bo, so on
                ' both databases the argument picks the target record.
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":ID_phong_ban", obj.ID_phong_ban)
                p(2) = New OracleParameter(":ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(3) = New OracleParameter(":url_anh", obj.url_anh)
                p(4) = New OracleParameter(":Ma_can_bo", obj.Ma_can_bo)
                p(5) = New OracleParameter(":Ho_ten", obj.Ho_ten)
                p(6) = New OracleParameter(":ID_gioi_tinh", obj.ID_gioi_tinh)
                p(7) = New OracleParameter(":Ten_goi_khac", obj.Ten_goi_khac)
                p(8) = New OracleParameter(":Bi_danh", obj.Bi_danh)
                ' Every date in this branch uses the If operator with CObj, as in Insert. A date
                ' equal to Nothing is bound as DBNull.Value on Oracle just as on SQL Server.
                p(9) = New OracleParameter(":Ngay_sinh", If(obj.Ngay_sinh = Nothing, DBNull.Value, CObj(obj.Ngay_sinh)))
                p(10) = New OracleParameter(":Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                p(11) = New OracleParameter(":ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(12) = New OracleParameter(":ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(13) = New OracleParameter(":Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(14) = New OracleParameter(":ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(15) = New OracleParameter(":ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(16) = New OracleParameter(":Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(17) = New OracleParameter(":ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(18) = New OracleParameter(":ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(19) = New OracleParameter(":Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(20) = New OracleParameter(":ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(21) = New OracleParameter(":ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(22) = New OracleParameter(":ID_ton_giao", obj.ID_ton_giao)
                p(23) = New OracleParameter(":ID_dan_toc", obj.ID_dan_toc)
                p(24) = New OracleParameter(":ID_quoc_tich", obj.ID_quoc_tich)
                p(25) = New OracleParameter(":ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(26) = New OracleParameter(":ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(27) = New OracleParameter(":ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                p(28) = New OracleParameter(":So_CMND", obj.So_CMND)
                p(29) = New OracleParameter(":Ngay_cap_CMND", If(obj.Ngay_cap_CMND = Nothing, DBNull.Value, CObj(obj.Ngay_cap_CMND)))
                p(30) = New OracleParameter(":Noi_cap_CMND", obj.Noi_cap_CMND)
                p(31) = New OracleParameter(":Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(32) = New OracleParameter(":Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(33) = New OracleParameter(":Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(34) = New OracleParameter(":Email", obj.Email)
                p(35) = New OracleParameter(":So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(36) = New OracleParameter(":Ten_ngan_hang", obj.Ten_ngan_hang)
                p(37) = New OracleParameter(":Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(38) = New OracleParameter(":So_so_BHXH", obj.So_so_BHXH)
                p(39) = New OracleParameter(":Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                p(40) = New OracleParameter(":Ngay_cap_so_BHXH", If(obj.Ngay_cap_so_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_cap_so_BHXH)))
                p(41) = New OracleParameter(":Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                p(42) = New OracleParameter(":Ngay_tham_gia_BHXH", If(obj.Ngay_tham_gia_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_tham_gia_BHXH)))
                p(43) = New OracleParameter(":Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(44) = New OracleParameter(":Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(45) = New OracleParameter(":Ma_so_tcn", obj.Ma_so_tcn)
                p(46) = New OracleParameter(":Ngay_cap_tcn", If(obj.Ngay_cap_tcn = Nothing, DBNull.Value, CObj(obj.Ngay_cap_tcn)))
                p(47) = New OracleParameter(":Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                ' Here p(1) through p(47) equal the Oracle insert's p(0) through p(46). Example:
                ' Don_vi_quan_ly_tcn is p(46) on Oracle insert and p(47) here.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "CẬP NHẬT THÔNG TIN KÊ KHAI TÀI SẢN"
    ''' <summary>
    ''' Sets the asset-declaration flag and its note for one staff member, with
    ''' sp_hrHoSoChinh_KeKhaiTaiSan_Update.
    ''' </summary>
    Public Function Update_HoSoChinh_KeKhaiTaiSan(ByVal ID_can_bo As Integer, ByVal Ke_khai_tai_san As Boolean, ByVal Ghi_chu_ke_khai_tai_san As String) As Integer
        ' This method sends three inputs and no ModifyUserName, unlike
        ' Update_HoSoChinh_TrangThaiLamViec and Update_HoSoChinh_ThuyenChuyen, which each pass a
        ' modifying user.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' The note at p(2) is sent even when Ke_khai_tai_san is False. The flag and the
                ' note go in the same call, so both are set together by the procedure.
                p(1) = New SqlParameter("@Ke_khai_tai_san", Ke_khai_tai_san)
                p(2) = New SqlParameter("@Ghi_chu_ke_khai_tai_san", Ghi_chu_ke_khai_tai_san)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_KeKhaiTaiSan_Update", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":Ke_khai_tai_san", Ke_khai_tai_san)
                p(2) = New OracleParameter(":Ghi_chu_ke_khai_tai_san", Ghi_chu_ke_khai_tai_san)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_KeKhaiTaiSan_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Cập nhật tất cả thông tin hồ sơ lý lịch cán bộ theo mã"
    ''' <summary>
    ''' Same full update as Update_HoSoChinh, but the record ID comes from obj itself, and the call
    ''' runs sp_hrHoSoChinh_Update_TheoMa.
    ''' </summary>
    Public Function Update_HoSoChinh_TheoMa(ByVal obj As HoSoChinh) As Integer
        ' The array layout is the same as in Update_HoSoChinh: 50 SqlParameter slots or 48
        ' OracleParameter slots, with the same names at the same indexes. Only the source of the
        ' ID and the procedure name differ. A change to the field list therefore has to be made in
        ' Insert, Update_HoSoChinh and this method.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(49) As SqlParameter
                ' obj.ID_can_bo must already be set by the caller, for example from a row loaded
                ' with Load_HoSoChinh_TheoMa. A default 0 is sent unchanged.
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_phong_ban", obj.ID_phong_ban)
                p(2) = New SqlParameter("@ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(3) = New SqlParameter("@url_anh", obj.url_anh)
                p(4) = New SqlParameter("@Ma_can_bo", obj.Ma_can_bo)
                ' Ma_can_bo goes at p(4) together with ID_can_bo at p(0). The procedure receives
                ' both the code and the ID and can match the row on either one.
                p(5) = New SqlParameter("@Ho_ten", obj.Ho_ten)
                p(6) = New SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
                p(7) = New SqlParameter("@Ten_goi_khac", obj.Ten_goi_khac)
                p(8) = New SqlParameter("@Bi_danh", obj.Bi_danh)
                If obj.Ngay_sinh = Nothing Then
                    p(9) = New SqlParameter("@Ngay_sinh", DBNull.Value)
                Else
                    p(9) = New SqlParameter("@Ngay_sinh", obj.Ngay_sinh)
                End If
                p(10) = New SqlParameter("@Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                p(11) = New SqlParameter("@ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(12) = New SqlParameter("@ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(13) = New SqlParameter("@Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(14) = New SqlParameter("@ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(15) = New SqlParameter("@ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(16) = New SqlParameter("@Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(17) = New SqlParameter("@ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(18) = New SqlParameter("@ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(19) = New SqlParameter("@Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(20) = New SqlParameter("@ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(21) = New SqlParameter("@ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(22) = New SqlParameter("@ID_ton_giao", obj.ID_ton_giao)
                p(23) = New SqlParameter("@ID_dan_toc", obj.ID_dan_toc)
                p(24) = New SqlParameter("@ID_quoc_tich", obj.ID_quoc_tich)
                p(25) = New SqlParameter("@ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(26) = New SqlParameter("@ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(27) = New SqlParameter("@ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                p(28) = New SqlParameter("@So_CMND", obj.So_CMND)
                If obj.Ngay_cap_CMND = Nothing Then
                    p(29) = New SqlParameter("@Ngay_cap_CMND", DBNull.Value)
                Else
                    p(29) = New SqlParameter("@Ngay_cap_CMND", obj.Ngay_cap_CMND)
                End If
                p(30) = New SqlParameter("@Noi_cap_CMND", obj.Noi_cap_CMND)
                p(31) = New SqlParameter("@Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(32) = New SqlParameter("@Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(33) = New SqlParameter("@Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(34) = New SqlParameter("@Email", obj.Email)
                p(35) = New SqlParameter("@So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(36) = New SqlParameter("@Ten_ngan_hang", obj.Ten_ngan_hang)
                p(37) = New SqlParameter("@Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(38) = New SqlParameter("@So_so_BHXH", obj.So_so_BHXH)
                p(39) = New SqlParameter("@Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                If obj.Ngay_cap_so_BHXH = Nothing Then
                    p(40) = New SqlParameter("@Ngay_cap_so_BHXH", DBNull.Value)
                Else
                    p(40) = New SqlParameter("@Ngay_cap_so_BHXH", obj.Ngay_cap_so_BHXH)
                End If
                p(41) = New SqlParameter("@Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                If obj.Ngay_tham_gia_BHXH = Nothing Then
                    p(42) = New SqlParameter("@Ngay_tham_gia_BHXH", DBNull.Value)
                Else
                    p(42) = New SqlParameter("@Ngay_tham_gia_BHXH", obj.Ngay_tham_gia_BHXH)
                End If
                p(43) = New SqlParameter("@Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(44) = New SqlParameter("@Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(45) = New SqlParameter("@Ma_so_tcn", obj.Ma_so_tcn)
                If obj.Ngay_cap_tcn = Nothing Then
                    p(46) = New SqlParameter("@Ngay_cap_tcn", DBNull.Value)
                Else
                    p(46) = New SqlParameter("@Ngay_cap_tcn", obj.Ngay_cap_tcn)
                End If
                p(47) = New SqlParameter("@Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                p(48) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(49) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' sp_hrHoSoChinh_Update_TheoMa receives the full 50-parameter list, and its
                ' Integer result goes back to the caller unchanged.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_TheoMa", p)
            Else
                Dim p(47) As OracleParameter
                ' The Oracle branch takes the ID from obj as well, not from a separate argument. A
                ' caller therefore fills obj.ID_can_bo before calling on either database.
                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":ID_phong_ban", obj.ID_phong_ban)
                p(2) = New OracleParameter(":ID_trang_thai_lam_viec", obj.ID_trang_thai_lam_viec)
                p(3) = New OracleParameter(":url_anh", obj.url_anh)
                p(4) = New OracleParameter(":Ma_can_bo", obj.Ma_can_bo)
                p(5) = New OracleParameter(":Ho_ten", obj.Ho_ten)
                p(6) = New OracleParameter(":ID_gioi_tinh", obj.ID_gioi_tinh)
                p(7) = New OracleParameter(":Ten_goi_khac", obj.Ten_goi_khac)
                p(8) = New OracleParameter(":Bi_danh", obj.Bi_danh)
                p(9) = New OracleParameter(":Ngay_sinh", If(obj.Ngay_sinh = Nothing, DBNull.Value, CObj(obj.Ngay_sinh)))
                p(10) = New OracleParameter(":Dia_chi_noi_sinh", obj.Dia_chi_noi_sinh)
                p(11) = New OracleParameter(":ID_tinh_noi_sinh", obj.ID_tinh_noi_sinh)
                p(12) = New OracleParameter(":ID_huyen_noi_sinh", obj.ID_huyen_noi_sinh)
                p(13) = New OracleParameter(":Dia_chi_que_quan", obj.Dia_chi_que_quan)
                p(14) = New OracleParameter(":ID_tinh_que_quan", obj.ID_tinh_que_quan)
                p(15) = New OracleParameter(":ID_huyen_que_quan", obj.ID_huyen_que_quan)
                p(16) = New OracleParameter(":Dia_chi_thuong_tru", obj.Dia_chi_thuong_tru)
                p(17) = New OracleParameter(":ID_tinh_thuong_tru", obj.ID_tinh_thuong_tru)
                p(18) = New OracleParameter(":ID_huyen_thuong_tru", obj.ID_huyen_thuong_tru)
                p(19) = New OracleParameter(":Dia_chi_noi_o", obj.Dia_chi_noi_o)
                p(20) = New OracleParameter(":ID_tinh_noi_o", obj.ID_tinh_noi_o)
                p(21) = New OracleParameter(":ID_huyen_noi_o", obj.ID_huyen_noi_o)
                p(22) = New OracleParameter(":ID_ton_giao", obj.ID_ton_giao)
                p(23) = New OracleParameter(":ID_dan_toc", obj.ID_dan_toc)
                p(24) = New OracleParameter(":ID_quoc_tich", obj.ID_quoc_tich)
                p(25) = New OracleParameter(":ID_tinh_trang_hon_nhan", obj.ID_tinh_trang_hon_nhan)
                p(26) = New OracleParameter(":ID_thanh_phan_gia_dinh", obj.ID_thanh_phan_gia_dinh)
                p(27) = New OracleParameter(":ID_thanh_phan_ban_than", obj.ID_thanh_phan_ban_than)
                p(28) = New OracleParameter(":So_CMND", obj.So_CMND)
                p(29) = New OracleParameter(":Ngay_cap_CMND", If(obj.Ngay_cap_CMND = Nothing, DBNull.Value, CObj(obj.Ngay_cap_CMND)))
                p(30) = New OracleParameter(":Noi_cap_CMND", obj.Noi_cap_CMND)
                p(31) = New OracleParameter(":Dien_thoai_di_dong", obj.Dien_thoai_di_dong)
                p(32) = New OracleParameter(":Dien_thoai_nha_rieng", obj.Dien_thoai_nha_rieng)
                p(33) = New OracleParameter(":Dien_thoai_co_quan", obj.Dien_thoai_co_quan)
                p(34) = New OracleParameter(":Email", obj.Email)
                p(35) = New OracleParameter(":So_tai_khoan_ngan_hang", obj.So_tai_khoan_ngan_hang)
                p(36) = New OracleParameter(":Ten_ngan_hang", obj.Ten_ngan_hang)
                p(37) = New OracleParameter(":Chi_nhanh_ngan_hang", obj.Chi_nhanh_ngan_hang)
                p(38) = New OracleParameter(":So_so_BHXH", obj.So_so_BHXH)
                p(39) = New OracleParameter(":Noi_cap_so_BHXH", obj.Noi_cap_so_BHXH)
                p(40) = New OracleParameter(":Ngay_cap_so_BHXH", If(obj.Ngay_cap_so_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_cap_so_BHXH)))
                p(41) = New OracleParameter(":Co_so_BHXH_khong", obj.Co_so_BHXH_khong)
                p(42) = New OracleParameter(":Ngay_tham_gia_BHXH", If(obj.Ngay_tham_gia_BHXH = Nothing, DBNull.Value, CObj(obj.Ngay_tham_gia_BHXH)))
                p(43) = New OracleParameter(":Tham_gia_BHXH", obj.Tham_gia_BHXH)
                p(44) = New OracleParameter(":Ghi_chu_BHXH", obj.Ghi_chu_BHXH)
                p(45) = New OracleParameter(":Ma_so_tcn", obj.Ma_so_tcn)
                p(46) = New OracleParameter(":Ngay_cap_tcn", If(obj.Ngay_cap_tcn = Nothing, DBNull.Value, CObj(obj.Ngay_cap_tcn)))
                p(47) = New OracleParameter(":Don_vi_quan_ly_tcn", obj.Don_vi_quan_ly_tcn)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_TheoMa", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Cập nhật trạng thái làm việc của cán bộ"
    ''' <summary>
    ''' Records a work-status change taken from a decision (QuyetDinh). Only the staff ID, the new
    ''' status and the modifying user are sent; other decision fields are not used here.
    ''' </summary>
    Public Function Update_HoSoChinh_TrangThaiLamViec(ByVal objQuyetDinh As QuyetDinh) As Integer
        ' Only three properties of objQuyetDinh are read. If objQuyetDinh is Nothing, reading its
        ' ID_can_bo raises NullReferenceException, and the Catch passes it on to the caller.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", objQuyetDinh.ID_can_bo)
                ' The decision's new status (ID_trang_thai_lam_viec_moi) is bound under the
                ' profile's column name @ID_trang_thai_lam_viec.
                p(1) = New SqlParameter("@ID_trang_thai_lam_viec", objQuyetDinh.ID_trang_thai_lam_viec_moi)
                ' The modifying user comes from the decision object, not from a HoSoChinh profile.
                ' The caller has to set objQuyetDinh.ModifyUserName before this call.
                p(2) = New SqlParameter("@ModifyUserName", objQuyetDinh.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_TrangThaiLamViec", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", objQuyetDinh.ID_can_bo)
                p(1) = New OracleParameter(":ID_trang_thai_lam_viec", objQuyetDinh.ID_trang_thai_lam_viec_moi)
                p(2) = New OracleParameter(":ModifyUserName", objQuyetDinh.ModifyUserName)
                ' The Oracle branch maps the same three decision properties to the same names with
                ' ":" prefixes, including the renaming of ID_trang_thai_lam_viec_moi.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_TrangThaiLamViec", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Thuyên chuyển cán bộ"
    ''' <summary>
    ''' Moves a staff member to the decision's new department (ID_phong_ban_moi). Only the ID, the
    ''' new department and the modifying user are sent.
    ''' </summary>
    Public Function Update_HoSoChinh_ThuyenChuyen(ByVal objQuyetDinh As QuyetDinh) As Integer
        ' Unlike Update_HoSoChinh_TrangThaiLamViec, this method keeps the _moi suffix in the
        ' parameter name (@ID_phong_ban_moi) instead of mapping it to the profile's column name.
        ' Each name has to match its own procedure exactly.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", objQuyetDinh.ID_can_bo)
                p(1) = New SqlParameter("@ID_phong_ban_moi", objQuyetDinh.ID_phong_ban_moi)
                p(2) = New SqlParameter("@ModifyUserName", objQuyetDinh.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_ThuyenChuyen", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", objQuyetDinh.ID_can_bo)
                p(1) = New OracleParameter(":ID_phong_ban_moi", objQuyetDinh.ID_phong_ban_moi)
                p(2) = New OracleParameter(":ModifyUserName", objQuyetDinh.ModifyUserName)
                ' sp_hrHoSoChinh_Update_ThuyenChuyen receives the department as ID_phong_ban_moi
                ' on Oracle too. The result is ExecuteSP's Integer unchanged.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Update_ThuyenChuyen", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Cập nhật tài khoản đăng nhập"
    ''' <summary>
    ''' Sets the login user name and password for one staff member. Both values are bound exactly as
    ''' received, with no trimming or other change in this method.
    ''' </summary>
    Public Function Update_TaiKhoanDangNhap(ByVal ID_can_bo As Integer, ByVal UserName As String, ByVal PassWord As String) As Integer
        ' UserName and PassWord go to the procedure in a single call. This method offers no way to
        ' change one without sending the other.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                p(1) = New SqlParameter("@UserName", UserName)
                p(2) = New SqlParameter("@PassWord", PassWord)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_TaiKhoanDangNhap_Update", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":UserName", UserName)
                p(2) = New OracleParameter(":PassWord", PassWord)
                ' The Oracle branch binds the same two strings under ":UserName" and ":PassWord"
                ' to the same procedure name.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_TaiKhoanDangNhap_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Xóa hồ sơ lý lịch cán bộ"
    ''' <summary>
    ''' Deletes one profile by ID_can_bo. Any handling of related records is left to
    ''' sp_hrHoSoChinh_Delete.
    ''' </summary>
    Public Function Delete_HoSoChinh(ByVal ID_can_bo As Integer) As Integer
        ' Only the ID is sent. An ID with no matching profile raises no error in this method, and
        ' ExecuteSP's Integer for that case is returned unchanged.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' On Oracle, the same procedure name is called with the same single ID.
                Return UDB.ExecuteSP("sp_hrHoSoChinh_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Kiểm tra trùng mã cán bộ"
    ''' <summary>
    ''' Returns True when the procedure reports that Ma_can_bo is already in use. ID_can_bo is
    ''' passed along with the code, so the procedure can tell the record being edited apart from
    ''' others.
    ''' </summary>
    Public Function CheckExist_MaCanBo(ByVal Ma_can_bo As String, ByVal ID_can_bo As Integer) As Boolean
        ' This check runs through SelectTableSP and not ExecuteSP, because its answer comes from
        ' the rows returned, not from an Integer result.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(1) As SqlParameter
                p(0) = New SqlParameter("@Ma_can_bo", Ma_can_bo)
                p(1) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHoSoChinh_CheckExist_MaCanbo", p)
                ' On SQL Server and Oracle alike, the answer is whether any row comes back. The
                ' row's content is never read, so one row and many rows both mean True.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim p(1) As OracleParameter
                p(0) = New OracleParameter(":Ma_can_bo", Ma_can_bo)
                p(1) = New OracleParameter(":ID_can_bo", ID_can_bo)
                ' Rows.Count > 0 is already a Boolean. This single line and the SQL Server
                ' branch's If/Else return the same value for the same table. Example: a table with
                ' 0 rows gives False, and a table with 1 or 3 rows gives True.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_CheckExist_MaCanbo", p).Rows.Count > 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Duplicate check used on import. Only the staff code is sent, with no record ID, unlike
    ''' CheckExist_MaCanBo.
    ''' </summary>
    Public Function Import_CheckExist_MaCanBo(ByVal Ma_can_bo As String) As Boolean
        ' No record ID is sent, so the procedure has no record to leave out of the check. A code
        ' held by any profile, one or several, makes this method return True.
        Try
            If gDBType = DBTypeEnum.MSSQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@Ma_can_bo", Ma_can_bo)
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrHoSoChinh_Import_CheckExist_MaCanbo", p)
                ' As in CheckExist_MaCanBo, any returned row means the code exists, and no rows
                ' means it does not.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":Ma_can_bo", Ma_can_bo)
                ' The Oracle branch gives the same answer as the SQL Server one in a single
                ' expression. Any row means the code is taken, and zero rows means it is free.
                Return UDB.SelectTableSP("sp_hrHoSoChinh_Import_CheckExist_MaCanbo", p).Rows.Count > 0
            End If
        Catch ex As Exception
            ' The check itself raises no error for a free code. Only a failing database call
            ' reaches the caller as an exception, rather than as a False result.
            Throw ex
        End Try
    End Function
#End Region

End Class
