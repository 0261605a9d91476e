' Reads and writes student grade data with one method per query. Each method builds SqlParameter
' objects from its arguments and passes them, with a stored procedure name, to UDB. Reads go
' through SelectTableSP and come back as DataTables; writes go through ExecuteSP and come back as
' Integer. Load_ChuongTrinhDaoTaoSinhVien alone sends inline SQL text, through UDB.SelectTable.
' The class has no fields, so calls share nothing but UDB, and each method catches an exception
' only to throw it again to its caller.
Imports GarviLin.Machine
Imports System.Data.SqlClient

Namespace DBManager
''' <summary>
''' Friend, so only code in this assembly can create it; with no fields, one instance or many behave
''' the same.
''' </summary>
Friend Class DiemSinhVienDAL
    ''' <summary>
    ''' Returns every column of the detail rows for one training programme, filtered by ID_dt alone.
    ''' </summary>
    Public Function Load_ChuongTrinhDaoTaoSinhVien(ByVal ID_dt As Integer) As DataTable
        Try
            ' The id is appended as text instead of being bound as a parameter; since the argument
            ' is typed Integer, only its numeric form reaches the statement, e.g. ID_dt = 42
            ' yields "... WHERE ID_dt=42".
            Dim sSQL As String = "SELECT * FROM svChuongTrinhDaoTaoChiTiet WHERE ID_dt=" & ID_dt.ToString
            Return UDB.SelectTable(sSQL)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns whatever Integer UDB.ExecuteSP reports for the update, without checking it here.
    ''' </summary>
    Public Function Update_Diem_NamHocMoi_All(ByVal ID_diem As Integer, ByVal Nam_hoc_moi As String, ByVal UserName As String) As Integer
        Try
            ' Params(2) sets the upper index, not the length, so the array has three slots, and
            ' all three are filled before the call.
            Dim Params(2) As SqlParameter
            ' The (name, value) constructor infers the SQL type from the .NET value: Integer maps
            ' to Int, and the String arguments below map to NVarChar.
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Params(1) = New SqlParameter("@Nam_hoc_moi", Nam_hoc_moi)
            Params(2) = New SqlParameter("@UserName", UserName)
            Return UDB.ExecuteSP("sp_svDiem_Update_NamHocMoi_All", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Takes the same two keys as Update_Diem_NamHocMoi_All, so a caller can look at the returned
    ''' rows before running that update; this class itself does not enforce that order.
    ''' </summary>
    Public Function Diem_CheckExist_NamHocMoi_All(ByVal ID_diem As Integer, ByVal Nam_hoc_moi As String) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Params(1) = New SqlParameter("@Nam_hoc_moi", Nam_hoc_moi)
            Return UDB.SelectTableSP("sp_svDiem_CheckExist_NamHocMoi_All", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' A single-element array (upper index 0) carries the one student id.
    ''' </summary>
    Public Function Load_ThongTinSinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_ptThongTinSinhVien_Load", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Read-only; the student id is the only filter passed to the procedure.
    ''' </summary>
    Public Function Load_DiemHocLai_LanCuoi_SinhVien_Load_List(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svDiemHocLai_LanCuoi_SinhVien_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function Load_DiemMonHoc_Transfer_From_Training1_To_Training2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_dt2 As Integer) As DataTable
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@ID_dt2", ID_dt2)
            Return UDB.SelectTableSP("sp_svDiemHocPhan_Transfer_From_Training1_To_Training2", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa(ByVal ID_sv As Integer, ByVal ID_dt1 As Integer, ByVal ID_dt2 As Integer) As DataTable
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt1", ID_dt1)
            Params(2) = New SqlParameter("@ID_dt2", ID_dt2)
            Return UDB.SelectTableSP("sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Identical to Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa in parameters and
    ''' order; only the procedure name differs.
    ''' </summary>
    Public Function Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa_BELDERIO(ByVal ID_sv As Integer, ByVal ID_dt1 As Integer, ByVal ID_dt2 As Integer) As DataTable
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt1", ID_dt1)
            Params(2) = New SqlParameter("@ID_dt2", ID_dt2)
            Return UDB.SelectTableSP("sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_BELDERIO", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Identical to the AnhXa method in parameters and order; only the procedure name differs.
    ''' </summary>
    Public Function Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa_DHNVHN(ByVal ID_sv As Integer, ByVal ID_dt1 As Integer, ByVal ID_dt2 As Integer) As DataTable
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt1", ID_dt1)
            Params(2) = New SqlParameter("@ID_dt2", ID_dt2)
            Return UDB.SelectTableSP("sp_svDiemHocPhan_Transfer_From_Training1_To_Training2_AnhXa_DHNVHN", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Despite the Load prefix this runs ExecuteSP, a write, and reduces its Integer result to a
    ''' Boolean.
    ''' </summary>
    Public Function Load_DiemMonHoc_UpdateIDDT_From_Training1_To_Training2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_dt2 As Integer) As Boolean
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@ID_dt2", ID_dt2)
            ' CBool maps zero to False and any other Integer to True, so a result of 3 becomes
            ' True and 0 becomes False; the exact count is discarded.
            Dim value As Boolean = CBool(UDB.ExecuteSP("sp_svDiemHocPhan_UpdateIDDT_From_Training1_To_Training2", Params))
            Return value
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Hoc_ky is bound as Int and Nam_hoc as NVarChar, so the year value is sent exactly as the
    ''' caller formats it.
    ''' </summary>
    Public Function Load_DiemMonHoc_TongHop_HocKy(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_HocKy_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_DiemMonHoc_TongHop_Nam(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim Params(2) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_NamHoc_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' TBCHP_dat is a Double and so goes to the procedure as Float; So_lan_thi and
    ''' Tinh_diem_cai_thien go as Int. The same five arguments, in the same order, feed the three
    ''' methods that follow.
    ''' </summary>
    Public Function Load_DiemMonHoc_TongHop_ToanKhoa(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            Params(3) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Params(4) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_ToanKhoa_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same five parameters as Load_DiemMonHoc_TongHop_ToanKhoa; only the procedure name differs.
    ''' </summary>
    Public Function Load_DiemMonHoc_TongHop_ToanKhoa_DangKyTinChi(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            Params(3) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Params(4) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_ToanKhoa_DangKyTinChi_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Takes only the student and programme ids; none of the threshold arguments used by the other
    ''' graduation queries.
    ''' </summary>
    Public Function Load_DiemMonHoc_TotNghiep_Lan2(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_TotNghiep_DiemHPLan2_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same parameter set as the whole-course summary, bound in the same order, but a different
    ''' procedure.
    ''' </summary>
    Public Function Load_BangDiemSinhVienTotNghiep(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            Params(3) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Params(4) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_TotNghiep_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Keyed by student id alone, without a programme id.
    ''' </summary>
    Public Function Load_KhenThuongKyLuatSinhVienTotNghiep(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svKhenThuongKyLuatSinhVien_TotNghiep_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same five parameters as Load_BangDiemSinhVienTotNghiep, sent to a separate procedure.
    ''' </summary>
    Public Function Load_BangDiemSinhVienTotNghiepNganh2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Params(2) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            Params(3) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Params(4) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
            Return UDB.SelectTableSP("sp_svDiemSinhVien_TotNghiep_Nganh2_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other student-id methods, ID_sv is a String here, so it is bound as NVarChar, and
    ''' a lone SqlParameter is passed rather than an array.
    ''' </summary>
    Public Function Load_KyLuatSinhVien(ByVal ID_sv As String) As DataTable
        Try
            Dim param As New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svKyLuatSV_Load", param)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Looks up by the student code string Ma_sv instead of the numeric id; the two methods after
    ''' it use the same key.
    ''' </summary>
    Public Function getThongTinDiem(ByVal Ma_sv As String) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@Ma_sv", Ma_sv)
            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemSinhVien", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same Ma_sv binding as getThongTinDiem, pointed at a different procedure.
    ''' </summary>
    Public Function getThongTinDiemThanhPhan(ByVal Ma_sv As String) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@Ma_sv", Ma_sv)
            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThanhPhanSinhVien", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same Ma_sv binding, pointed at a different procedure.
    ''' </summary>
    Public Function getThongTinDiemThi(ByVal Ma_sv As String) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@Ma_sv", Ma_sv)
            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThiSinhVien", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_BangDiemRenLuyenSinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svDiemRenLuyen_SinhVien_TongHop_HocKy_Load", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_BangDiemRenLuyenToanKhoaTungNam(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svDiemRenLuyen_SinhVien_ToanKhoaTungNam_Load", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_BangDiemRenLuyenToanKhoaTungKy(ByVal ID_sv As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svDiemRenLuyen_SinhVien_ToanKhoaTungKy_Load", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Calls the procedure with no parameters, using the SelectTableSP overload that takes only a
    ''' name.
    ''' </summary>
    Public Function Load_XLRenLuyen() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svXLRenLuyen_Load")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Quy_che is bound as Int and Ma_tham_so as NVarChar.
    ''' </summary>
    Public Function Load_He_So_Diem_Ren_luyen(ByVal Quy_che As Integer, ByVal Ma_tham_so As String) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@Quy_che", Quy_che)
            Params(1) = New SqlParameter("@Ma_tham_so", Ma_tham_so)
            Return UDB.SelectTableSP("sp_svHe_Load_QuyChe_Nhom", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Filters by semester and year only, not by student.
    ''' </summary>
    Public Function Load_DiemHuyKetQua(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDiemHuyKetQua_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns ExecuteSP's Integer as is; callers decide what a given value means.
    ''' </summary>
    Public Function Diem_CaiThien_KhoiPhuc(ByVal ID_diem As Integer) As Integer
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.ExecuteSP("sp_svDiem_CaiThien_KhoiPhuc", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same shape as Diem_CapNhat_IDDT_Nganh1 below, one grade id in and ExecuteSP's Integer out;
    ''' only the procedure differs.
    ''' </summary>
    Public Function Diem_CapNhat_IDDT_Nganh2(ByVal ID_diem As Integer) As Integer
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.ExecuteSP("sp_svDiem_CapNhat_IDDT_Nganh2", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Mirrors Diem_CapNhat_IDDT_Nganh2 with a different procedure.
    ''' </summary>
    Public Function Diem_CapNhat_IDDT_Nganh1(ByVal ID_diem As Integer) As Integer
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.ExecuteSP("sp_svDiem_CapNhat_IDDT_Nganh1", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Takes a student and programme pair; the two methods after it take a single grade id instead.
    ''' </summary>
    Public Function Load_DiemXoa(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_sv", ID_sv)
            Params(1) = New SqlParameter("@ID_dt", ID_dt)
            Return UDB.SelectTableSP("sp_svDiemXoa_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Keyed by ID_diem, the grade row id, rather than by student.
    ''' </summary>
    Public Function Load_DiemThanhPhanXoa(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.SelectTableSP("sp_svDiemThanhPhanXoa_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Keyed by ID_diem, like the method above, but calls another procedure.
    ''' </summary>
    Public Function Load_DiemThiXoa(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.SelectTableSP("sp_svDiemThiXoa_Load_List", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same single ID_diem parameter as Diem_CaiThien_KhoiPhuc, sent to a different procedure, with
    ''' ExecuteSP's Integer returned unchanged.
    ''' </summary>
    Public Function Diem_CaiThien_Xoa(ByVal ID_diem As Integer) As Integer
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.ExecuteSP("sp_svDiem_CaiThien_Xoa", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function BangDiemThanhPhan(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThanhPhanSinhVien", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function BangDiemThi(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_diem", ID_diem)
            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThiSinhVien", Params)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
End Namespace
