' Maps each graduation-list operation the program needs onto one database call through
' GarviLin.Machine.UDB. Reads go to SelectTableSP and come back as a DataTable. Writes go to
' ExecuteSP, or, for four of them, to Execute with an SQL string built in place. Stored-procedure
' calls fill a fixed-size SqlParameter array in which each value carries its own @-name, and
' ADO.NET infers the SQL type from the value's .NET type (Integer, String, Double, Boolean or
' DateTime). No method keeps state or needs another to run first, and each one passes any
' exception back to its caller as the same exception object.
Option Strict Off
Imports System.Data.SqlClient

''' <summary>
''' Holds no fields, so one instance can serve any number of calls, and separate instances behave
''' the same. Every public function makes exactly one call to UDB.
''' </summary>
Public Class DanhSachTotNghiep_DAL

#Region " Update "


    ''' <summary>
    ''' Marks the student row as graduated and inactive by setting Active to 0 and Da_tot_nghiep to
    ''' 1. Update_DanhSachTotNghiepChuaRaTruong writes the opposite pair, so calling one after the
    ''' other restores both flags.
    ''' </summary>
    Public Function Update_DanhSachTotNghiepRaTruong(ByVal ID_sv As Integer) As Integer
        Try
            Dim sSQL As String
            ' The id is an Integer, so its text is only digits with an optional minus sign and
            ' needs no quotes. For ID_sv 42 the statement ends with WHERE (ID_sv = 42).
            sSQL = "UPDATE svDanhSach SET Active=0, Da_tot_nghiep=1 WHERE (ID_sv = " & ID_sv.ToString & ")"
            GarviLin.Machine.UDB.Execute(sSQL)
            ' The result is a fixed 1 rather than anything from Execute, so a caller gets 1 even
            ' when no row has that ID_sv. Only an exception signals failure.
            Return 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reverses Update_DanhSachTotNghiepRaTruong for one student by putting Active back to 1 and
    ''' Da_tot_nghiep back to 0. It likewise returns 1 whether or not a row matched.
    ''' </summary>
    Public Function Update_DanhSachTotNghiepChuaRaTruong(ByVal ID_sv As Integer) As Integer
        Try
            Dim sSQL As String
            sSQL = "UPDATE svDanhSach SET Active=1, Da_tot_nghiep=0 WHERE (ID_sv = " & ID_sv.ToString & ")"
            GarviLin.Machine.UDB.Execute(sSQL)
            Return 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the Locked value is read from obj. The student and the Nganh value come from the
    ''' separate arguments, so no other property of obj reaches the procedure. The return value is
    ''' whatever ExecuteSP reports.
    ''' </summary>
    Public Function Update_DanhSachTotNghiep_Locked(ByVal obj As GarviLin.MarkCore.Entity.DanhSachTotNghiep, ByVal ID_sv As Integer, ByVal Nganh As Integer) As Integer
        Try
            Dim s(2) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Nganh", Nganh)
            s(2) = New SqlClient.SqlParameter("@Locked", obj.Locked)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_Locked", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Load "

    ''' <summary>
    ''' Reads the list for the given Lan_thu and Nam_hoc, narrowed by the Lop object's ID_he,
    ''' ID_khoa, Khoa_hoc and dsID_lop. The array bound 6 gives seven slots, s(0) to s(6), one per
    ''' parameter, so adding a parameter means raising the bound first; otherwise the new index
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Function DanhSachTotNghiep(ByVal Lan_thu As Integer, ByVal Nam_hoc As String, ByVal objLop As GarviLin.MarkCore.Entity.Lop, ByVal Nganh As Integer) As System.Data.DataTable
        Try
            Dim s(6) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@Lan_thu", Lan_thu)
            s(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            s(2) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
            s(3) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
            s(4) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            s(5) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
            s(6) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiep_Load_List", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same as DanhSachTotNghiep, except that the fifth filter is objLop.dsID_dt rather than
    ''' dsID_lop and the call goes to the Nganh2 procedure. A change to the shared parameters has to
    ''' be made in both methods.
    ''' </summary>
    Public Function DanhSachTotNghiepNganh2(ByVal Lan_thu As Integer, ByVal Nam_hoc As String, ByVal objLop As GarviLin.MarkCore.Entity.Lop, ByVal Nganh As Integer) As System.Data.DataTable
        Try
            Dim s(6) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@Lan_thu", Lan_thu)
            s(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            s(2) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
            s(3) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
            s(4) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            s(5) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)
            s(6) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiepNganh2_Load_List", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other list loads, this one takes the three filter ids as plain Integers instead
    ''' of a Lop object, so it can be called without building a Lop.
    ''' </summary>
    Public Function Load_DanhSachTotNghiep_KhenThuong(ByVal ID_he As Integer, ByVal ID_khoa As Integer, ByVal Khoa_hoc As Integer) As System.Data.DataTable
        Try
            Dim s(2) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_he", ID_he)
            s(1) = New SqlClient.SqlParameter("@ID_khoa", ID_khoa)
            s(2) = New SqlClient.SqlParameter("@Khoa_hoc", Khoa_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDANHSACHTOTNGHIEP_Load_KhenThuong", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Diem_dat_mon_TN is a Double, so the parameter goes out as SQL float. The method does no
    ''' range check, so 0 or a negative value reaches the procedure exactly as given.
    ''' </summary>
    Public Function Load_DanhSachTotNghiep_TongHop(ByVal Nam_hoc As String, ByVal Diem_dat_mon_TN As Double) As System.Data.DataTable
        Try
            Dim s(1) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            s(1) = New SqlClient.SqlParameter("@Diem_dat_mon_TN", Diem_dat_mon_TN)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDANHSACHTOTNGHIEP_Load_TongHop", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds five parameters from the Lop fields and Nam_hoc, with no Lan_thu or Nganh. It reads
    ''' through the registration procedure rather than the graduation-list one, and here Nam_hoc
    ''' sits last at s(4).
    ''' </summary>
    Public Function DanhSachSinhVienDangKyXetTotNghiep(ByVal objLop As GarviLin.MarkCore.Entity.Lop, ByVal Nam_hoc As String) As System.Data.DataTable
        Try
            Dim s(4) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
            s(1) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
            s(2) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            s(3) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
            s(4) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiepDangKy_Load_List", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Mirrors DanhSachTotNghiep without Lan_thu, so the array bound is 5 (six slots). Nam_hoc
    ''' moves to s(0) and Nganh stays last at s(5).
    ''' </summary>
    Public Function DanhSachSinhVienChuaTotNghiep(ByVal Nam_hoc As String, ByVal objLop As GarviLin.MarkCore.Entity.Lop, ByVal Nganh As Integer) As System.Data.DataTable
        Try
            Dim s(5) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            s(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
            s(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
            s(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            s(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
            s(5) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachChuaTotNghiep_Load_List", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of DanhSachSinhVienChuaTotNghiep for the Nganh2 procedure. The parameters are
    ''' identical except that dsID_dt replaces dsID_lop, matching the pairing of DanhSachTotNghiep
    ''' and DanhSachTotNghiepNganh2.
    ''' </summary>
    Public Function DanhSachSinhVienChuaTotNghiepNganh2(ByVal Nam_hoc As String, ByVal objLop As GarviLin.MarkCore.Entity.Lop, ByVal Nganh As Integer) As System.Data.DataTable
        Try
            Dim s(5) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            s(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
            s(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
            s(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            s(4) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)
            s(5) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachChuaTotNghiepNganh2_Load_List", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_ThongTin_TotNghiep(ByVal ID_sv As Integer) As System.Data.DataTable
        Try
            Dim s(0) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDANHSACHTOTNGHIEP_SinhVien_Load", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same single-parameter call as Load_ThongTin_TotNghiep but sent to the ThangDiem10 procedure,
    ''' so a caller can switch between the two without changing its arguments.
    ''' </summary>
    Public Function Load_ThongTin_TotNghiep_ThangDiem10(ByVal ID_sv As Integer) As System.Data.DataTable
        Try
            Dim s(0) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDANHSACHTOTNGHIEP_ThangDiem10_SinhVien_Load", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Update và Cập nhật vào bảng chứng chỉ của BThi "

    'Cho đơn giản thì viết như vật zô!!!!!
    Public Function Update_ThongTin_CapPhatVanBang_SoHieuBang(ByVal ID_sv As Integer, ByVal So_hieu_bang As String, ByVal So_quyet_dinh As String, ByVal Ngay_quyet_dinh As String, ByVal Nganh As Integer, ByVal So_vao_so As String) As Integer
        ' Ngay_quyet_dinh goes out as a String, so ADO.NET sends it as text, and any reading of it
        ' as a date is left to the procedure and to the format the caller chose. So_vao_so is sent
        ' here as well as in Update_ThongTin_CapPhatVanBang_SoVaoSo.
        Try
            Dim s(5) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@So_hieu_bang", So_hieu_bang)
            s(2) = New SqlClient.SqlParameter("@So_quyet_dinh", So_quyet_dinh)
            s(3) = New SqlClient.SqlParameter("@Ngay_quyet_dinh", Ngay_quyet_dinh)
            s(4) = New SqlClient.SqlParameter("@Nganh", Nganh)
            s(5) = New SqlClient.SqlParameter("@So_vao_so", So_vao_so)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_SoBang", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like the method above, this passes Ngay_cap_bang as text rather than as a DateTime, in
    ''' contrast to Ngay_nhap_hoc below, whose text is built in code.
    ''' </summary>
    Public Function Update_ThongTin_CapPhatVanBang_SoVaoSo(ByVal ID_sv As Integer, ByVal So_vao_so As String, ByVal Ngay_cap_bang As String, ByVal Nganh As Integer) As Integer
        Try
            Dim s(3) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@So_vao_so", So_vao_so)
            s(2) = New SqlClient.SqlParameter("@Ngay_cap_bang", Ngay_cap_bang)
            s(3) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_SoVaoSo", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the _ban_sao pair through its own procedure, separate from So_hieu_bang and So_vao_so,
    ''' which the two methods above set.
    ''' </summary>
    Public Function Update_ThongTin_CapPhatVanBang_SoVaoSo_BanSao(ByVal ID_sv As Integer, ByVal So_hieu_bang_ban_sao As String, ByVal So_vao_so_ban_sao As String, ByVal Nganh As Integer) As Integer
        Try
            Dim s(3) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@So_hieu_bang_ban_sao", So_hieu_bang_ban_sao)
            s(2) = New SqlClient.SqlParameter("@So_vao_so_ban_sao", So_vao_so_ban_sao)
            s(3) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_SoVaoSo_BanSao", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes straight to svHoSoSinhVien with an inline UPDATE rather than a procedure. Unlike the
    ''' two fixed-1 updates at the top, it returns what Execute returns.
    ''' </summary>
    Public Function Update_ThongTin_CapPhatVanBang_Ngay_nhap_hoc(ByVal ID_sv As Integer, ByVal Ngay_nhap_hoc As DateTime) As Integer
        Try
            Dim sSQL As String
            sSQL = "UPDATE svHoSoSinhVien"
            ' The date is written as yyyyMMdd text inside quotes, and the time of day is
            ' dropped. For 5 March 2021 this gives '20210305', which SQL Server reads as 5 March
            ' whatever the date format setting of the server or login.
            sSQL += " SET Ngay_nhap_hoc='" & Ngay_nhap_hoc.Year.ToString("0000") & Ngay_nhap_hoc.Month.ToString("00") & Ngay_nhap_hoc.Day.ToString("00") & "' WHERE ID_sv=" & ID_sv.ToString
            Return GarviLin.Machine.UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both values are Integers concatenated into the SQL, so no quoting is needed. ID_quoc_tich 3
    ''' and ID_sv 42 give SET ID_quoc_tich=3 WHERE ID_sv=42, and nothing here checks that either id
    ''' exists elsewhere.
    ''' </summary>
    Public Function Update_ThongTin_CapPhatVanBang_Quoc_tich(ByVal ID_sv As Integer, ByVal ID_quoc_tich As Integer) As Integer
        Try
            Dim sSQL As String
            sSQL = "UPDATE svHoSoSinhVien"
            sSQL += " SET ID_quoc_tich=" & ID_quoc_tich.ToString & " WHERE ID_sv=" & ID_sv.ToString
            Return GarviLin.Machine.UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The argument order (Ly_do, Nam_hoc, Lan_thu) differs from the array order, where Lan_thu
    ''' sits at s(3) and Nam_hoc at s(4). Each value is tied to its @-name, so keep name and value
    ''' together when editing.
    ''' </summary>
    Public Function Update_DanhSachTotNghiep_TrangThai(ByVal ID_sv As Integer, ByVal Trang_thai As Integer, ByVal Ly_do As String, ByVal Nam_hoc As String, ByVal Lan_thu As Integer) As Integer
        Try
            Dim s(4) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Trang_thai", Trang_thai)
            s(2) = New SqlClient.SqlParameter("@Ly_do", Ly_do)
            s(3) = New SqlClient.SqlParameter("@Lan_thu", Lan_thu)
            s(4) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_TrangThai", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Update trả giấy tờ "

    ''' <summary>
    ''' Each of the three documents has a Boolean flag and a date, and a date is sent only when its
    ''' flag is True.
    ''' </summary>
    Public Function UpdateTraGiayTo_DanhSachTotNghiep(ByVal ID_sv As Integer, ByVal Bang_diem_TN As Boolean, ByVal Bang_TN As Boolean, ByVal Ban_sao_BTN As Boolean, ByVal Bang_diem_TN_ngay_tra As DateTime, ByVal Bang_TN_ngay_tra As DateTime, ByVal Ban_sao_BTN_ngay_tra As DateTime) As Integer
        Try
            Dim s(6) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Bang_diem_TN", Bang_diem_TN)
            s(2) = New SqlClient.SqlParameter("@Bang_TN", Bang_TN)
            s(3) = New SqlClient.SqlParameter("@Ban_sao_BTN", Ban_sao_BTN)
            ' IIf picks DBNull.Value when the flag is False, so the date argument is ignored. With
            ' Bang_diem_TN False, @Bang_diem_TN_ngay_tra goes out as SQL NULL whatever date was
            ' passed. IIf evaluates both branches and returns Object, which the Object overload of
            ' SqlParameter accepts.
            s(4) = New SqlClient.SqlParameter("@Bang_diem_TN_ngay_tra", IIf(Bang_diem_TN, Bang_diem_TN_ngay_tra, DBNull.Value))
            s(5) = New SqlClient.SqlParameter("@Bang_TN_ngay_tra", IIf(Bang_TN, Bang_TN_ngay_tra, DBNull.Value))
            s(6) = New SqlClient.SqlParameter("@Ban_sao_BTN_ngay_tra", IIf(Ban_sao_BTN, Ban_sao_BTN_ngay_tra, DBNull.Value))
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Update_TraGiayTo", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Identifies the entry by both ID_sv and Nganh. Delete_DanhSachChuaTotNghiep takes the same
    ''' pair but calls the other list's procedure, and both return what ExecuteSP reports.
    ''' </summary>
    Public Function Delete_DanhSachTotNghiep(ByVal ID_sv As Integer, ByVal Nganh As Integer) As Integer
        Try
            Dim s(1) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiep_Delete", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachChuaTotNghiep(ByVal ID_sv As Integer, ByVal Nganh As Integer) As Integer
        Try
            Dim s(1) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Nganh", Nganh)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachChuaTotNghiep_Delete", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Danh sách sinh viên đăng ký xét tốt nghiệp "

    ''' <summary>
    ''' All three registration methods send ID_sv, Dot_xet and Nam_hoc in the same slots, so a
    ''' caller must pass matching values to address the same entry.
    ''' </summary>
    Public Function Delete_DanhSachTotNghiepDangKy(ByVal ID_sv As Integer, ByVal Dot_xet As Integer, ByVal Nam_hoc As String) As Integer
        Try
            Dim s(2) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Dot_xet", Dot_xet)
            s(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiepDangKy_Delete", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Does not check for an existing entry itself. A caller that wants to avoid a second entry can
    ''' call CheckExist_DanhSachTotNghiepDangKy first, but the two are separate round trips with
    ''' nothing holding them together.
    ''' </summary>
    Public Function Insert_DanhSachTotNghiepDangKy(ByVal ID_sv As Integer, ByVal Dot_xet As Integer, ByVal Nam_hoc As String) As Integer
        Try
            Dim s(2) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Dot_xet", Dot_xet)
            s(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachTotNghiepDangKy_Insert", s)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CheckExist_DanhSachTotNghiepDangKy(ByVal ID_sv As Integer, ByVal Dot_xet As Integer, ByVal Nam_hoc As String) As Boolean
        Try
            Dim dt As DataTable
            Dim s(2) As SqlClient.SqlParameter
            s(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
            s(1) = New SqlClient.SqlParameter("@Dot_xet", Dot_xet)
            s(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
            dt = GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiepDangKy_CheckExist", s)
            ' Any returned row counts as existing, and its columns are never read. For ID_sv 42,
            ' Dot_xet 1 and a given Nam_hoc, one matching row gives True and an empty table gives
            ' False.
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region


End Class
