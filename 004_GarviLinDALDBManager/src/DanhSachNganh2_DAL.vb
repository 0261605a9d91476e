' Reads and writes Nganh2 entries, their online sign-up notes and the sign-up rule rows. Most
' methods fill named SqlParameter arrays and pass them to stored procedures through
' UDB.SelectTableSP or UDB.ExecuteSP. The few that work on the DangKy and QuyDinhDangKy tables
' build inline SQL text for UDB.Execute or UDB.SelectTable instead. The class has no fields, so
' each call stands alone and any exception is caught and thrown on to the caller. An entry is
' picked out by the pair ID_sv and ID_dt, so the updates and the delete of single entries take
' both values.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports GarviLin.Machine.Common

Public Class DanhSachNganh2_DAL

#Region "--../Load List../--"
    ''' <summary>
    ''' Danh sách đăng ký nâng cao online
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachSinhVienDangKyXetNganh2_List(ByVal dsID_lop As String) As DataTable
        Try
            Dim params(0) As SqlParameter
            ' The value goes through as one string parameter, so whatever format it holds is read
            ' by the stored procedure, not here.
            params(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachNganh2_DangKyOnline_Load_List", params)
        Catch ex As Exception
            ' Nothing is logged or wrapped here, so the caller gets the database exception itself.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Danh sách chương trình đào tạo ngành 2
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_ChuongTrinhNganh2_List() As DataTable
        Try
            Dim ds As DataTable
            ' Takes no filter; the overload further down that takes Ma_sv, ID_nganh and
            ' ID_chuyen_nganh calls a different procedure.
            ds = UDB.SelectTableSP("sp_svDanhSachNganh2_ChuongTrinhDaoTao_Load_List")
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Danh sách sinh viên vào ngành 2
    ''' </summary>
    ''' <param name="ID_dt">Chương trình đào tạo sinh viên đang học</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_DanhSachSinhVienNganh2_List(ByVal ID_dt As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_dt", ID_dt)
            Return UDB.SelectTableSP("sp_svDanhSachNganh2_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unfiltered counterpart of the ID_dt version: it calls a separate procedure with no
    ''' parameters rather than passing a special ID_dt.
    ''' </summary>
    Public Function Load_DanhSachSinhVienNganh2_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svDanhSachNganh2_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Overload of the parameterless Load_ChuongTrinhNganh2_List, told apart only by its arguments,
    ''' and it calls sp_svDanhSachSinhVienNganh2_Load_List rather than the program-list procedure.
    ''' </summary>
    Public Function Load_ChuongTrinhNganh2_List(ByVal Ma_sv As String, ByVal ID_nganh As Integer, ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            ' The array order differs from the argument order; each SqlParameter carries the name
            ' it is meant for.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_nganh", ID_nganh)
            params(1) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            params(2) = New SqlParameter("@Ma_sv", Ma_sv)
            Return UDB.SelectTableSP("sp_svDanhSachSinhVienNganh2_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the whole DataTable rather than a scalar, so the caller reads the ID_dt it wants
    ''' from the rows.
    ''' </summary>
    Public Function Get_IDDT(ByVal ID_chuyen_nganh As Integer, ByVal Khoa_hoc As Integer, ByVal ID_he As Integer) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_he", ID_he)
            params(1) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(2) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTao_IDDT_Get_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "--../Insert, Update, Delete../--"
    Public Function Insert_svDanhSachNganh2(ByVal obj As DanhSachNganh2) As Integer
        Try
            Dim params(8) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            ' obj.ID_dt2 is sent under the name @ID_dt, the same key that Delete_svDanhSachNganh2
            ' and the flag updates take.
            params(1) = New SqlParameter("@ID_dt", obj.ID_dt2)
            params(2) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            params(3) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            params(4) = New SqlParameter("@So_QD", obj.So_qd)
            params(5) = New SqlParameter("@Ngay_QD", obj.Ngay_qd)
            params(6) = New SqlParameter("@Noi_dung", obj.Noi_dung)
            params(7) = New SqlParameter("@Ngung_hoc", obj.Ngung_hoc)
            params(8) = New SqlParameter("@Khoa_hoc2", obj.Khoa_hoc2)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2_Insert", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_DanhSachNganh2(ByVal obj As DanhSachNganh2, _
                                          ByVal ID_dt_old As Integer) As Integer
        Try
            ' ID_dt_old is sent beside obj.ID_dt2, so the procedure gets both the current ID_dt
            ' and the one to write for this ID_sv, together with all the other fields. For
            ' example, ID_sv 15, ID_dt_old 3 and obj.ID_dt2 7 all reach it in one call.
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            params(1) = New SqlParameter("@ID_dt_old", ID_dt_old)
            params(2) = New SqlParameter("@ID_dt", obj.ID_dt2)
            params(3) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            params(4) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            params(5) = New SqlParameter("@So_QD", obj.So_qd)
            params(6) = New SqlParameter("@Ngay_QD", obj.Ngay_qd)
            params(7) = New SqlParameter("@Noi_dung", obj.Noi_dung)
            params(8) = New SqlParameter("@Ngung_hoc", obj.Ngung_hoc)
            params(9) = New SqlParameter("@Khoa_hoc2", obj.Khoa_hoc2)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_SinhVienNganh2_NgungHoc(ByVal ID_sv As Integer, ByVal ID_dt2 As Integer, ByVal Ngung_Hoc As Boolean) As Integer
        Try
            ' Same shape as Update_SinhVienNganh2_ThoiHoc, but it sets @Ngung_Hoc through its own
            ' procedure; ID_dt2 is sent as @ID_dt.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_dt", ID_dt2)
            params(2) = New SqlParameter("@Ngung_Hoc", Ngung_Hoc)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2NgungHoc_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_SinhVienNganh2_ThoiHoc(ByVal ID_sv As Integer, ByVal ID_dt2 As Integer, ByVal Thoi_Hoc As Boolean) As Integer
        Try
            ' Mirrors the Ngung_Hoc update, with the @Thoi_Hoc flag and a separate procedure.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_dt", ID_dt2)
            params(2) = New SqlParameter("@Thoi_Hoc", Thoi_Hoc)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2ThoiHoc_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_ID_dt2(ByVal ID_sv As Integer, _
                                  ByVal ID_dt_cu As Integer, _
                                  ByVal ID_dt_moi As Integer, _
                                  ByVal Khoa_hoc_moi As Integer) As Boolean
        Try
            ' Sends only the old and new ID_dt and Khoa_hoc_moi; unlike Update_DanhSachNganh2,
            ' none of the other entry fields are passed.
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_dt_cu", ID_dt_cu)
            params(2) = New SqlParameter("@ID_dt_moi", ID_dt_moi)
            params(3) = New SqlParameter("@Khoa_hoc_moi", Khoa_hoc_moi)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2_Update_ID_dt_moi", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_svDanhSachNganh2(ByVal ID_sv As Integer, _
                                            ByVal ID_dt As Integer) As Integer
        Try
            ' Deletes by the ID_sv and ID_dt pair, the same pair that Insert_svDanhSachNganh2
            ' writes.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            params(1) = New SqlParameter("@ID_dt", ID_dt)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2_Delete", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "--../Nang Cao Online../--"
    Public Function Insert_DanhSachNganh2QuyDinhDangKy(ByVal Hoc_ky As Integer, _
                                                       ByVal Nam_hoc As String, _
                                                       ByVal Tu_ngay As Date, _
                                                       ByVal Den_ngay As Date, _
                                                       ByVal Tu_khoa_hoc As Integer, _
                                                       ByVal Den_khoa_hoc As Integer, _
                                                       ByVal Cho_dang_ky As Boolean, _
                                                       ByVal Loai_dang_ky As Integer) As Integer
        Try
            ' Unlike the argument list, the array puts Cho_dang_ky before Tu_khoa_hoc and
            ' Den_khoa_hoc; each value is labelled by its parameter name.
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(3) = New SqlParameter("@Den_ngay", Den_ngay)
            params(4) = New SqlParameter("@Cho_dang_ky", Cho_dang_ky)
            params(5) = New SqlParameter("@Tu_khoa_hoc", Tu_khoa_hoc)
            params(6) = New SqlParameter("@Den_khoa_hoc", Den_khoa_hoc)
            params(7) = New SqlParameter("@Loai_dang_ky", Loai_dang_ky)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2QuyDinhDangKy_Insert", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_DanhSachNganh2DangKy_Lydo(ByVal ID_sv As Integer, ByVal Ly_do_khong_du_dieu_kien As String) As Integer
        Try
            ' Each single quote is doubled so the text stays inside the N'' literal: a reason
            ' written as du' diem is stored as du'' diem in the SQL and reads back as du' diem.
            ' The N prefix keeps Unicode letters. The WHERE clause filters on ID_sv only, so every
            ' row of svDanhSachNganh2DangKy with that ID_sv gets the same Ghi_chu.
            Dim sql As String = "UPDATE svDanhSachNganh2DangKy SET Ghi_chu=N'" & Replace(Ly_do_khong_du_dieu_kien, "'", "''") & "' WHERE ID_sv=" & ID_sv.ToString
            Return UDB.Execute(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_DanhSachNganh2QuyDinhDangKy(ByVal Hoc_ky As Integer, _
                                                       ByVal Nam_hoc As String, _
                                                       ByVal Loai_dang_ky As Integer) As Integer
        Try
            ' Rows must match term, year and Loai_dang_ky together; rows with the same term and
            ' year under another Loai_dang_ky are kept.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@Loai_dang_ky", Loai_dang_ky)
            Return UDB.ExecuteSP("sp_svDanhSachNganh2QuyDinhDangKy_Delete", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_DanhSachNganh2QuyDinhDangKy_TrangThai(ByVal Hoc_ky As Integer, _
                                                       ByVal Nam_hoc As String) As Integer
        Try
            ' A row is closed when either its term or its year differs from the ones given.
            ' Only rows of the given Hoc_ky and Nam_hoc keep their flag. Loai_dang_ky
            ' is not filtered, so every sign-up type is affected.
            Dim sql As String = "UPDATE svDanhSachNganh2QuyDinhDangKy SET Cho_dang_ky=0 WHERE Hoc_ky<>" & _
                                Hoc_ky.ToString & " OR Nam_hoc<>'" & Replace(Nam_hoc, "'", "''") & "'"
            Return UDB.Execute(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_DanhSachNganh2QuyDinhDangKy_List(ByVal Loai_dang_ky As Integer) As DataTable
        Try
            ' Loai_dang_ky is an Integer, so its ToString text holds only digits and a sign. For
            ' example, 2 gives WHERE Loai_dang_ky=2, and all columns of the matching rows come
            ' back.
            Return UDB.SelectTable("SELECT * FROM svDanhSachNganh2QuyDinhDangKy WHERE Loai_dang_ky=" & Loai_dang_ky.ToString())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
