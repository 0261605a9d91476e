' Gives the rest of the program typed methods over a fixed set of stored procedures: read methods
' return the DataTable from UDB.SelectTableSP, and write methods return the Integer from
' UDB.ExecuteSP. Each method that has inputs builds a SqlClient.SqlParameter array from its
' arguments or an entity, names one procedure and hands both to UDB. Most readers take their
' filters from an Entity.Lop: ID_he, ID_khoa and Khoa_hoc, plus a list field that is either
' dsID_lop or dsID_dt. Inserts copy entity fields into parameters, and the Delete methods take a
' subset of those fields as keys. The class keeps no state, so any order of calls, such as a
' delete before an insert, is left to callers.
Imports GarviLin.Machine

Namespace DBManager
    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can use it. It has no fields, so one
    ''' instance carries nothing from one call to the next, and every method ends in the same catch
    ''' that rethrows what it caught.
    ''' </summary>
    Friend Class DiemHocVu_DAL

        ''' <summary>
        ''' Sends the ID_chung_chi argument together with four filter values read from objLop. The
        ''' dsID_lop property supplies the list filter, not dsID_dt.
        ''' </summary>
        Public Function Load_danhsach_chungchi_sinhvien_Chuacap(ByVal objLop As Entity.Lop, ByVal ID_chung_chi As Integer) As DataTable
            Try
                ' In Visual Basic, Dim pc(4) gives an upper bound of 4, which means five slots,
                ' pc(0) to pc(4). The five assignments below fill every slot. Every array in this
                ' class follows the same rule: the declared number is one less than the count of
                ' parameters.
                Dim pc(4) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_chung_chi", ID_chung_chi)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                ' The DataTable from UDB.SelectTableSP goes back unchanged. No rows are read or
                ' filtered here, so any result shape, including one with no rows, reaches the
                ' caller as UDB produced it.
                Return UDB.SelectTableSP("sp_svChungChiSinhVien_ChuaCap_Load_List", pc)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds exactly the same five parameters as Load_danhsach_chungchi_sinhvien_Chuacap and
        ''' differs only in the procedure named on the return line. A change to the filter set has
        ''' to be made in both methods to keep them alike.
        ''' </summary>
        Public Function Load_danhsach_chungchi_sinhvien_Chuacap_TheoNhom(ByVal objLop As Entity.Lop, ByVal ID_chung_chi As Integer) As DataTable
            Try
                Dim pc(4) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_chung_chi", ID_chung_chi)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svChungChiSinhVien_ChuaCap_TheoNhom_Load_List", pc)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Unlike the two methods above, this one takes the dsID_dt list as a plain string instead
        ''' of an Entity.Lop. It sends only two parameters, so no ID_he, ID_khoa or Khoa_hoc value
        ''' reaches the procedure.
        ''' </summary>
        Public Function Load_danhsach_chungchi_sinhvien_Chuacap_Nganh2(ByVal dsID_dt As String, ByVal ID_chung_chi As Integer) As DataTable
            Try
                Dim pc(1) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_chung_chi", ID_chung_chi)
                pc(1) = New SqlClient.SqlParameter("@dsID_dt", dsID_dt)
                Return UDB.SelectTableSP("sp_svChungChiSinhVien_ChuaCap_Nganh2_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Takes no arguments and uses the one-argument form of UDB.SelectTableSP, with no
        ''' parameter array. The three loaders that follow have the same shape and differ only in
        ''' the procedure name.
        ''' </summary>
        Public Function Load_XepLoaiChungChi() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svXepLoaiChungChi_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the procedure's table as is, with no filter passed, so every call asks for the
        ''' same full list.
        ''' </summary>
        Public Function Load_DiemQuyDoi() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svDiemQuyDoi_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same shape as Load_XepLoaiChungChi: no parameters, and the caller gets whatever table
        ''' the procedure returns.
        ''' </summary>
        Public Function Load_XepHangTotNghiep() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svXepHangTotNghiep_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Differs from Load_XepHangTotNghiep only in the procedure it calls. Nothing here derives
        ''' one of the two tables from the other, so each comes from its own procedure.
        ''' </summary>
        Public Function Load_XepHangTotNghiepThangDiem10() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svXepHangTotNghiepThangDiem10_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends six parameters: ID_dv and ID_chung_chi from the arguments, and ID_he, ID_khoa,
        ''' Khoa_hoc and dsID_lop from objLop. ID_chung_chi is the second argument but sits in the
        ''' last slot, pc(5).
        ''' </summary>
        Public Function Load_DiemMonChungChi(ByVal ID_dv As String, ByVal ID_chung_chi As Integer, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@ID_chung_chi", ID_chung_chi)
                Return UDB.SelectTableSP("sp_svDiemHocPhan_MonChungChi_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Load_DiemMonChungChiNganh2(ByVal ID_dv As String, ByVal ID_chung_chi As Integer, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)
                pc(5) = New SqlClient.SqlParameter("@ID_chung_chi", ID_chung_chi)
                Return UDB.SelectTableSP("sp_svDiemHocPhan_MonChungChi_Nganh2_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends ID_dv plus the four usual Lop filters with dsID_lop.
        ''' Load_DanhSach_SinhVien_CanhBao and Load_DanhSachSinhVien_BuocThoiHoc_TinChi build this
        ''' exact set too and differ only in the procedure they call.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao(ByVal ID_dv As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(4) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemToanKhoa_XetCanhBao_DiemHocPhan_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Adds a term and a year to the five-parameter filter, in slots 5 and 6. Hoc_ky and
        ''' Nam_hoc are forwarded without any range or format check, so any rule on them lies with
        ''' the procedure or the caller.
        ''' </summary>
        Public Function Load_DanhSach_SinhVien_XetHocVu(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_dv As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(6) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                pc(6) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemTongHop_DanhSachSinhVien_XetHocVu_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds the same seven parameter names as Load_DanhSach_SinhVien_XetHocVu but has no
        ''' ID_dv argument. The other six values come from the arguments and objLop as in that
        ''' method.
        ''' </summary>
        Public Function Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(6) As SqlClient.SqlParameter
                ' @ID_dv is always sent as a fixed empty string literal rather than left out, so
                ' this procedure receives the same seven names as its sibling.
                pc(0) = New SqlClient.SqlParameter("@ID_dv", "")
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                pc(6) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDanhSachLopTinChi_SinhVienDangKy_XetHocVu_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Same five parameters as Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao. Only the procedure
        ''' name differs, so both read from one filter definition.
        ''' </summary>
        Public Function Load_DanhSach_SinhVien_CanhBao(ByVal ID_dv As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(4) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svTongHopXetThoiHocCanhBao_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Again the shared five-parameter filter with dsID_lop. Only the target procedure
        ''' distinguishes this method from the two above.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_BuocThoiHoc_TinChi(ByVal ID_dv As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(4) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svTongHopXetThoiHoc_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Adds Nam_hoc as a sixth parameter, with no term. This method and the three after it
        ''' build identical parameter arrays, so a change to this filter has to be repeated in all
        ''' four.
        ''' </summary>
        Public Function Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe(ByVal ID_dv As String, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svXetLenLopDanhSachTongHop_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Same six values as Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe, sent to a
        ''' different procedure.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_HocTiep_NienChe(ByVal ID_dv As String, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svXetLenLopDanhSachHocTiep_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same six values again, sent to its own procedure. Which students appear is decided
        ''' there, not in this method.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_NgungHoc_NienChe(ByVal ID_dv As String, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svXetLenLopDanhSachNgungHoc_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The last of the four six-parameter Nam_hoc loaders, built exactly like the other three.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_ThoiHoc_NienChe(ByVal ID_dv As String, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(5) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_lop", objLop.dsID_lop)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svXetLenLopDanhSachThoiHoc_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Uses objLop.dsID_dt rather than dsID_lop. Nam_hoc sits at pc(5) before Hoc_ky at pc(6),
        ''' the reverse of the argument order; each value is still paired with its own @ name.
        ''' </summary>
        Public Function Load_DiemHocKy_Nganh1VaNganh2(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(6) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                pc(6) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                Return UDB.SelectTableSP("sp_svDiemHocKy_Nganh1VaNganh2_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Load_DiemHocKy_LienTiep_Nganh2(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
                                                       ByVal Hoc_ky_cu As Integer, ByVal Nam_hoc_cu As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(8) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_dv", ID_dv)
                pc(1) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(2) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(3) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(4) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)
                pc(5) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                pc(6) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                ' Both pairs are forwarded as given. Nothing here checks that the _cu pair names a
                ' different term from the other pair, so passing the same values twice reaches the
                ' procedure unchanged.
                pc(7) = New SqlClient.SqlParameter("@Nam_hoc_cu", Nam_hoc_cu)
                pc(8) = New SqlClient.SqlParameter("@Hoc_ky_cu", Hoc_ky_cu)
                Return UDB.SelectTableSP("sp_svDiemHocKy_HaiKyLienTiepNganh2_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends only the four Lop filters, ending with dsID_dt, and takes no ID_dv or term. The
        ''' result therefore depends on objLop alone.
        ''' </summary>
        Public Function Load_DanhSachSinhVienNganh2_List(ByVal objLop As Entity.Lop) As DataTable
            Try
                ' Upper bound 3 gives four slots, pc(0) to pc(3), matching the four filters
                ' assigned below.
                Dim pc(3) As SqlClient.SqlParameter

                pc(0) = New SqlClient.SqlParameter("@ID_he", objLop.ID_he)
                pc(1) = New SqlClient.SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(2) = New SqlClient.SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(3) = New SqlClient.SqlParameter("@dsID_dt", objLop.dsID_dt)

                Return UDB.SelectTableSP("sp_svDanhSachNganh2_Load_List_XetHocVu", pc)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Copies thirteen entity fields into parameters (upper bound 12) and returns the Integer
        ''' from UDB.ExecuteSP untouched. What that number counts is set by UDB, not by this method.
        ''' </summary>
        Public Function Insert_TongHopXetThoiHocCanhBao(ByVal obj As Entity.TongHopXetThoiHocCanhBao) As Integer
            Try
                Dim pc(12) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(3) = New SqlClient.SqlParameter("@TBCTL", obj.TBCTL)
                pc(4) = New SqlClient.SqlParameter("@Nam_dao_tao", obj.Nam_dao_tao)
                pc(5) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                pc(6) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                pc(7) = New SqlClient.SqlParameter("@TBCTK", obj.TBCTK)
                pc(8) = New SqlClient.SqlParameter("@Tong_so_tin_chi_no", obj.Tong_so_tin_chi_no)
                pc(9) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(10) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                pc(11) = New SqlClient.SqlParameter("@TBC_ky_xet", obj.TBC_ky_xet)
                pc(12) = New SqlClient.SqlParameter("@Canh_bao_dang_ky_hoc", obj.Canh_bao_dang_ky_hoc)
                Return UDB.ExecuteSP("sp_svTongHopXetThoiHocCanhBao_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Identifies a record by ID_sv, Hoc_ky and Nam_hoc. These are the same three values
        ''' Insert_TongHopXetThoiHocCanhBao places in its first three slots, so a caller pairing the
        ''' two must pass matching values.
        ''' </summary>
        Public Function Delete_TongHopXetThoiHocCanhBao(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                Dim pc(2) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svTongHopXetThoiHocCanhBao_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends seven fields, a subset of the Insert_TongHopXetThoiHocCanhBao set: ID_sv, Hoc_ky,
        ''' Nam_hoc, Ly_do, ID_lop, Du_lieu_xet and CreateUserName. TBCTL, TBCTK and the other score
        ''' and credit fields are not sent.
        ''' </summary>
        Public Function Insert_TongHopXetThoiHoc(ByVal obj As Entity.TongHopXetThoiHoc) As Integer
            Try
                Dim pc(6) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(3) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                pc(4) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                pc(5) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(6) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svTongHopXetThoiHoc_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Keyed by the same ID_sv, Hoc_ky and Nam_hoc triple as Delete_TongHopXetThoiHocCanhBao,
        ''' but it calls its own procedure. Calling one of these deletes never calls the other.
        ''' </summary>
        Public Function Delete_TongHopXetThoiHoc(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                Dim pc(2) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svTongHopXetThoiHoc_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Carries no Hoc_ky, unlike the term-based inserts above. Nam_hoc is in pc(0), ID_sv in
        ''' pc(1), and eleven fields are sent in all.
        ''' </summary>
        Public Function Insert_XetLenLopDanhSach(ByVal obj As Entity.XetLenLopDanhSach) As Integer
            Try
                Dim pc(10) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(1) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(2) = New SqlClient.SqlParameter("@TBCHT_nam", obj.TBCHT_nam)
                pc(3) = New SqlClient.SqlParameter("@Tong_so_hoc_trinh_no", obj.Tong_so_hoc_trinh_no)
                pc(4) = New SqlClient.SqlParameter("@Trang_thai", obj.Trang_thai)
                pc(5) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                pc(6) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                pc(7) = New SqlClient.SqlParameter("@TBCHT_toan_khoa", obj.TBCHT_toan_khoa)
                pc(8) = New SqlClient.SqlParameter("@Nam_dao_tao", obj.Nam_dao_tao)
                pc(9) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(10) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svXetLenLopDanhSach_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Its two keys, Nam_hoc and ID_sv, match the first two slots of Insert_XetLenLopDanhSach,
        ''' in the same order.
        ''' </summary>
        Public Function Delete_XetLenLopDanhSach(ByVal Nam_hoc As String, ByVal ID_sv As Integer) As Integer
            Try
                Dim pc(1) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                pc(1) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svXetLenLopDanhSach_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends twelve fields of Entity.DanhSachXetDoAnKhoaLuan, with Lan_xet at pc(1) and Nam_hoc
        ''' at pc(2). The TBCHT10/ID_xep_loai10 pair and the TBCHT4/ID_xep_loai4 pair are passed
        ''' side by side, and no conversion between them is done here.
        ''' </summary>
        Public Function Insert_DanhSachLuanVan(ByVal obj As Entity.DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim pc(11) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Lan_xet", obj.Lan_xet)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(3) = New SqlClient.SqlParameter("@TBCHT10", obj.TBCHT10)
                pc(4) = New SqlClient.SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                pc(5) = New SqlClient.SqlParameter("@TBCHT4", obj.TBCHT4)
                pc(6) = New SqlClient.SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                pc(7) = New SqlClient.SqlParameter("@Locked", obj.Locked)
                pc(8) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                pc(9) = New SqlClient.SqlParameter("@Dieu_kien_xet", obj.Dieu_kien_xet)
                pc(10) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(11) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svDanhSachLuanVan_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes only ID_sv, although the matching insert also sends Lan_xet and Nam_hoc. This call
        ''' therefore names no particular Lan_xet or Nam_hoc, and how many rows it affects is up to
        ''' the procedure.
        ''' </summary>
        Public Function Delete_DanhSachLuanVan(ByVal ID_sv As Integer) As Integer
            Try
                Dim pc(0) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svDanhSachLuanVan_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Reads the same twelve entity fields as Insert_DanhSachLuanVan in a different slot order:
        ''' Nam_hoc comes before Lan_xet, and Ghi_chu before Locked. The set of parameter names is
        ''' the same.
        ''' </summary>
        Public Function Insert_DanhSachThiTotNghiep(ByVal obj As Entity.DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim pc(11) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                ' Nam_hoc takes pc(1) here, while Insert_DanhSachLuanVan puts it at pc(2). Copying
                ' lines between the two methods must keep each value with its own name.
                pc(1) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(2) = New SqlClient.SqlParameter("@Lan_xet", obj.Lan_xet)
                pc(3) = New SqlClient.SqlParameter("@TBCHT10", obj.TBCHT10)
                pc(4) = New SqlClient.SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                pc(5) = New SqlClient.SqlParameter("@TBCHT4", obj.TBCHT4)
                pc(6) = New SqlClient.SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                pc(7) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu)
                pc(8) = New SqlClient.SqlParameter("@Locked", obj.Locked)
                pc(9) = New SqlClient.SqlParameter("@Dieu_kien_xet", obj.Dieu_kien_xet)
                pc(10) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(11) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svDanhSachThiTotNghiep_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Mirrors Delete_DanhSachLuanVan but calls its own procedure, with one ID_sv parameter and
        ''' nothing narrower.
        ''' </summary>
        Public Function Delete_DanhSachThiTotNghiep(ByVal ID_sv As Integer) As Integer
            Try
                Dim pc(0) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svDanhSachThiTotNghiep_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends fourteen parameters (upper bound 13). It uses the twelve-field set of the two
        ''' inserts above with Ly_do in place of Ghi_chu, and appends So_mon_no and So_hoc_trinh_no
        ''' in the last two slots.
        ''' </summary>
        Public Function Insert_DanhSachNoTotNghiep(ByVal obj As Entity.DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim pc(13) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Lan_xet", obj.Lan_xet)
                pc(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(3) = New SqlClient.SqlParameter("@TBCHT10", obj.TBCHT10)
                pc(4) = New SqlClient.SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                pc(5) = New SqlClient.SqlParameter("@TBCHT4", obj.TBCHT4)
                pc(6) = New SqlClient.SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                pc(7) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                pc(8) = New SqlClient.SqlParameter("@Locked", obj.Locked)
                pc(9) = New SqlClient.SqlParameter("@Dieu_kien_xet", obj.Dieu_kien_xet)
                pc(10) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(11) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                ' These two counts come after CreateUserName at pc(12) and pc(13). They are the
                ' only fields that set this insert apart from its two siblings besides Ly_do.
                pc(12) = New SqlClient.SqlParameter("@So_mon_no", obj.So_mon_no)
                pc(13) = New SqlClient.SqlParameter("@So_hoc_trinh_no", obj.So_hoc_trinh_no)
                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiep_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Like the other two ID_sv-only deletes, it gives the procedure no Lan_xet or Nam_hoc to
        ''' narrow the match.
        ''' </summary>
        Public Function Delete_DanhSachNoTotNghiep(ByVal ID_sv As Integer) As Integer
            Try
                Dim pc(0) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiep_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Unlike the ID_sv-only deletes above, this one also sends Nganh, the same field
        ''' Insert_DanhSachTotNghiep places at pc(41). The caller chooses which Nganh value the
        ''' procedure receives alongside ID_sv.
        ''' </summary>
        Public Function Delete_DanhSachTotNghiep(ByVal ID_sv As Integer, ByVal Nganh As Integer) As Integer
            Try
                Dim pc(1) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                pc(1) = New SqlClient.SqlParameter("@Nganh", Nganh)
                Return UDB.ExecuteSP("sp_svDanhSachTotNghiep_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The widest write in this class: fifty entity fields go to a single procedure call. The
        ''' Integer from UDB.ExecuteSP is returned unchanged.
        ''' </summary>
        Public Function Insert_DanhSachTotNghiep(ByVal obj As Entity.DanhSachTotNghiep) As Integer
            Try
                ' Upper bound 49 gives fifty slots, pc(0) to pc(49). Adding a field needs both a
                ' larger bound and a new assignment. Assigning past the bound raises
                ' IndexOutOfRangeException, which the catch rethrows, and a slot left unassigned
                ' stays Nothing.
                Dim pc(49) As SqlClient.SqlParameter
                pc(0) = New SqlClient.SqlParameter("@Lan_thu", obj.Lan_thu)
                pc(1) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(2) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                pc(3) = New SqlClient.SqlParameter("@TBCHT_Toan_khoa", obj.TBCHT_Toan_khoa)
                pc(4) = New SqlClient.SqlParameter("@TBCHT_Mon_thuong", obj.TBCHT_Mon_thuong)
                pc(5) = New SqlClient.SqlParameter("@TBCHT_Mon_TN", obj.TBCHT_Mon_TN)
                pc(6) = New SqlClient.SqlParameter("@TBCHT_Mon_TN_LT", obj.TBCHT_Mon_TN_LT)
                pc(7) = New SqlClient.SqlParameter("@TBCHT_Mon_TN_TH", obj.TBCHT_Mon_TN_TH)
                pc(8) = New SqlClient.SqlParameter("@TBCHT_Tot_nghiep", obj.TBCHT_Tot_nghiep)
                pc(9) = New SqlClient.SqlParameter("@TBCHT_Nam_cuoi", obj.TBCHT_Nam_cuoi)
                pc(10) = New SqlClient.SqlParameter("@ID_xep_loai", obj.ID_xep_loai)
                pc(11) = New SqlClient.SqlParameter("@Xep_loai_tot_nghiep", obj.Xep_loai_tot_nghiep)
                pc(12) = New SqlClient.SqlParameter("@Trang_thai", obj.Trang_thai)
                pc(13) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                ' The twelve per-term values sit in consecutive slots: TBCHT_Ky1 at pc(14) through
                ' TBCHT_Ky12 at pc(25). TBCHT_KyN is therefore at pc(13 + N); for N = 7 that is
                ' pc(20).
                pc(14) = New SqlClient.SqlParameter("@TBCHT_Ky1", obj.TBCHT_Ky1)
                pc(15) = New SqlClient.SqlParameter("@TBCHT_Ky2", obj.TBCHT_Ky2)
                pc(16) = New SqlClient.SqlParameter("@TBCHT_Ky3", obj.TBCHT_Ky3)
                pc(17) = New SqlClient.SqlParameter("@TBCHT_Ky4", obj.TBCHT_Ky4)
                pc(18) = New SqlClient.SqlParameter("@TBCHT_Ky5", obj.TBCHT_Ky5)
                pc(19) = New SqlClient.SqlParameter("@TBCHT_Ky6", obj.TBCHT_Ky6)
                pc(20) = New SqlClient.SqlParameter("@TBCHT_Ky7", obj.TBCHT_Ky7)
                pc(21) = New SqlClient.SqlParameter("@TBCHT_Ky8", obj.TBCHT_Ky8)
                pc(22) = New SqlClient.SqlParameter("@TBCHT_Ky9", obj.TBCHT_Ky9)
                pc(23) = New SqlClient.SqlParameter("@TBCHT_Ky10", obj.TBCHT_Ky10)
                pc(24) = New SqlClient.SqlParameter("@TBCHT_Ky11", obj.TBCHT_Ky11)
                pc(25) = New SqlClient.SqlParameter("@TBCHT_Ky12", obj.TBCHT_Ky12)
                ' The three TBCHP_Mon_TN values in pc(26) to pc(28) come before their three
                ' Ten_mon_TN names in pc(29) to pc(31). The DK group repeats this layout in pc(32)
                ' to pc(37), so each name sits three slots after its value: TN1 at 26 and 29, DK1
                ' at 32 and 35.
                pc(26) = New SqlClient.SqlParameter("@TBCHP_Mon_TN1", obj.TBCHP_Mon_TN1)
                pc(27) = New SqlClient.SqlParameter("@TBCHP_Mon_TN2", obj.TBCHP_Mon_TN2)
                pc(28) = New SqlClient.SqlParameter("@TBCHP_Mon_TN3", obj.TBCHP_Mon_TN3)
                pc(29) = New SqlClient.SqlParameter("@Ten_mon_TN1", obj.Ten_mon_TN1)
                pc(30) = New SqlClient.SqlParameter("@Ten_mon_TN2", obj.Ten_mon_TN2)
                pc(31) = New SqlClient.SqlParameter("@Ten_mon_TN3", obj.Ten_mon_TN3)
                pc(32) = New SqlClient.SqlParameter("@TBCHP_Mon_DK1", obj.TBCHP_Mon_DK1)
                pc(33) = New SqlClient.SqlParameter("@TBCHP_Mon_DK2", obj.TBCHP_Mon_DK2)
                pc(34) = New SqlClient.SqlParameter("@TBCHP_Mon_DK3", obj.TBCHP_Mon_DK3)
                pc(35) = New SqlClient.SqlParameter("@Ten_mon_DK1", obj.Ten_mon_DK1)
                pc(36) = New SqlClient.SqlParameter("@Ten_mon_DK2", obj.Ten_mon_DK2)
                pc(37) = New SqlClient.SqlParameter("@Ten_mon_DK3", obj.Ten_mon_DK3)
                pc(38) = New SqlClient.SqlParameter("@Xep_loai_RL", obj.Xep_loai_RL)
                pc(39) = New SqlClient.SqlParameter("@Ten_mon_khoa_luan", obj.Ten_mon_khoa_luan)
                pc(40) = New SqlClient.SqlParameter("@TBCHP_Mon_khoa_luan", obj.TBCHP_Mon_khoa_luan)
                ' Nganh is the same value that Delete_DanhSachTotNghiep takes as its second key.
                pc(41) = New SqlClient.SqlParameter("@Nganh", obj.Nganh)
                pc(42) = New SqlClient.SqlParameter("@TBCHT_Tot_nghiep10", obj.TBCHT_Tot_nghiep10)
                pc(43) = New SqlClient.SqlParameter("@Xep_loai_tot_nghiep_en", obj.Xep_loai_tot_nghiep_en)
                pc(44) = New SqlClient.SqlParameter("@Dieu_kien_xet", obj.Dieu_kien_xet)
                pc(45) = New SqlClient.SqlParameter("@Du_lieu_xet", obj.Du_lieu_xet)
                pc(46) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                ' Tong_so_tin_chi_tich_luy, Phan_tram_thi_lai and TBCHT4_Mon_thuong follow
                ' CreateUserName, in pc(47) to pc(49), the last three of the fifty slots.
                pc(47) = New SqlClient.SqlParameter("@Tong_so_tin_chi_tich_luy", obj.Tong_so_tin_chi_tich_luy)
                pc(48) = New SqlClient.SqlParameter("@Phan_tram_thi_lai", obj.Phan_tram_thi_lai)
                pc(49) = New SqlClient.SqlParameter("@TBCHT4_Mon_thuong", obj.TBCHT4_Mon_thuong)
                Return UDB.ExecuteSP("sp_svDanhSachTotNghiep_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
