' Wraps a fixed set of stored procedures for admission records, enrollment places and lookup
' lists: each method packs its arguments into a SqlParameter array and passes it with a procedure
' name to SelectTableSP when rows are read, or ExecuteSP when data is written. The class keeps no
' fields, so no method depends on an earlier call, and calls can come in any order. The existence
' checks turn the table they get back into a Boolean by counting rows. Every method catches any
' exception and rethrows it to the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
''' <summary>
''' Has no fields or constructor, so an instance carries no state between calls.
''' </summary>
Public Class HoSoTuyenSinhKDCN_DAL
    ''' <summary>
    ''' Reads one record. ID_ho_so and the admission year go together to
    ''' sp_svHoSoTuyenSinh_KDCN_Load, and the table comes back as is, with no check on how many rows
    ''' it holds.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_KDCN_Load(ByVal ID_ho_so As Integer, ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            ' Dim param(1) gives an upper bound of 1, so the array has two slots, 0 and 1; each
            ' method that builds an array here sizes it to exactly the slots it fills.
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@ID_ho_so", ID_ho_so)
            param(1) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return SelectTableSP("sp_svHoSoTuyenSinh_KDCN_Load", param)
        Catch ex As Exception
            ' The catch does nothing but rethrow, so any exception from the call reaches the
            ' caller; every method below ends with the same pattern.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists the records for one admission year; the year is the only filter sent, and the table
    ''' returns unchanged.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_KDCN_List(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return SelectTableSP("sp_svHoSoTuyenSinh_KDCN_Load_List", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Statistics over a date window within a year. Tu_ngay and Den_ngay are sent as Date values,
    ''' and this code does not decide whether the bounds are inclusive.
    ''' </summary>
    Public Function ThongKe_HoSoTuyenSinh_KDCN(ByVal Nam_tuyen_sinh As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim param(2) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            param(1) = New SqlClient.SqlParameter("@Tu_ngay", Tu_ngay)
            param(2) = New SqlClient.SqlParameter("@Den_ngay", Den_ngay)
            Return SelectTableSP("sp_svThongKe_HoSoTuyenSinh_Load_List", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reports whether sp_svHoSoTuyenSinh_KDCN_CheckExits returns any row for the given student
    ''' code; the code is not checked before the call.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_KDCN_CheckExits(ByVal Ma_sinh_vien As String) As Boolean
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Ma_sinh_vien", Ma_sinh_vien)
            Dim tb As DataTable = SelectTableSP("sp_svHoSoTuyenSinh_KDCN_CheckExits", param)
            ' Only the row count matters: zero rows gives False, and one or more rows gives True,
            ' for example two rows when a code matches twice. The column contents are never read.
            If tb.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Uses the same row-count test as the student-code check, keyed on the CMND string. It calls
    ''' the KDCN procedure, whereas CheckExist_CMND_HoSoTuyenSinh sends the same parameter name to a
    ''' different procedure.
    ''' </summary>
    Public Function Load_HoSoTuyenSinh_KDCN_CMND_Exits(ByVal CMND As String) As Boolean
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@CMND", CMND)
            Dim tb As DataTable = SelectTableSP("sp_svHoSoTuyenSinh_KDCN_CMND_CheckExits", param)
            If tb.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Maps 38 properties of the entity onto slots 0 to 37 and returns ExecuteSP's integer
    ''' unchanged. Unlike the update, it sends So_ban_nhap_hoc and CreateUserName and sends no
    ''' ID_ho_so.
    ''' </summary>
    Public Function Insert_HoSoTuyenSinh_KDCN(ByVal obj As HoSoTuyenSinhKDCN) As Integer
        Try
            ' An upper bound of 37 means 38 slots. Adding a column means raising this bound along
            ' with adding the next index; otherwise the new assignment throws
            ' IndexOutOfRangeException.
            Dim param(37) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Ma_ho_so", obj.Ma_ho_so)
            param(1) = New SqlClient.SqlParameter("@Ho_ten", obj.Ho_ten)
            param(2) = New SqlClient.SqlParameter("@Ngay_sinh", obj.Ngay_sinh)
            param(3) = New SqlClient.SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
            param(4) = New SqlClient.SqlParameter("@Ma_vach", obj.Ma_vach)
            param(5) = New SqlClient.SqlParameter("@SBD", obj.SBD)
            param(6) = New SqlClient.SqlParameter("@Xet_diem_hoc_ba", obj.Xet_diem_hoc_ba)
            param(7) = New SqlClient.SqlParameter("@CMND", obj.CMND)
            param(8) = New SqlClient.SqlParameter("@Dienthoai_canhan", obj.Dienthoai_canhan)
            param(9) = New SqlClient.SqlParameter("@Email", obj.Email)
            param(10) = New SqlClient.SqlParameter("@Ma_tinh_THPT", obj.Ma_tinh_THPT)
            param(11) = New SqlClient.SqlParameter("@Ma_huyen_THPT", obj.Ma_huyen_THPT)
            param(12) = New SqlClient.SqlParameter("@ID_truong_THPT", obj.ID_truong_THPT)
            param(13) = New SqlClient.SqlParameter("@Doi_tuong", obj.Doi_tuong)
            param(14) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", obj.ID_khu_vuc_tuyen_sinh)
            param(15) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc", obj.ID_nganh_nhap_hoc)
            param(16) = New SqlClient.SqlParameter("@ID_to_hop_xet_tuyen", obj.ID_to_hop_xet_tuyen)
            param(17) = New SqlClient.SqlParameter("@Diem1", obj.Diem1)
            param(18) = New SqlClient.SqlParameter("@Diem2", obj.Diem2)
            param(19) = New SqlClient.SqlParameter("@Diem3", obj.Diem3)
            param(20) = New SqlClient.SqlParameter("@Diem4", obj.Diem4)
            param(21) = New SqlClient.SqlParameter("@Nam_tot_nghiep", obj.Nam_tot_nghiep)
            param(22) = New SqlClient.SqlParameter("@Xep_hang_hoc_luc", obj.Xep_hang_hoc_luc)
            param(23) = New SqlClient.SqlParameter("@Xep_hang_hanh_kiem", obj.Xep_hang_hanh_kiem)
            param(24) = New SqlClient.SqlParameter("@Diem_UT_DT", obj.Diem_UT_DT)
            param(25) = New SqlClient.SqlParameter("@Diem_UT_KV", obj.Diem_UT_KV)
            param(26) = New SqlClient.SqlParameter("@Tong_diem", obj.Tong_diem)
            param(27) = New SqlClient.SqlParameter("@So_ho_so", obj.So_ho_so)
            param(28) = New SqlClient.SqlParameter("@Dot_thi_tuyen_sinh", obj.Dot_thi_tuyen_sinh)
            param(29) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
            param(30) = New SqlClient.SqlParameter("@So_ban_nhap_hoc", obj.So_ban_nhap_hoc)
            param(31) = New SqlClient.SqlParameter("@Dang_xet_tuyen", obj.Dang_xet_tuyen)
            param(32) = New SqlClient.SqlParameter("@TTTT", obj.TTTT)
            param(33) = New SqlClient.SqlParameter("@Dia_chi_bao_tin", obj.Dia_chi_bao_tin)
            param(34) = New SqlClient.SqlParameter("@Khoa_nhap_hoc", obj.Khoa_nhap_hoc)
            param(35) = New SqlClient.SqlParameter("@Ma_sinh_vien", obj.Ma_sinh_vien)
            param(36) = New SqlClient.SqlParameter("@Nhan_giay_bao_truc_tiep", obj.Nhan_giay_bao_truc_tiep)
            param(37) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
            Return ExecuteSP("sp_svHoSoTuyenSinh_KDCN_Insert", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same 38-slot array as the insert but differs in three slots: So_ban_nhap_hoc is not
    ''' sent, ModifyUserName takes the place of CreateUserName, and ID_ho_so is added at the end.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_KDCN(ByVal obj As HoSoTuyenSinhKDCN) As Integer
        Try
            Dim param(37) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Ma_ho_so", obj.Ma_ho_so)
            param(1) = New SqlClient.SqlParameter("@Ho_ten", obj.Ho_ten)
            param(2) = New SqlClient.SqlParameter("@Ngay_sinh", obj.Ngay_sinh)
            param(3) = New SqlClient.SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
            param(4) = New SqlClient.SqlParameter("@Ma_vach", obj.Ma_vach)
            param(5) = New SqlClient.SqlParameter("@SBD", obj.SBD)
            param(6) = New SqlClient.SqlParameter("@Xet_diem_hoc_ba", obj.Xet_diem_hoc_ba)
            param(7) = New SqlClient.SqlParameter("@CMND", obj.CMND)
            param(8) = New SqlClient.SqlParameter("@Dienthoai_canhan", obj.Dienthoai_canhan)
            param(9) = New SqlClient.SqlParameter("@Email", obj.Email)
            param(10) = New SqlClient.SqlParameter("@Ma_tinh_THPT", obj.Ma_tinh_THPT)
            param(11) = New SqlClient.SqlParameter("@Ma_huyen_THPT", obj.Ma_huyen_THPT)
            param(12) = New SqlClient.SqlParameter("@ID_truong_THPT", obj.ID_truong_THPT)
            param(13) = New SqlClient.SqlParameter("@Doi_tuong", obj.Doi_tuong)
            param(14) = New SqlClient.SqlParameter("@ID_khu_vuc_tuyen_sinh", obj.ID_khu_vuc_tuyen_sinh)
            param(15) = New SqlClient.SqlParameter("@ID_nganh_nhap_hoc", obj.ID_nganh_nhap_hoc)
            param(16) = New SqlClient.SqlParameter("@ID_to_hop_xet_tuyen", obj.ID_to_hop_xet_tuyen)
            param(17) = New SqlClient.SqlParameter("@Diem1", obj.Diem1)
            param(18) = New SqlClient.SqlParameter("@Diem2", obj.Diem2)
            param(19) = New SqlClient.SqlParameter("@Diem3", obj.Diem3)
            param(20) = New SqlClient.SqlParameter("@Diem4", obj.Diem4)
            param(21) = New SqlClient.SqlParameter("@Nam_tot_nghiep", obj.Nam_tot_nghiep)
            param(22) = New SqlClient.SqlParameter("@Xep_hang_hoc_luc", obj.Xep_hang_hoc_luc)
            param(23) = New SqlClient.SqlParameter("@Xep_hang_hanh_kiem", obj.Xep_hang_hanh_kiem)
            param(24) = New SqlClient.SqlParameter("@Diem_UT_DT", obj.Diem_UT_DT)
            param(25) = New SqlClient.SqlParameter("@Diem_UT_KV", obj.Diem_UT_KV)
            param(26) = New SqlClient.SqlParameter("@Tong_diem", obj.Tong_diem)
            param(27) = New SqlClient.SqlParameter("@So_ho_so", obj.So_ho_so)
            param(28) = New SqlClient.SqlParameter("@Dot_thi_tuyen_sinh", obj.Dot_thi_tuyen_sinh)
            param(29) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
            ' From here on, each index is one lower than in the insert because So_ban_nhap_hoc is
            ' skipped. For example, Dang_xet_tuyen is slot 30 here and slot 31 in the insert, so
            ' keep both lists in step when editing.
            param(30) = New SqlClient.SqlParameter("@Dang_xet_tuyen", obj.Dang_xet_tuyen)
            param(31) = New SqlClient.SqlParameter("@TTTT", obj.TTTT)
            param(32) = New SqlClient.SqlParameter("@Dia_chi_bao_tin", obj.Dia_chi_bao_tin)
            param(33) = New SqlClient.SqlParameter("@Khoa_nhap_hoc", obj.Khoa_nhap_hoc)
            param(34) = New SqlClient.SqlParameter("@Ma_sinh_vien", obj.Ma_sinh_vien)
            param(35) = New SqlClient.SqlParameter("@Nhan_giay_bao_truc_tiep", obj.Nhan_giay_bao_truc_tiep)
            param(36) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
            ' ID_ho_so is read from the entity itself, so the caller must fill it in before
            ' calling; Ma_ho_so, in slot 0, is the only other identifier sent.
            param(37) = New SqlClient.SqlParameter("@ID_ho_so", obj.ID_ho_so)
            Return ExecuteSP("sp_svHoSoTuyenSinh_KDCN_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the enrollment time, place, address, modifier and ID_ho_so, so the other
    ''' properties of obj are ignored. A caller may pass an entity with just these five values set.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_NhapHoc(ByVal obj As HoSoTuyenSinhKDCN) As Integer
        Try
            Dim param(4) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Thoi_gian_nhap_hoc", obj.Thoi_gian_nhap_hoc)
            param(1) = New SqlClient.SqlParameter("@Dia_diem_nhap_hoc", obj.Dia_diem_nhap_hoc)
            param(2) = New SqlClient.SqlParameter("@Dia_chi_nhap_hoc", obj.Dia_chi_nhap_hoc)
            param(3) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
            param(4) = New SqlClient.SqlParameter("@ID_ho_so", obj.ID_ho_so)
            Return ExecuteSP("sp_svHoSoTuyenSinh_KDCN_NH_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the withdrawal flag as a Boolean, so the same call can set it or clear it. All four
    ''' values go to sp_svHoSoTuyenSinh_KDCN_RutHS_Update: the flag, ID_ho_so, Ma_ho_so and the
    ''' year.
    ''' </summary>
    Public Function Update_HoSoTuyenSinh_RutHoSo(ByVal Rut_ho_so As Boolean, ByVal ID_ho_so As Integer, _
        ByVal Ma_ho_so As String, ByVal Nam_tuyen_sinh As Integer) As Integer
        Try
            Dim param(3) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Rut_ho_so", Rut_ho_so)
            param(1) = New SqlClient.SqlParameter("@ID_ho_so", ID_ho_so)
            param(2) = New SqlClient.SqlParameter("@Ma_ho_so", Ma_ho_so)
            param(3) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return ExecuteSP("sp_svHoSoTuyenSinh_KDCN_RutHS_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends only the ID, to sp_svHoSoTuyenSinh_Delete, whose name lacks the KDCN part the other
    ''' record procedures carry; ExecuteSP's integer result is returned unchanged.
    ''' </summary>
    Public Function Delete_HoSoTuyenSinh_KDCN(ByVal ID_ho_so As Integer) As Integer
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@ID_ho_so", ID_ho_so)
            Return ExecuteSP("sp_svHoSoTuyenSinh_Delete", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Calls the SelectTableSP form that takes no parameter array; the table is handed back without
    ''' being inspected, so an empty table reaches the caller as is.
    ''' </summary>
    Public Function GET_MA_HO_SO() As DataTable
        Try
            Return SelectTableSP("sp_HoSoTuyenSinh_Get_Ma_Ho_So")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the list of admission years in the same way, with no parameters and no processing of
    ''' the result.
    ''' </summary>
    Public Function GET_LIST_YEAR() As DataTable
        Try
            Return SelectTableSP("sp_HoSoTuyenSinh_Get_LIST_YEAR")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows inline without keeping the table. It returns True whenever
    ''' sp_svHoSoTuyenSinh_CMND_CheckExist yields at least one row for the CMND string.
    ''' </summary>
    Public Function CheckExist_CMND_HoSoTuyenSinh(ByVal CMND As String) As Boolean
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@CMND", CMND)
            If SelectTableSP("sp_svHoSoTuyenSinh_CMND_CheckExist", param).Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has the same shape as the other existence checks, keyed on the student code: any returned
    ''' row makes the result True, and no rows makes it False.
    ''' </summary>
    Public Function CheckExist_DaDongTienNhapHoc(ByVal Ma_sinh_vien As String) As Boolean
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Ma_sinh_vien", Ma_sinh_vien)
            Dim tb As DataTable = SelectTableSP("sp_svHoSoTuyenSinh_DaNopTienNhapHoc_CheckExist", param)
            If tb.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the year and Ban_so to sp_HoSoTuyenSinh_Get_MaVach_SBD and returns its table
    ''' unchanged. Ban_so is not range-checked, so zero or negative values go straight to the
    ''' procedure.
    ''' </summary>
    Public Function Get_so_ho_so_sinh_ma_vach(ByVal Nam_tuyen_sinh As Integer, ByVal Ban_so As Integer) As DataTable
        Try
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            param(1) = New SqlClient.SqlParameter("@Ban_so", Ban_so)
            Return SelectTableSP("sp_HoSoTuyenSinh_Get_MaVach_SBD", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thoi_gian_nhap_hoc arrives here as a String, not a Date, so the parameter is built from
    ''' text; the three values fill slots 0 to 2 in the same order the update uses.
    ''' </summary>
    Public Function Insert_DiaDiemNhapHoc_KDCN(ByVal Dia_diem_nhap_hoc As String, ByVal Dia_chi_nhap_hoc As String, ByVal Thoi_gian_nhap_hoc As String) As Integer
        Try
            Dim param(2) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Dia_diem_nhap_hoc", Dia_diem_nhap_hoc)
            param(1) = New SqlClient.SqlParameter("@Dia_chi_nhap_hoc", Dia_chi_nhap_hoc)
            param(2) = New SqlClient.SqlParameter("@Thoi_gian_nhap_hoc", Thoi_gian_nhap_hoc)
            Return ExecuteSP("sp_svDiaDiemNhapHoc_Insert", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the same three values as the insert, in the same slots, plus the row key
    ''' ID_dia_diem_nhap_hoc in slot 3.
    ''' </summary>
    Public Function Update_DiaDiemNhapHoc_KDCN(ByVal ID_dia_diem_nhap_hoc As Integer, ByVal Dia_diem_nhap_hoc As String, ByVal Dia_chi_nhap_hoc As String, ByVal Thoi_gian_nhap_hoc As String) As Integer
        Try
            Dim param(3) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Dia_diem_nhap_hoc", Dia_diem_nhap_hoc)
            param(1) = New SqlClient.SqlParameter("@Dia_chi_nhap_hoc", Dia_chi_nhap_hoc)
            param(2) = New SqlClient.SqlParameter("@Thoi_gian_nhap_hoc", Thoi_gian_nhap_hoc)
            param(3) = New SqlClient.SqlParameter("@ID_dia_diem_nhap_hoc", ID_dia_diem_nhap_hoc)
            Return ExecuteSP("sp_svDiaDiemNhapHoc_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the full list of enrollment places; there is nothing to filter on, so the procedure
    ''' decides which rows are included.
    ''' </summary>
    Public Function Load_DiaDiemNhapHoc_KDCN_List() As DataTable
        Try
            Return SelectTableSP("sp_svDiaDiemNhapHoc_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Narrows the transfer query to one So_ho_so within a year. The number is sent as a string, so
    ''' leading zeros or other formatting pass through untouched.
    ''' </summary>
    Public Function Transfer_HoSoTuyenSinh_KDCN_SoHS(ByVal Nam_tuyen_sinh As Integer, ByVal So_ho_so As String) As DataTable
        Try
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            param(1) = New SqlClient.SqlParameter("@So_ho_so", So_ho_so)
            Return SelectTableSP("sp_svHoSoTuyenSinh_KDCN_Transfer_SoHS", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Year-wide form of the method above. It goes through SelectTableSP rather than ExecuteSP, so
    ''' the caller receives the rows sp_svHoSoTuyenSinh_KDCN_Transfer selects instead of an integer.
    ''' </summary>
    Public Function Transfer_HoSoTuyenSinh_KDCN(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            Return SelectTableSP("sp_svHoSoTuyenSinh_KDCN_Transfer", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
