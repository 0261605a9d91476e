' Gives the rest of the program one call per admissions-record operation, and each call runs a SQL
' Server stored procedure or a single UPDATE statement and returns the result. Calls with
' parameters build an array of SqlParameter objects whose names must match the procedure's own
' parameter names. The array then goes to UDB.SelectTableSP when rows are expected, UDB.ExecuteSP
' or UDB.ExecuteScalar for writes and checks, or UDB.Execute for plain SQL text. The class has no
' fields, so no state is shared between calls and they can run in any order. Each method's catch
' block only rethrows, so any failure inside UDB reaches the caller.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports System.Globalization
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

''' <summary>
''' Each method builds everything it sends from its arguments alone. Any instance behaves like any
''' other, and a new one can be made for each call without losing anything.
''' </summary>
Public Class HoSoTuyenSinh_DAL
    ''' <summary>
    ''' Returns the rows that sp_svHoSoTuyenSinh_XetTuyen_DiemHocBa yields for one intake year and
    ''' one admission major. The procedure decides which columns come back.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_XetTuyen_DiemHocBa(ByVal Nam_tuyen_sinh As Integer, _
                                                    ByVal ID_nganh_tuyen_sinh As Integer) As DataTable
        Try
            ' In VB, Dim ArrParam(1) declares upper bound 1, so the array has two slots, 0 and 1.
            ' Every declared slot is filled before the call, and an unfilled one would stay
            ' Nothing.
            Dim ArrParam(1) As SqlClient.SqlParameter
            ' CObj boxes the value so the (name, value) constructor is used. SqlClient then infers
            ' the SQL type from the runtime type: Integer becomes Int, String becomes NVarChar,
            ' Double becomes Float and DateTime becomes DateTime.
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(1) = New SqlClient.SqlParameter("@ID_nganh_tuyen_sinh", CObj(ID_nganh_tuyen_sinh))

            ' The procedure name is passed as text, so renaming the procedure in the database
            ' means changing this string too.
            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_DiemHocBa", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoTuyenSinh_XetTuyen_KhuVuc_UuTien(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_KhuVuc_UuTien", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoTuyenSinh_XetTuyen_DoiTuong_UuTien(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_DoiTuong_UuTien", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the result of the registration-load procedure for one intake year. The shape of each
    ''' row is set by the procedure.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_XetTuyen_NguyenVong_DangKy(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_NguyenVong_DangKy", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoTuyenSinh_XetTuyen_NganhTuyenSinh(ByVal ID_he As Integer, ByVal Nam_tuyen_sinh As Integer, ByVal Dot_xet As Integer) As DataTable
        Try
            ' Three slots, 0 to 2, for the year, the system ID and the round number.
            Dim ArrParam(2) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(1) = New SqlClient.SqlParameter("@ID_he", CObj(ID_he))
            ArrParam(2) = New SqlClient.SqlParameter("@Dot_xet", CObj(Dot_xet))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_XetTuyen_Nganh_TuyenSinh", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Despite the Transfer name, this is run through SelectTableSP, so the caller gets back
    ''' whatever table the procedure selects after doing its work.
    ''' </summary>
    Public Function Transfer_HoSoTuyenSinh(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_Transfer", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This mirrors Transfer_HoSoTuyenSinh with a different procedure and the same single year
    ''' parameter. The suffix HVCTQGHCM is kept exactly as the procedure name spells it.
    ''' </summary>
    Public Function Transfer_HoSoTuyenSinh_HVCTQGHCM(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_HVCTQGHCM_Transfer", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the HVCTQGHCM list for one year from its own procedure, separate from the general
    ''' list that Load_HoSoTuyenSinh_List returns.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_List_HVCTQGHCM(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_Load_HVCTQGHCM", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_HoSoTuyenSinh_List(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_Load_List", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This reads from the registration side (sp_svTuyenSinhDangKyXetTuyen_...) rather than from
    ''' svHoSoTuyenSinh procedures, though it is keyed by the same year.
    ''' </summary>
    Public Function Load_TuyenSinhDangKyXetTuyen_List(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))

            Return UDB.SelectTableSP("sp_svTuyenSinhDangKyXetTuyen_Load_XetTuyen", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This sends a record ID, a value and nv to the approval procedure. It returns the procedure's
    ''' result set as a DataTable rather than an affected-row count, unlike the other Update
    ''' methods.
    ''' </summary>
    Public Function Update_Approved_HoSoTuyenSinh(ByVal Ho_so_id As Integer, ByVal Value As Integer, ByVal nv As Integer) As DataTable
        Try
            Dim ArrParam(2) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Ho_so_id", CObj(Ho_so_id))
            ' The method argument is named Value, but the procedure parameter is @val, and the
            ' procedure only knows the latter name.
            ArrParam(1) = New SqlClient.SqlParameter("@val", CObj(Value))
            ArrParam(2) = New SqlClient.SqlParameter("@nv", CObj(nv))

            Return UDB.SelectTableSP("sp_svHoSoTuyenSinh_Update_Approved", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds an admission record for an existing student ID with the given system, major, year and
    ''' source, recording UserName. It returns whatever integer UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Insert_HoSoTuyenSinh_Import(ByVal ID_sv As Integer,
                            ByVal Id_he_tuyen_sinh As Integer,
                            ByVal ID_nganh_tuyen_sinh As Integer,
                            ByVal Nam_tuyen_sinh As Integer,
                            ByVal ID_nguon_tuyen_sinh As Integer,
                            ByVal UserName As String) As Integer
        Try
            Dim ArrParam(5) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_sv", CObj(ID_sv))
            ArrParam(1) = New SqlClient.SqlParameter("@Id_he_tuyen_sinh", CObj(Id_he_tuyen_sinh))
            ArrParam(2) = New SqlClient.SqlParameter("@ID_nganh_tuyen_sinh", CObj(ID_nganh_tuyen_sinh))
            ArrParam(3) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(4) = New SqlClient.SqlParameter("@ID_nguon_tuyen_sinh", CObj(ID_nguon_tuyen_sinh))
            ' If UserName is Nothing, the parameter's Value is null. SqlClient then leaves the
            ' parameter out of the call, so the procedure either uses its declared default or
            ' fails because the parameter was not supplied. Pass DBNull.Value-compatible data or a
            ' string.
            ArrParam(5) = New SqlClient.SqlParameter("@UserName", CObj(UserName))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Insert_Import", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps 22 entity properties onto the HVCTKQHCM import procedure. This subset includes
    ''' work-related fields such as salary coefficient, position allowance, position and
    ''' organization, which the general insert does not send.
    ''' </summary>
    Public Function Insert_HoSoTuyenSinh_Import_HVCTKQHCM(ByVal obj As HoSoTuyenSinh) As Integer
        Try
            ' Upper bound 21 gives 22 slots, 0 to 21. Adding a property here means raising the
            ' bound and filling the new slot.
            Dim ArrParam(21) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Ho_ten", CObj(obj.Ho_ten))
            ' Any birth date whose year is below 1900 is replaced before sending. For example, a
            ' Ngay_sinh left at DateTime's default of 0001-01-01, or one of 1899-12-31, is sent as
            ' 1 January 1900, while 1900-03-05 passes through unchanged. This keeps year-1
            ' defaults away from SQL Server, whose datetime type cannot hold them.
            If (obj.Ngay_sinh.Year < 1900) Then
                ' The string "1/1/1900" is parsed under the current culture. Day and month are
                ' both 1, so the result is the same under day-first and month-first cultures.
                ArrParam(1) = New SqlClient.SqlParameter("@Ngay_sinh", CObj(CDate("1/1/1900")))
            Else
                ArrParam(1) = New SqlClient.SqlParameter("@Ngay_sinh", CObj(obj.Ngay_sinh))
            End If
            ArrParam(2) = New SqlClient.SqlParameter("@ID_gioi_tinh", CObj(obj.ID_gioi_tinh))
            ArrParam(3) = New SqlClient.SqlParameter("@ID_tinh_ns", CObj(obj.ID_tinh_ns))
            ArrParam(4) = New SqlClient.SqlParameter("@Nam_vao_dang", CObj(obj.Nam_vao_dang))
            ArrParam(5) = New SqlClient.SqlParameter("@Trinh_do_chuyen_mon", CObj(obj.Trinh_do_chuyen_mon))
            ArrParam(6) = New SqlClient.SqlParameter("@He_so_luong", CObj(obj.He_so_luong))
            ArrParam(7) = New SqlClient.SqlParameter("@Phu_cap_chuc_vu", CObj(obj.Phu_cap_chuc_vu))
            ArrParam(8) = New SqlClient.SqlParameter("@Chuc_vu_don_vi_cong_tac", CObj(obj.Chuc_vu_don_vi_cong_tac))
            ArrParam(9) = New SqlClient.SqlParameter("@Van_bang_xet_tuyen", CObj(obj.Van_bang_xet_tuyen))
            ArrParam(10) = New SqlClient.SqlParameter("@Ghi_chu_tuyen_sinh", CObj(obj.Ghi_chu_tuyen_sinh))
            ArrParam(11) = New SqlClient.SqlParameter("@Nguoi_tiep_nhan", CObj(obj.Nguoi_tiep_nhan))
            ArrParam(12) = New SqlClient.SqlParameter("@Dienthoai_canhan", CObj(obj.Dienthoai_canhan))
            ArrParam(13) = New SqlClient.SqlParameter("@Dien_uu_tien", CObj(obj.Dien_uu_tien))
            ArrParam(14) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(obj.Nam_tuyen_sinh))
            ArrParam(15) = New SqlClient.SqlParameter("@id_he_nhap_hoc", CObj(obj.id_he_nhap_hoc))
            ArrParam(16) = New SqlClient.SqlParameter("@Chuc_danh_quy_hoach", CObj(obj.Chuc_danh_quy_hoach))
            ArrParam(17) = New SqlClient.SqlParameter("@Don_vi", CObj(obj.Don_vi))
            ArrParam(18) = New SqlClient.SqlParameter("@Ma_ho_so", CObj(obj.Ma_ho_so))
            ArrParam(19) = New SqlClient.SqlParameter("@Ma_truong_THPT", CObj(obj.Ma_truong_THPT))
            ArrParam(20) = New SqlClient.SqlParameter("@Que_quan", CObj(obj.Que_quan))
            ArrParam(21) = New SqlClient.SqlParameter("@Co_quan_cong_tac", CObj(obj.Co_quan_cong_tac))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Insert_Import_HVCTKQHCM", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This is the full-record insert. Each listed property of the HoSoTuyenSinh object is sent
    ''' under a parameter of the same name, and the method returns the integer from UDB.ExecuteSP.
    ''' </summary>
    Public Function Insert_HoSoTuyenSinh(ByVal obj As HoSoTuyenSinh) As Integer
        Try
            ' Upper bound 67 gives 68 parameters. Update_HoSoTuyenSinh sends the same 68 in the
            ' same order, shifted one slot to make room for @ID_ho_so at slot 0, so a field added
            ' here normally needs adding there too.
            Dim ArrParam(67) As SqlClient.SqlParameter

            ArrParam(0) = New SqlClient.SqlParameter("@Ma_ho_so", CObj(obj.Ma_ho_so))
            ArrParam(1) = New SqlClient.SqlParameter("@Ho_ten", CObj(obj.Ho_ten))
            ' Ngay_sinh is sent as the entity holds it. The pre-1900 substitution used by the
            ' HVCTKQHCM import is not applied in this method.
            ArrParam(2) = New SqlClient.SqlParameter("@Ngay_sinh", CObj(obj.Ngay_sinh))
            ArrParam(3) = New SqlClient.SqlParameter("@ID_gioi_tinh", CObj(obj.ID_gioi_tinh))
            ArrParam(4) = New SqlClient.SqlParameter("@ID_tinh_ns", CObj(obj.ID_tinh_ns))
            ArrParam(5) = New SqlClient.SqlParameter("@ID_doi_tuong_TS", CObj(obj.ID_doi_tuong_TS))
            ArrParam(6) = New SqlClient.SqlParameter("@Dia_chi_tt", CObj(obj.Dia_chi_tt))
            ArrParam(7) = New SqlClient.SqlParameter("@Xa_phuong_tt", CObj(obj.Xa_phuong_tt))
            ArrParam(8) = New SqlClient.SqlParameter("@ID_huyen_tt", CObj(obj.ID_huyen_tt))
            ArrParam(9) = New SqlClient.SqlParameter("@ID_tinh_tt", CObj(obj.ID_tinh_tt))
            ArrParam(10) = New SqlClient.SqlParameter("@Dienthoai_canhan", CObj(obj.Dienthoai_canhan))
            ArrParam(11) = New SqlClient.SqlParameter("@Email", CObj(obj.Email))
            ArrParam(12) = New SqlClient.SqlParameter("@CMND", CObj(obj.CMND))
            ArrParam(13) = New SqlClient.SqlParameter("@ID_noi_cap_CMND", CObj(obj.ID_noi_cap_CMND))
            ArrParam(14) = New SqlClient.SqlParameter("@Ngay_cap_CMND", CObj(obj.Ngay_cap_CMND))
            ArrParam(15) = New SqlClient.SqlParameter("@Dia_chi_bao_tin", CObj(obj.Dia_chi_bao_tin))
            ArrParam(16) = New SqlClient.SqlParameter("@Dien_thoai_NR", CObj(obj.Dien_thoai_NR))
            ArrParam(17) = New SqlClient.SqlParameter("@Dien_thoai_CQ", CObj(obj.Dien_thoai_CQ))
            ArrParam(18) = New SqlClient.SqlParameter("@Ho_ten_cha", CObj(obj.Ho_ten_cha))
            ArrParam(19) = New SqlClient.SqlParameter("@Nghe_nghiep_cha", CObj(obj.Nghe_nghiep_cha))
            ArrParam(20) = New SqlClient.SqlParameter("@Ho_ten_me", CObj(obj.Ho_ten_me))
            ArrParam(21) = New SqlClient.SqlParameter("@Nghe_nghiep_me", CObj(obj.Nghe_nghiep_me))
            ArrParam(22) = New SqlClient.SqlParameter("@Diem1", CObj(obj.Diem1))
            ArrParam(23) = New SqlClient.SqlParameter("@Diem2", CObj(obj.Diem2))
            ArrParam(24) = New SqlClient.SqlParameter("@Diem3", CObj(obj.Diem3))
            ArrParam(25) = New SqlClient.SqlParameter("@Diem4", CObj(obj.Diem4))
            ArrParam(26) = New SqlClient.SqlParameter("@Tong_diem", CObj(obj.Tong_diem))
            ArrParam(27) = New SqlClient.SqlParameter("@Ten_truongTHPT", CObj(obj.Ten_truongTHPT))
            ArrParam(28) = New SqlClient.SqlParameter("@Dia_chi_truong_PTTH", CObj(obj.Dia_chi_truong_PTTH))
            ArrParam(29) = New SqlClient.SqlParameter("@ID_doi_tuong_tuyen_sinh", CObj(obj.ID_doi_tuong_tuyen_sinh))
            ArrParam(30) = New SqlClient.SqlParameter("@ID_hanh_kiem_lop12", CObj(obj.ID_hanh_kiem_lop12))
            ArrParam(31) = New SqlClient.SqlParameter("@id_he_nhap_hoc", CObj(obj.id_he_nhap_hoc))
            ArrParam(32) = New SqlClient.SqlParameter("@ID_khoa_nhap_hoc", CObj(obj.ID_khoa_nhap_hoc))
            ArrParam(33) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc", CObj(obj.ID_nganh_nhap_hoc))
            ArrParam(34) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc2", CObj(obj.ID_nganh_nhap_hoc2))
            ArrParam(35) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(obj.Nam_tuyen_sinh))
            ArrParam(36) = New SqlClient.SqlParameter("@ID_nguon_tuyen_sinh", CObj(obj.ID_nguon_tuyen_sinh))
            ArrParam(37) = New SqlClient.SqlParameter("@Ngay_tiep_nhan", CObj(obj.Ngay_tiep_nhan))
            ArrParam(38) = New SqlClient.SqlParameter("@Nguoi_tiep_nhan", CObj(obj.Nguoi_tiep_nhan))
            ArrParam(39) = New SqlClient.SqlParameter("@Trung_tuyen", CObj(obj.Trung_tuyen))
            ArrParam(40) = New SqlClient.SqlParameter("@Ho_so_xoa", CObj(obj.Ho_so_xoa))
            ' CreateDate, ModifyDate and the two user-name fields come from the entity, so the
            ' caller sets the audit values. Nothing in this method fills them in.
            ArrParam(41) = New SqlClient.SqlParameter("@CreateDate", CObj(obj.CreateDate))
            ArrParam(42) = New SqlClient.SqlParameter("@ModifyDate", CObj(obj.ModifyDate))
            ArrParam(43) = New SqlClient.SqlParameter("@CreateUserName", CObj(obj.CreateUserName))
            ArrParam(44) = New SqlClient.SqlParameter("@ModifyUserName", CObj(obj.ModifyUserName))
            ArrParam(45) = New SqlClient.SqlParameter("@Ton_giao", CObj(obj.Ton_giao))
            ArrParam(46) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", CObj(obj.ID_khu_vuc_tuyen_sinh))
            ArrParam(47) = New SqlClient.SqlParameter("@Diem_UT_DT", CObj(obj.Diem_UT_DT))
            ArrParam(48) = New SqlClient.SqlParameter("@Diem_UT_KV", CObj(obj.Diem_UT_KV))
            ArrParam(49) = New SqlClient.SqlParameter("@Nam_tot_nghiep", CObj(obj.Nam_tot_nghiep))
            ArrParam(50) = New SqlClient.SqlParameter("@Ma_truong_THPT", CObj(obj.Ma_truong_THPT))
            ArrParam(51) = New SqlClient.SqlParameter("@Tu_van_tuyen_sinh", CObj(obj.Tu_van_tuyen_sinh))
            ArrParam(52) = New SqlClient.SqlParameter("@Ghi_chu_tuyen_sinh", CObj(obj.Ghi_chu_tuyen_sinh))
            ArrParam(53) = New SqlClient.SqlParameter("@So_dien_thoai_bo", CObj(obj.So_dien_thoai_bo))
            ArrParam(54) = New SqlClient.SqlParameter("@So_dien_thoai_me", CObj(obj.So_dien_thoai_me))
            ArrParam(55) = New SqlClient.SqlParameter("@DiemTBHK", CObj(obj.DiemTBHK))
            ArrParam(56) = New SqlClient.SqlParameter("@Co_quan_cu_di_hoc", CObj(obj.Co_quan_cu_di_hoc))
            ArrParam(57) = New SqlClient.SqlParameter("@Da_co_bang_so_cap", CObj(obj.Da_co_bang_so_cap))
            ArrParam(58) = New SqlClient.SqlParameter("@Dot_thi_tuyen_sinh", CObj(obj.Dot_thi_tuyen_sinh))
            ArrParam(59) = New SqlClient.SqlParameter("@Trinh_do_van_hoa", CObj(obj.Trinh_do_van_hoa))
            ArrParam(60) = New SqlClient.SqlParameter("@ID_giao_vien_tu_van", CObj(obj.ID_giao_vien_tu_van))
            ArrParam(61) = New SqlClient.SqlParameter("@ID_dan_toc", CObj(obj.ID_dan_toc))
            ArrParam(62) = New SqlClient.SqlParameter("@Que_quan", CObj(obj.Que_quan))
            ArrParam(63) = New SqlClient.SqlParameter("@Hoc_van_hoa_THPT", CObj(obj.Hoc_van_hoa_THPT))
            ArrParam(64) = New SqlClient.SqlParameter("@Size_Quan", CObj(obj.Size_Quan))
            ArrParam(65) = New SqlClient.SqlParameter("@Size_Ao", CObj(obj.Size_Ao))
            ArrParam(66) = New SqlClient.SqlParameter("@Noi_dang_ky_bao_hiem", CObj(obj.Noi_dang_ky_bao_hiem))
            ArrParam(67) = New SqlClient.SqlParameter("@Rut_ho_so", CObj(obj.Rut_ho_so))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Insert", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rewrites one record, identified by the separate ID_ho_so argument rather than by a property
    ''' of obj. Every other column is sent from obj, so the caller should load the existing values
    ''' first; otherwise unset properties are written as well.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh(ByVal obj As HoSoTuyenSinh, ByVal ID_ho_so As Integer) As Integer
        Try
            ' Upper bound 68 gives 69 slots: the key at 0, then the 68 insert fields at slots 1 to
            ' 68.
            Dim ArrParam(68) As SqlClient.SqlParameter
            ' The key goes first as @ID_ho_so. The WHERE target is decided only by this argument,
            ' even if obj carries a different identifier.
            ArrParam(0) = New SqlClient.SqlParameter("@ID_ho_so", CObj(ID_ho_so))
            ArrParam(1) = New SqlClient.SqlParameter("@Ma_ho_so", CObj(obj.Ma_ho_so))
            ArrParam(2) = New SqlClient.SqlParameter("@Ho_ten", CObj(obj.Ho_ten))
            ArrParam(3) = New SqlClient.SqlParameter("@Ngay_sinh", CObj(obj.Ngay_sinh))
            ArrParam(4) = New SqlClient.SqlParameter("@ID_gioi_tinh", CObj(obj.ID_gioi_tinh))
            ArrParam(5) = New SqlClient.SqlParameter("@ID_tinh_ns", CObj(obj.ID_tinh_ns))
            ArrParam(6) = New SqlClient.SqlParameter("@ID_doi_tuong_TS", CObj(obj.ID_doi_tuong_TS))
            ArrParam(7) = New SqlClient.SqlParameter("@Dia_chi_tt", CObj(obj.Dia_chi_tt))
            ArrParam(8) = New SqlClient.SqlParameter("@Xa_phuong_tt", CObj(obj.Xa_phuong_tt))
            ArrParam(9) = New SqlClient.SqlParameter("@ID_huyen_tt", CObj(obj.ID_huyen_tt))
            ArrParam(10) = New SqlClient.SqlParameter("@ID_tinh_tt", CObj(obj.ID_tinh_tt))
            ArrParam(11) = New SqlClient.SqlParameter("@Dienthoai_canhan", CObj(obj.Dienthoai_canhan))
            ArrParam(12) = New SqlClient.SqlParameter("@Email", CObj(obj.Email))
            ArrParam(13) = New SqlClient.SqlParameter("@CMND", CObj(obj.CMND))
            ArrParam(14) = New SqlClient.SqlParameter("@ID_noi_cap_CMND", CObj(obj.ID_noi_cap_CMND))
            ArrParam(15) = New SqlClient.SqlParameter("@Ngay_cap_CMND", CObj(obj.Ngay_cap_CMND))
            ArrParam(16) = New SqlClient.SqlParameter("@Dia_chi_bao_tin", CObj(obj.Dia_chi_bao_tin))
            ArrParam(17) = New SqlClient.SqlParameter("@Dien_thoai_NR", CObj(obj.Dien_thoai_NR))
            ArrParam(18) = New SqlClient.SqlParameter("@Dien_thoai_CQ", CObj(obj.Dien_thoai_CQ))
            ArrParam(19) = New SqlClient.SqlParameter("@Ho_ten_cha", CObj(obj.Ho_ten_cha))
            ArrParam(20) = New SqlClient.SqlParameter("@Nghe_nghiep_cha", CObj(obj.Nghe_nghiep_cha))
            ArrParam(21) = New SqlClient.SqlParameter("@Ho_ten_me", CObj(obj.Ho_ten_me))
            ArrParam(22) = New SqlClient.SqlParameter("@Nghe_nghiep_me", CObj(obj.Nghe_nghiep_me))
            ArrParam(23) = New SqlClient.SqlParameter("@Diem1", CObj(obj.Diem1))
            ArrParam(24) = New SqlClient.SqlParameter("@Diem2", CObj(obj.Diem2))
            ArrParam(25) = New SqlClient.SqlParameter("@Diem3", CObj(obj.Diem3))
            ArrParam(26) = New SqlClient.SqlParameter("@Diem4", CObj(obj.Diem4))
            ArrParam(27) = New SqlClient.SqlParameter("@Tong_diem", CObj(obj.Tong_diem))
            ArrParam(28) = New SqlClient.SqlParameter("@Ten_truongTHPT", CObj(obj.Ten_truongTHPT))
            ArrParam(29) = New SqlClient.SqlParameter("@Dia_chi_truong_PTTH", CObj(obj.Dia_chi_truong_PTTH))
            ArrParam(30) = New SqlClient.SqlParameter("@ID_doi_tuong_tuyen_sinh", CObj(obj.ID_doi_tuong_tuyen_sinh))
            ArrParam(31) = New SqlClient.SqlParameter("@ID_hanh_kiem_lop12", CObj(obj.ID_hanh_kiem_lop12))
            ArrParam(32) = New SqlClient.SqlParameter("@id_he_nhap_hoc", CObj(obj.id_he_nhap_hoc))
            ArrParam(33) = New SqlClient.SqlParameter("@ID_khoa_nhap_hoc", CObj(obj.ID_khoa_nhap_hoc))
            ArrParam(34) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc", CObj(obj.ID_nganh_nhap_hoc))
            ArrParam(35) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc2", CObj(obj.ID_nganh_nhap_hoc2))
            ArrParam(36) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(obj.Nam_tuyen_sinh))
            ArrParam(37) = New SqlClient.SqlParameter("@ID_nguon_tuyen_sinh", CObj(obj.ID_nguon_tuyen_sinh))
            ArrParam(38) = New SqlClient.SqlParameter("@Ngay_tiep_nhan", CObj(obj.Ngay_tiep_nhan))
            ArrParam(39) = New SqlClient.SqlParameter("@Nguoi_tiep_nhan", CObj(obj.Nguoi_tiep_nhan))
            ArrParam(40) = New SqlClient.SqlParameter("@Trung_tuyen", CObj(obj.Trung_tuyen))
            ArrParam(41) = New SqlClient.SqlParameter("@Ho_so_xoa", CObj(obj.Ho_so_xoa))
            ArrParam(42) = New SqlClient.SqlParameter("@CreateDate", CObj(obj.CreateDate))
            ArrParam(43) = New SqlClient.SqlParameter("@ModifyDate", CObj(obj.ModifyDate))
            ArrParam(44) = New SqlClient.SqlParameter("@CreateUserName", CObj(obj.CreateUserName))
            ArrParam(45) = New SqlClient.SqlParameter("@ModifyUserName", CObj(obj.ModifyUserName))
            ArrParam(46) = New SqlClient.SqlParameter("@Ton_giao", CObj(obj.Ton_giao))
            ArrParam(47) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", CObj(obj.ID_khu_vuc_tuyen_sinh))
            ArrParam(48) = New SqlClient.SqlParameter("@Diem_UT_DT", CObj(obj.Diem_UT_DT))
            ArrParam(49) = New SqlClient.SqlParameter("@Diem_UT_KV", CObj(obj.Diem_UT_KV))
            ArrParam(50) = New SqlClient.SqlParameter("@Nam_tot_nghiep", CObj(obj.Nam_tot_nghiep))
            ArrParam(51) = New SqlClient.SqlParameter("@Ma_truong_THPT", CObj(obj.Ma_truong_THPT))
            ArrParam(52) = New SqlClient.SqlParameter("@Tu_van_tuyen_sinh", CObj(obj.Tu_van_tuyen_sinh))
            ArrParam(53) = New SqlClient.SqlParameter("@Ghi_chu_tuyen_sinh", CObj(obj.Ghi_chu_tuyen_sinh))
            ArrParam(54) = New SqlClient.SqlParameter("@So_dien_thoai_bo", CObj(obj.So_dien_thoai_bo))
            ArrParam(55) = New SqlClient.SqlParameter("@So_dien_thoai_me", CObj(obj.So_dien_thoai_me))
            ArrParam(56) = New SqlClient.SqlParameter("@DiemTBHK", CObj(obj.DiemTBHK))
            ArrParam(57) = New SqlClient.SqlParameter("@Co_quan_cu_di_hoc", CObj(obj.Co_quan_cu_di_hoc))
            ArrParam(58) = New SqlClient.SqlParameter("@Da_co_bang_so_cap", CObj(obj.Da_co_bang_so_cap))
            ArrParam(59) = New SqlClient.SqlParameter("@Dot_thi_tuyen_sinh", CObj(obj.Dot_thi_tuyen_sinh))
            ArrParam(60) = New SqlClient.SqlParameter("@Trinh_do_van_hoa", CObj(obj.Trinh_do_van_hoa))
            ArrParam(61) = New SqlClient.SqlParameter("@ID_giao_vien_tu_van", CObj(obj.ID_giao_vien_tu_van))
            ArrParam(62) = New SqlClient.SqlParameter("@ID_dan_toc", CObj(obj.ID_dan_toc))
            ArrParam(63) = New SqlClient.SqlParameter("@Que_quan", CObj(obj.Que_quan))
            ArrParam(64) = New SqlClient.SqlParameter("@Hoc_van_hoa_THPT", CObj(obj.Hoc_van_hoa_THPT))
            ArrParam(65) = New SqlClient.SqlParameter("@Size_Quan", CObj(obj.Size_Quan))
            ArrParam(66) = New SqlClient.SqlParameter("@Size_Ao", CObj(obj.Size_Ao))
            ArrParam(67) = New SqlClient.SqlParameter("@Noi_dang_ky_bao_hiem", CObj(obj.Noi_dang_ky_bao_hiem))
            ArrParam(68) = New SqlClient.SqlParameter("@Rut_ho_so", CObj(obj.Rut_ho_so))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Update", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Marks candidates as admitted in bulk for one system, with the registration IDs supplied as a
    ''' single string. The string is passed unchanged, so its format must be one the procedure can
    ''' parse.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_ThiSinh_TrungTuyen_ID(ByVal ID_he As Integer,
                                                             ByVal list_ID_tuyen_sinh_dang_ky_xet_tuyen As String) As Integer
        Try
            Dim ArrParam(1) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_he", CObj(ID_he))
            ArrParam(1) = New SqlClient.SqlParameter("@list_ID_tuyen_sinh_dang_ky_xet_tuyen", CObj(list_ID_tuyen_sinh_dang_ky_xet_tuyen))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen_ID", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This is the per-record admission result. It sends the four subject scores, totals, priority
    ''' points, placement fields and the round number (Dot_xet) for the record identified by
    ''' ID_ho_so.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_ThiSinh_TrungTuyen(ByVal obj As HoSoTuyenSinh, ByVal ID_ho_so As Integer) As Integer
        Try
            ' Upper bound 16 gives 17 parameters. Unlike the full update, this set includes
            ' Diem_UT_DT1, ID_to_hop_xet_tuyen, Thu_tu_xet, Tong_diem_xet_tuyen and Dot_xet.
            Dim ArrParam(16) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_ho_so", CObj(ID_ho_so))
            ArrParam(1) = New SqlClient.SqlParameter("@Diem1", CObj(obj.Diem1))
            ArrParam(2) = New SqlClient.SqlParameter("@Diem2", CObj(obj.Diem2))
            ArrParam(3) = New SqlClient.SqlParameter("@Diem3", CObj(obj.Diem3))
            ArrParam(4) = New SqlClient.SqlParameter("@Diem4", CObj(obj.Diem4))
            ArrParam(5) = New SqlClient.SqlParameter("@Tong_diem", CObj(obj.Tong_diem))
            ArrParam(6) = New SqlClient.SqlParameter("@Diem_UT_DT", CObj(obj.Diem_UT_DT))
            ArrParam(7) = New SqlClient.SqlParameter("@Diem_UT_DT1", CObj(obj.Diem_UT_DT1))
            ArrParam(8) = New SqlClient.SqlParameter("@Diem_UT_KV", CObj(obj.Diem_UT_KV))
            ArrParam(9) = New SqlClient.SqlParameter("@id_he_nhap_hoc", CObj(obj.id_he_nhap_hoc))
            ArrParam(10) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc", CObj(obj.ID_nganh_nhap_hoc))
            ArrParam(11) = New SqlClient.SqlParameter("@ID_to_hop_xet_tuyen", CObj(obj.ID_to_hop_xet_tuyen))
            ArrParam(12) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", CObj(obj.ID_khu_vuc_tuyen_sinh))
            ArrParam(13) = New SqlClient.SqlParameter("@Ten_truongTHPT", CObj(obj.Ten_truongTHPT))
            ArrParam(14) = New SqlClient.SqlParameter("@Thu_tu_xet", CObj(obj.Thu_tu_xet))
            ArrParam(15) = New SqlClient.SqlParameter("@Tong_diem_xet_tuyen", CObj(obj.Tong_diem_xet_tuyen))
            ' Dot_xet is written here per record. HuyKetQua_HoSoTuyenSinh_ThiSinh_TrungTuyen later
            ' filters on the same column to clear a whole round.
            ArrParam(16) = New SqlClient.SqlParameter("@Dot_xet", CObj(obj.Dot_xet))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Update_ThiSinh_TrungTuyen", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes score results onto a registration row identified by ID_tuyen_sinh_dang_ky_xet_tuyen
    ''' rather than by ID_ho_so. It reuses the HoSoTuyenSinh entity as the carrier for the 12
    ''' score-related values.
    ''' </summary>
    Public Function Update_TuyenSinhDangKyXetTuyen_KetQuaDiem(ByVal obj As HoSoTuyenSinh, ByVal ID_tuyen_sinh_dang_ky_xet_tuyen As Integer) As Integer
        Try
            Dim ArrParam(12) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_tuyen_sinh_dang_ky_xet_tuyen", CObj(ID_tuyen_sinh_dang_ky_xet_tuyen))
            ArrParam(1) = New SqlClient.SqlParameter("@Diem1", CObj(obj.Diem1))
            ArrParam(2) = New SqlClient.SqlParameter("@Diem2", CObj(obj.Diem2))
            ArrParam(3) = New SqlClient.SqlParameter("@Diem3", CObj(obj.Diem3))
            ArrParam(4) = New SqlClient.SqlParameter("@Diem4", CObj(obj.Diem4))
            ArrParam(5) = New SqlClient.SqlParameter("@Tong_diem_xet_tuyen", CObj(obj.Tong_diem_xet_tuyen))
            ArrParam(6) = New SqlClient.SqlParameter("@Diem_UT_DT", CObj(obj.Diem_UT_DT))
            ArrParam(7) = New SqlClient.SqlParameter("@Diem_UT_DT1", CObj(obj.Diem_UT_DT1))
            ArrParam(8) = New SqlClient.SqlParameter("@Diem_UT_KV", CObj(obj.Diem_UT_KV))
            ' DiemTBCHocBa is sent only by this method, and no other method in the class passes
            ' it.
            ArrParam(9) = New SqlClient.SqlParameter("@DiemTBCHocBa", CObj(obj.DiemTBCHocBa))
            ArrParam(10) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", CObj(obj.ID_khu_vuc_tuyen_sinh))
            ArrParam(11) = New SqlClient.SqlParameter("@Ten_truongTHPT", CObj(obj.Ten_truongTHPT))
            ArrParam(12) = New SqlClient.SqlParameter("@Tong_diem", CObj(obj.Tong_diem))

            Return UDB.ExecuteSP("sp_svTuyenSinhDangKyXetTuyen_KetQuaDiem", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sets the fee-paid flag of one record through SQL text rather than a procedure. The text
    ''' holds only the converted integers.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_NopLePhi(ByVal ID_ho_so As Integer, ByVal Nop_le_phi As Boolean) As Integer
        Try
            Dim sSQL As String
            ' VB's CInt turns True into -1 and False into 0. For example, ID_ho_so 25 with
            ' Nop_le_phi True produces "UPDATE svHoSoTuyenSinh SET Nop_le_phi=-1 WHERE
            ' ID_ho_so=25", and False produces "...SET Nop_le_phi=0...".
            Dim iNop_le_phi As Integer = CInt(Nop_le_phi)
            ' Both values are Integers formatted by ToString, so the statement contains digits and
            ' at most a leading minus sign. An ID that matches no row updates nothing.
            sSQL = "UPDATE svHoSoTuyenSinh SET Nop_le_phi=" & iNop_le_phi.ToString & " WHERE ID_ho_so=" & ID_ho_so.ToString
            Return UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Clears the admitted flag for every record in one year, system and round at once. It undoes a
    ''' round's results in a single statement, not record by record.
    ''' </summary>
    Public Function HuyKetQua_HoSoTuyenSinh_ThiSinh_TrungTuyen(ByVal Nam_tuyen_sinh As Integer,
                                                             ByVal Id_he_tuyen_sinh As Integer,
                                                             ByVal Dot_xet As Integer) As Integer
        Try
            Dim sSQL As String
            ' The method argument Id_he_tuyen_sinh is compared with the column id_he_nhap_hoc. For
            ' example, ID_he 3 and Dot_xet 2 reset Trung_tuyen to 0 on every row of that year with
            ' id_he_nhap_hoc=3 and Dot_xet=2, including rows already at 0.
            sSQL = "UPDATE svHoSoTuyenSinh SET Trung_tuyen=0 WHERE Nam_tuyen_sinh=" & Nam_tuyen_sinh.ToString & " AND id_he_nhap_hoc=" & Id_he_tuyen_sinh.ToString & " AND Dot_xet=" & Dot_xet.ToString
            Return UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Stores the cut-off score on one target row of svChiTieuTuyenSinh, identified by
    ''' ID_chi_tieu_tuyen_sinh.
    ''' </summary>
    Public Function Update_DiemXetTuyen_Nganh(ByVal ID_chi_tieu_tuyen_sinh As Integer, ByVal Diem_san_xet_tuyen As Double) As Integer
        Try
            Dim sSQL As String
            ' The Double is formatted with InvariantCulture so the decimal separator is always a
            ' dot. For example, 15.5 becomes "15.5". Under a culture that uses a comma it would
            ' become "15,5", and SQL would read that as two values, breaking the statement.
            sSQL = "UPDATE svChiTieuTuyenSinh SET Diem_san_xet_tuyen=" & Diem_san_xet_tuyen.ToString(CultureInfo.InvariantCulture) & " WHERE ID_chi_tieu_tuyen_sinh=" & ID_chi_tieu_tuyen_sinh.ToString
            Return UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the record with the given ID through the delete procedure. What removal means, such
    ''' as a hard delete or setting Ho_so_xoa, is decided in the procedure.
    ''' </summary>
    Public Function Delete_HoSoTuyenSinh(ByVal ID_ho_so As Integer) As Integer
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_ho_so", CObj(ID_ho_so))

            Return UDB.ExecuteSP("sp_svHoSoTuyenSinh_Delete", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the existence procedure for a single value and converts it to Boolean.
    ''' </summary>
    Public Function CheckExist_HoSoTuyenSinh(ByVal ID_ho_so As Integer) As Boolean
        Try
            Dim ArrParam(0) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@ID_ho_so", CObj(ID_ho_so))

            ' CBool gives False for a numeric 0 and True for any other number. A DBNull result
            ' cannot be converted and throws InvalidCastException, which the catch passes on.
            Return CBool(UDB.ExecuteScalar("sp_svHoSoTuyenSinh_CheckExist", ArrParam))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters. It returns the table produced by sp_HoSoTuyenSinh_Get_Ma_Ho_So, whose
    ''' row layout the procedure defines.
    ''' </summary>
    Public Function GET_MA_HO_SO() As DataTable
        Try
            Return UDB.SelectTableSP("sp_HoSoTuyenSinh_Get_Ma_Ho_So")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the table of years produced by its procedure. Callers can use these values as
    ''' Nam_tuyen_sinh in the other methods.
    ''' </summary>
    Public Function GET_LIST_YEAR() As DataTable
        Try
            Return UDB.SelectTableSP("sp_HoSoTuyenSinh_Get_LIST_YEAR")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds one scoring-rule row keyed by year, system and specialization, with the admission
    ''' method text and the total score. CheckExist_svXetTuyenSinh tests the same three keys, which
    ''' lets a caller choose between this insert and Update_XetTuyenSinh.
    ''' </summary>
    Public Function Insert_XetTuyenSinh(ByVal Nam_tuyen_sinh As Integer,
                                       ByVal ID_he As Integer,
                                       ByVal ID_chuyen_nganh As Integer,
                                       ByVal Hinh_thuc_xet_tuyen As String,
                                       ByVal Tong_diem As Double) As Integer
        Try
            Dim ArrParam(4) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(1) = New SqlClient.SqlParameter("@ID_he", CObj(ID_he))
            ArrParam(2) = New SqlClient.SqlParameter("@ID_chuyen_nganh", CObj(ID_chuyen_nganh))
            ArrParam(3) = New SqlClient.SqlParameter("@Hinh_thuc_xet_tuyen", CObj(Hinh_thuc_xet_tuyen))
            ' Tong_diem is a Double, so SqlClient sends it as Float. No culture formatting is
            ' involved because the value is never turned into text.
            ArrParam(4) = New SqlClient.SqlParameter("@Tong_diem", CObj(Tong_diem))

            Return UDB.ExecuteSP("sp_svXetTuyenSinh_Insert", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Has the same five parameters as Insert_XetTuyenSinh and sends them to the update procedure.
    ''' Here year, system and specialization identify the row, and the method and score are the
    ''' values written.
    ''' </summary>
    Public Function Update_XetTuyenSinh(ByVal Nam_tuyen_sinh As Integer,
                                       ByVal ID_he As Integer,
                                       ByVal ID_chuyen_nganh As Integer,
                                       ByVal Hinh_thuc_xet_tuyen As String,
                                       ByVal Tong_diem As Double) As Integer
        Try
            Dim ArrParam(4) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(1) = New SqlClient.SqlParameter("@ID_he", CObj(ID_he))
            ArrParam(2) = New SqlClient.SqlParameter("@ID_chuyen_nganh", CObj(ID_chuyen_nganh))
            ArrParam(3) = New SqlClient.SqlParameter("@Hinh_thuc_xet_tuyen", CObj(Hinh_thuc_xet_tuyen))
            ArrParam(4) = New SqlClient.SqlParameter("@Tong_diem", CObj(Tong_diem))

            Return UDB.ExecuteSP("sp_svXetTuyenSinh_Update", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns every scoring-rule row from its procedure, with no filter parameters.
    ''' </summary>
    Public Function Load_XetTuyenSinh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svXetTuyenSinh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tells whether a scoring-rule row exists for the year, system and specialization. It decides
    ''' only from whether the procedure returns any rows.
    ''' </summary>
    Public Function CheckExist_svXetTuyenSinh(ByVal Nam_tuyen_sinh As Integer, _
                                          ByVal ID_he As Integer, _
                                          ByVal ID_chuyen_nganh As Integer) As Boolean
        Try
            Dim ArrParam(2) As SqlClient.SqlParameter
            ArrParam(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", CObj(Nam_tuyen_sinh))
            ArrParam(1) = New SqlClient.SqlParameter("@ID_he", CObj(ID_he))
            ArrParam(2) = New SqlClient.SqlParameter("@ID_chuyen_nganh", CObj(ID_chuyen_nganh))

            ' The existence check is done with a full table query rather than a scalar call, as
            ' CheckExist_HoSoTuyenSinh does, so the answer depends on row count alone.
            Dim DTB As DataTable = UDB.SelectTableSP("sp_svXetTuyenSinh_CheckExist", ArrParam)
            ' One or more rows give True and zero rows give False. For example, a result of two
            ' rows still gives True, because the contents of the rows are never read.
            If DTB.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
