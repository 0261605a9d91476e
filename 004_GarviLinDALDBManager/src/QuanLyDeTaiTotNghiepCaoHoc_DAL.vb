' Reads and writes thesis rows and HoiDongBaoVeLuanVanTotNghiep records, each keyed by
' ID_hoi_dong. Every call goes through SelectTableSP, ExecuteSP or Execute from the imported
' modules, mostly to stored procedures with SqlParameter arrays. The HoiDongBaoVeLuanVanTotNghiep
' methods test the shared gDBType first, while the DanhSachLuanVan methods build SqlParameter
' lists without that test. A thesis row is picked by ID_sv, Lan_xet and Nam_hoc together.
' CheckExist_svHoiDongBaoVeLuanVanTotNghiep turns a Nam_hoc and Ten_hoi_dong pair into an
' ID_hoi_dong, which the update, delete and used-check methods then take.
Imports System.Data
Imports System.Data.Common
Imports System.Data.OracleClient
Imports System.Data.SqlClient

Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine.UDB

Public Class QuanLyDeTaiTotNghiepCaoHoc_DAL

    ''' <summary>
    ''' Loads by ID_hoi_dong through the load procedure; the table holds whatever rows the procedure
    ''' returns, which may be none.
    ''' </summary>
    Public Function Load_HoiDongBaoVeLuanVanTotNghiep(ByVal ID_hoi_dong As Integer) As DataTable
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
                Return SelectTableSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Load", params)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters by Nam_hoc only; there is no gDBType test, so SqlParameter is used whatever the
    ''' database type.
    ''' </summary>
    Public Function DanhSachLuanVan_HoiDong_Load_List(ByVal Nam_hoc As String) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return SelectTableSP("sp_svDanhSachLuanVan_HoiDong_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filter values come from the Lop object (ID_he, ID_khoa, Khoa_hoc, dsID_lop) followed by
    ''' Nam_hoc; objLop must not be Nothing, since its properties are read before any call is made.
    ''' </summary>
    Public Function DanhSachLuanVan_DeTai_Load_List(ByVal Nam_hoc As String, _
                                        ByVal objLop As Lop) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return SelectTableSP("sp_svDanhSachLuanVan_DeTai_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same five filters in the same order as DanhSachLuanVan_DeTai_Load_List; only the
    ''' procedure name differs.
    ''' </summary>
    Public Function DanhSachLuanVan_ChuaPhanHoiDong_Load_List(ByVal Nam_hoc As String, _
                                        ByVal objLop As Lop) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return SelectTableSP("sp_svDanhSachLuanVan_ChuaPhanHoiDong_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows the DaPhanHoiDong procedure gives for one ID_hoi_dong, unlike the
    ''' ChuaPhanHoiDong list, which is filtered by Lop fields and Nam_hoc.
    ''' </summary>
    Public Function DanhSachLuanVan_DaPhanHoiDong_Load_List(ByVal ID_hoi_dong As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
            Return SelectTableSP("sp_svDanhSachLuanVan_DaPhanHoiDong_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends Ten_de_tai, the huong_dan1 name, ID and Hoc_ham, the two Duyet flags, Ghi_chu,
    ''' Don_vi_cong_tac and two dates for the thesis row picked by ID_sv, Lan_xet and Nam_hoc,
    ''' returning ExecuteSP's Integer.
    ''' </summary>
    Public Function DanhSachLuanVan_CapNhatDeTai( _
            ByVal ID_sv As Integer, _
            ByVal Lan_xet As Integer, _
            ByVal Nam_hoc As String, _
            ByVal Ten_de_tai As String, _
            ByVal Don_vi_cong_tac As String, _
            ByVal Ho_ten_huong_dan1 As String, _
            ByVal Duyet_huong_dan As Boolean, _
            ByVal Duyet_phan_bien As Boolean, _
            ByVal Ghi_chu As String, _
            ByVal ID_cb_huong_dan1 As Integer, _
            ByVal Ngay_bao_ve As Date, _
            ByVal Ngay_giao_de_tai As Date, _
            ByVal Hoc_ham_huong_dan1 As String _
        ) As Integer
        Try
            ' Array positions do not follow the signature: Ho_ten_huong_dan1 comes before
            ' Don_vi_cong_tac, and Hoc_ham_huong_dan1 is last at index 12, so adding a value also
            ' means raising the bound of 12.
            Dim params(12) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@Lan_xet", Lan_xet)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@Ten_de_tai", Ten_de_tai)
            params(4) = New SqlParameter("@Duyet_huong_dan", Duyet_huong_dan)
            params(5) = New SqlParameter("@Duyet_phan_bien", Duyet_phan_bien)
            params(6) = New SqlParameter("@Ghi_chu", Ghi_chu)
            params(7) = New SqlParameter("@Ho_ten_huong_dan1", Ho_ten_huong_dan1)
            params(8) = New SqlParameter("@Don_vi_cong_tac", Don_vi_cong_tac)
            params(9) = New SqlParameter("@ID_cb_huong_dan1", ID_cb_huong_dan1)
            ' A Date cannot be Nothing, so a Year of 1000 or less stands for no date and is sent
            ' as DBNull; the default Date value has Year 1 and becomes NULL, while a Year of 1999
            ' passes and is sent unchanged.
            If Ngay_bao_ve.Year > 1000 Then
                params(10) = New SqlParameter("@Ngay_bao_ve", Ngay_bao_ve)
            Else
                params(10) = New SqlParameter("@Ngay_bao_ve", DBNull.Value)
            End If
            ' The same rule is applied to Ngay_giao_de_tai on its own, so one date can go as NULL
            ' while the other is sent.
            If Ngay_giao_de_tai.Year > 1000 Then
                params(11) = New SqlParameter("@Ngay_giao_de_tai", Ngay_giao_de_tai)
            Else
                params(11) = New SqlParameter("@Ngay_giao_de_tai", DBNull.Value)
            End If
            params(12) = New SqlParameter("@Hoc_ham_huong_dan1", Hoc_ham_huong_dan1)
            Return ExecuteSP("sp_svDanhSachLuanVan_CapNhatDeTai_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends ID_hoi_dong with the ID_sv, Lan_xet and Nam_hoc row key to the CapNhatHoiDong update
    ''' procedure.
    ''' </summary>
    Public Function DanhSachLuanVan_CapNhatHoiDong( _
            ByVal ID_sv As Integer, _
            ByVal Lan_xet As Integer, _
            ByVal Nam_hoc As String, _
            ByVal ID_hoi_dong As Integer _
        ) As Integer
        Try
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@Lan_xet", Lan_xet)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
            Return ExecuteSP("sp_svDanhSachLuanVan_CapNhatHoiDong_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sets Hoan_thanh_sua_chua with a plain UPDATE rather than a stored procedure, on the thesis
    ''' picked by ID_sv, Lan_xet and Nam_hoc. The Integers are written as their ToString text.
    ''' </summary>
    Public Function DanhSachLuanVan_CapNhatSuaChuaLuanVan( _
            ByVal ID_sv As Integer, _
            ByVal Lan_xet As Integer, _
            ByVal Nam_hoc As String, _
            ByVal Hoan_thanh_sua_chua As Integer _
        ) As Integer
        Try
            ' With Hoan_thanh_sua_chua=1, ID_sv=42 and Lan_xet=2, the text becomes UPDATE
            ' svDanhSachLuanVan SET Hoan_thanh_sua_chua=1 WHERE ID_sv=42 AND Lan_xet=2 AND
            ' Nam_hoc=@Nam_hoc; only the String value is left as a placeholder.
            Dim strSQL As String = "UPDATE svDanhSachLuanVan SET Hoan_thanh_sua_chua=" & Hoan_thanh_sua_chua.ToString & " WHERE ID_sv=" & ID_sv.ToString & " AND Lan_xet=" & Lan_xet.ToString & " AND Nam_hoc=@Nam_hoc"
            ' Execute gets the single SqlParameter for @Nam_hoc, so the year text is bound as a
            ' value rather than spliced into the statement; Execute's Integer is returned.
            Return Execute(strSQL, New SqlParameter("@Nam_hoc", Nam_hoc))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds 21 values from the object: Nam_hoc, Ten_hoi_dong, Ngay_bao_ve, Dia_diem_bao_ve, five
    ''' name and role pairs, five Don_vi_cong_tac entries, SoQD_hoi_dong and NgayQD_hoi_dong.
    ''' </summary>
    Public Function Insert_HoiDongBaoVeLuanVanTotNghiep(ByVal obj As HoiDongBaoVeLuanVanTotNghiep) As Integer
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(20) As SqlParameter

                params(0) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(1) = New SqlParameter("@Ten_hoi_dong", obj.Ten_hoi_dong)
                ' Ngay_bao_ve is passed as it is, with no empty-date test, unlike NgayQD_hoi_dong
                ' below.
                params(2) = New SqlParameter("@Ngay_bao_ve", obj.Ngay_bao_ve)
                params(3) = New SqlParameter("@Dia_diem_bao_ve", obj.Dia_diem_bao_ve)
                params(4) = New SqlParameter("@Ho_ten_thanh_vien1", obj.Ho_ten_thanh_vien1)
                params(5) = New SqlParameter("@Vai_tro_thanh_vien1", obj.Vai_tro_thanh_vien1)
                params(6) = New SqlParameter("@Ho_ten_thanh_vien2", obj.Ho_ten_thanh_vien2)
                params(7) = New SqlParameter("@Vai_tro_thanh_vien2", obj.Vai_tro_thanh_vien2)
                params(8) = New SqlParameter("@Ho_ten_thanh_vien3", obj.Ho_ten_thanh_vien3)
                params(9) = New SqlParameter("@Vai_tro_thanh_vien3", obj.Vai_tro_thanh_vien3)
                params(10) = New SqlParameter("@Ho_ten_thanh_vien4", obj.Ho_ten_thanh_vien4)
                params(11) = New SqlParameter("@Vai_tro_thanh_vien4", obj.Vai_tro_thanh_vien4)
                params(12) = New SqlParameter("@Ho_ten_thanh_vien5", obj.Ho_ten_thanh_vien5)
                params(13) = New SqlParameter("@Vai_tro_thanh_vien5", obj.Vai_tro_thanh_vien5)
                params(14) = New SqlParameter("@Don_vi_cong_tac1", obj.Don_vi_cong_tac1)
                params(15) = New SqlParameter("@Don_vi_cong_tac2", obj.Don_vi_cong_tac2)
                params(16) = New SqlParameter("@Don_vi_cong_tac3", obj.Don_vi_cong_tac3)
                params(17) = New SqlParameter("@Don_vi_cong_tac4", obj.Don_vi_cong_tac4)
                params(18) = New SqlParameter("@Don_vi_cong_tac5", obj.Don_vi_cong_tac5)
                params(19) = New SqlParameter("@SoQD_hoi_dong", obj.SoQD_hoi_dong)
                ' The date part is formatted with dd/MM/yyyy and compared as text; when it reads
                ' 01/01/0001 the value goes as DBNull, otherwise as it is. This differs from the
                ' Year > 1000 test in DanhSachLuanVan_CapNhatDeTai, where a date with Year 500
                ' would be sent as NULL, whereas here it is sent.
                If obj.NgayQD_hoi_dong.Date.ToString("dd/MM/yyyy") <> "01/01/0001" Then
                    params(20) = New SqlParameter("@NgayQD_hoi_dong", obj.NgayQD_hoi_dong)
                Else
                    params(20) = New SqlParameter("@NgayQD_hoi_dong", DBNull.Value)
                End If
                Return ExecuteSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Insert", params)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same object fields as the insert plus ID_hoi_dong, which is placed first, so every
    ''' later index is one higher and NgayQD_hoi_dong sits at 21; keep the two lists in step when
    ''' adding a field.
    ''' </summary>
    Public Function Update_HoiDongBaoVeLuanVanTotNghiep(ByVal obj As HoiDongBaoVeLuanVanTotNghiep, _
                                                        ByVal ID_hoi_dong As Integer) As Integer
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(21) As SqlParameter
                params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
                params(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(2) = New SqlParameter("@Ten_hoi_dong", obj.Ten_hoi_dong)
                params(3) = New SqlParameter("@Ngay_bao_ve", obj.Ngay_bao_ve)
                params(4) = New SqlParameter("@Dia_diem_bao_ve", obj.Dia_diem_bao_ve)
                params(5) = New SqlParameter("@Ho_ten_thanh_vien1", obj.Ho_ten_thanh_vien1)
                params(6) = New SqlParameter("@Vai_tro_thanh_vien1", obj.Vai_tro_thanh_vien1)
                params(7) = New SqlParameter("@Ho_ten_thanh_vien2", obj.Ho_ten_thanh_vien2)
                params(8) = New SqlParameter("@Vai_tro_thanh_vien2", obj.Vai_tro_thanh_vien2)
                params(9) = New SqlParameter("@Ho_ten_thanh_vien3", obj.Ho_ten_thanh_vien3)
                params(10) = New SqlParameter("@Vai_tro_thanh_vien3", obj.Vai_tro_thanh_vien3)
                params(11) = New SqlParameter("@Ho_ten_thanh_vien4", obj.Ho_ten_thanh_vien4)
                params(12) = New SqlParameter("@Vai_tro_thanh_vien4", obj.Vai_tro_thanh_vien4)
                params(13) = New SqlParameter("@Ho_ten_thanh_vien5", obj.Ho_ten_thanh_vien5)
                params(14) = New SqlParameter("@Vai_tro_thanh_vien5", obj.Vai_tro_thanh_vien5)
                params(15) = New SqlParameter("@Don_vi_cong_tac1", obj.Don_vi_cong_tac1)
                params(16) = New SqlParameter("@Don_vi_cong_tac2", obj.Don_vi_cong_tac2)
                params(17) = New SqlParameter("@Don_vi_cong_tac3", obj.Don_vi_cong_tac3)
                params(18) = New SqlParameter("@Don_vi_cong_tac4", obj.Don_vi_cong_tac4)
                params(19) = New SqlParameter("@Don_vi_cong_tac5", obj.Don_vi_cong_tac5)
                params(20) = New SqlParameter("@SoQD_hoi_dong", obj.SoQD_hoi_dong)
                ' Same empty-date text test as the insert.
                If obj.NgayQD_hoi_dong.Date.ToString("dd/MM/yyyy") <> "01/01/0001" Then
                    params(21) = New SqlParameter("@NgayQD_hoi_dong", obj.NgayQD_hoi_dong)
                Else
                    params(21) = New SqlParameter("@NgayQD_hoi_dong", DBNull.Value)
                End If
                Return ExecuteSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Update", params)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends one name, role and Don_vi_cong_tac together with ID_hoi_dong and Thanh_vien_thu to the
    ''' ThanhVien update procedure; Thanh_vien_thu is placed last in the array although it is second
    ''' in the signature.
    ''' </summary>
    Public Function Update_HoiDongBaoVeLuanVanTotNghiep_ThanhVien(ByVal ID_hoi_dong As Integer, _
                                                                  ByVal Thanh_vien_thu As Integer, _
                                                                  ByVal Ho_ten_thanh_vien As String, _
                                                                  ByVal Vai_tro_thanh_vien As String, _
                                                                  ByVal Don_vi_cong_tac As String) As Integer
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(4) As SqlParameter

                params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
                params(1) = New SqlParameter("@Ho_ten_thanh_vien", Ho_ten_thanh_vien)
                params(2) = New SqlParameter("@Vai_tro_thanh_vien", Vai_tro_thanh_vien)
                params(3) = New SqlParameter("@Don_vi_cong_tac", Don_vi_cong_tac)
                params(4) = New SqlParameter("@Thanh_vien_thu", Thanh_vien_thu)

                Return ExecuteSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Update_ThanhVien", params)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_HoiDongBaoVeLuanVanTotNghiep(ByVal ID_hoi_dong As Integer) As Integer
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
                Return ExecuteSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Delete", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_hoi_dong", ID_hoi_dong)
                Return ExecuteSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID_hoi_dong of the first row the check procedure finds for Nam_hoc and
    ''' Ten_hoi_dong, or 0 when there is none, so 0 means no match and any other value is the
    ''' matching record's key.
    ''' </summary>
    Public Function CheckExist_svHoiDongBaoVeLuanVanTotNghiep(ByVal Nam_hoc As String, ByVal Ten_hoi_dong As String) As Integer
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(1) = New SqlParameter("@Ten_hoi_dong", Ten_hoi_dong)
                Dim dt As DataTable = SelectTableSP("sp_svHoiDongBaoVeLuanVanTotNghiep_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    ' The cell is an Object that implicit conversion turns into the Integer
                    ' result; if several rows match, only the first is used.
                    Return (dt.Rows(0)("ID_hoi_dong"))
                Else
                    Return (0)
                End If
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the Used procedure gives at least one row for ID_hoi_dong and False for an
    ''' empty table; the row contents are never read.
    ''' </summary>
    Public Function CheckUsed_svHoiDongBaoVeLuanVanTotNghiep(ByVal ID_hoi_dong As Integer) As Boolean
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_hoi_dong", ID_hoi_dong)
                Dim dt As DataTable = SelectTableSP("sp_svHoiDongBaoVeLuanVanTotNghiep_Used", params)
                If dt.Rows.Count > 0 Then
                    Return (True)
                Else
                    Return (False)
                End If
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
