' Wraps a set of SQL Server stored procedures behind typed methods. Each method copies its
' arguments, or chosen properties of a Lop or DiemTongHopSinhVien object, into a fixed-size
' SqlParameter array. It then hands the procedure name and that array to Machine.UDB. Read methods
' return the DataTable from SelectTableSP, and insert and delete methods return the Integer from
' ExecuteSP. The class holds no fields, so calls share no state and this class imposes no order on
' them. Most methods reuse the same Lop-based filter and differ mainly in the procedure name and a
' few extra scalar arguments.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity
Namespace DBManager
    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can create it. It has no fields or
    ''' constructor logic, so a fresh instance and a reused one behave the same for every call
    ''' below.
    ''' </summary>
    Friend Class DiemTongHopDAL
        Public Function TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ByVal dsID_lops As String) As DataTable
            Try
                ' A VB array is declared by its upper bound, so parms(4) has five slots, indices 0
                ' to 4, and all five are filled below. Adding a parameter means raising the bound;
                ' writing to parms(5) without that raises IndexOutOfRangeException.
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@dsID_lops", dsID_lops)
                ' @Hoc_phi and @Kinh_phi are hard-wired to 1 and 0 here, and the method signature
                ' gives the caller no way to change them.
                parms(1) = New SqlParameter("@Hoc_phi", 1)
                parms(2) = New SqlParameter("@Kinh_phi", 0)
                ' Both dates are passed as String values, so SqlParameter infers a text type and
                ' the server does the conversion to a date. Day and month are both 1, so a
                ' day-first reading and a month-first reading both give 1 January.
                parms(3) = New SqlParameter("@Tu_ngay", "1/1/2010")
                parms(4) = New SqlParameter("@Den_ngay", "1/1/2050")
                ' Whatever DataTable SelectTableSP produces is returned unchanged; this method
                ' does not inspect, filter or reshape the rows.
                Return Machine.UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_ToanKhoa", parms)
            Catch ex As Exception
                ' Passes the caught exception on to the caller, so a database failure never
                ' becomes a Nothing or empty result. Each method in this class follows the same
                ' Try/Catch pattern.
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Reads four Lop properties (ID_he, ID_khoa, Khoa_hoc and dsID_lop) into parameters of the
        ''' same names. This four-value filter recurs through most of the class; the Nganh2 variants
        ''' send dsID_dt in place of dsID_lop. A Nothing objLop fails with NullReferenceException at
        ''' the first property read, before any database call.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_TongHop(ByVal objLop As Lop) As DataTable
            Try
                ' Four slots, indices 0 to 3, one per Lop value.
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                ' The procedure name is a plain string. A typo here shows up only at run time as a
                ' database error raised through SelectTableSP, not at compile time.
                Return Machine.UDB.SelectTableSP("sp_svDiemTongHop_DanhSachSinhVien_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes the same four-value Lop filter as Load_DanhSachSinhVien_TongHop but routes it to a
        ''' different procedure, so identical input yields a different row set.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_DiemThuongToanKhoa(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemThuongToanKhoa_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Pairs with Delete_DanhSachSinhVien_TongHop_XetDA_ThiTN below. Both send exactly the same
        ''' four Lop values under the same parameter names, so the load and the delete receive an
        ''' identical filter when given the same objLop.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_TongHop_XetDA_ThiTN(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Builds the same four parameters as its Load counterpart but runs them through ExecuteSP
        ''' instead of SelectTableSP. The caller gets back the Integer that helper yields; no check
        ''' is made on that number here.
        ''' </summary>
        Public Function Delete_DanhSachSinhVien_TongHop_XetDA_ThiTN(ByVal objLop As Lop) As Integer
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.ExecuteSP("sp_svDiemTongHop_DanhSachSinhVien_XetDA_ThiTN_Delete", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_DanhSachSinhVien_TongHop_Nganh2(ByVal objNganh2 As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objNganh2.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objNganh2.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objNganh2.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_dt", objNganh2.dsID_dt)
                Return Machine.UDB.SelectTableSP("sp_svDiemTongHop_DanhSachSinhVien_Nganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Mixes scalar arguments with the Lop filter: ID_dv, Hoc_ky and Nam_hoc come first, then
        ''' the four Lop values, then Khong_tinh_TBCHT. That makes eight parameters, parms(7),
        ''' indices 0 to 7. Hoc_ky and Khong_tinh_TBCHT go out as Integer and ID_dv and Nam_hoc as
        ''' String, so SqlParameter infers their SQL types from those .NET types.
        ''' </summary>
        Public Function Load_DiemHocKyLan1(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Khong_tinh_TBCHT As Integer) As DataTable
            Try
                Dim parms(7) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                ' Khong_tinh_TBCHT is forwarded as is. This method does not limit it to 0 or 1, so
                ' any Integer the caller passes reaches the procedure.
                parms(7) = New SqlParameter("@Khong_tinh_TBCHT", Khong_tinh_TBCHT)

                ' Needs nothing from an earlier call in this class; each load starts from the
                ' arguments alone.
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same inputs as Load_DiemHocKyLan1 without Khong_tinh_TBCHT, so the array shrinks to
        ''' seven slots, parms(6), ending with dsID_lop at index 6.
        ''' </summary>
        Public Function Load_DiemThuongHocTapHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_svDiemThuongHocTap_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Builds the same seven parameters as Load_DiemThuongHocTapHocKy but calls a procedure
        ''' with an sp_tkb prefix rather than sp_sv. The parameter names here must still match the
        ''' ones that procedure declares.
        ''' </summary>
        Public Function Load_TongHop_DangKyTinChi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_tkbThongkeSinhvienDaDangky_TongHopDiemHocKy", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Drops Hoc_ky and Khong_tinh_TBCHT compared with Load_DiemHocKyLan1. ID_dv, Nam_hoc and
        ''' the four Lop values make six parameters, indices 0 to 5, with Nam_hoc moved up to index
        ''' 1.
        ''' </summary>
        Public Function Load_DiemNamHocLan1(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Its parameter list is identical to Load_DiemNamHocLan1, including order and names.
        ''' Switching between the two changes only which stored procedure runs.
        ''' </summary>
        Public Function Load_DiemNamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_svDiemNamHoc_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes neither Hoc_ky nor Nam_hoc, so the call is bounded only by ID_dv and the Lop
        ''' filter. That gives five parameters, indices 0 to 4.
        ''' </summary>
        Public Function Load_DiemToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Mirrors Load_DiemToanKhoa but reads objLop.dsID_dt instead of dsID_lop. A Lop filled in
        ''' only for the dsID_lop-based methods would send whatever dsID_dt currently holds.
        ''' </summary>
        Public Function Load_DiemToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objLop.dsID_dt)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_Nganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same eight parameters in the same order as Load_DiemHocKyLan1, including
        ''' Khong_tinh_TBCHT at index 7. The two methods differ only in the procedure name.
        ''' </summary>
        Public Function Load_DiemHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Khong_tinh_TBCHT As Integer) As DataTable
            Try
                Dim parms(7) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(7) = New SqlParameter("@Khong_tinh_TBCHT", Khong_tinh_TBCHT)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKy_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Sends Ky_thu1 and Ky_thu2 as two separate Integer parameters in the slots other loaders
        ''' use for Hoc_ky and Nam_hoc. Nothing here requires Ky_thu1 to be at most Ky_thu2; the
        ''' pair is forwarded in whatever order the caller gives.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Ky_thu1 As Integer, ByVal Ky_thu2 As Integer) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Ky_thu1", Ky_thu1)
                parms(2) = New SqlParameter("@Ky_thu2", Ky_thu2)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_svDiem_DanhSachHocPhan_Load_CTDT", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Uses the seven-slot Hoc_ky/Nam_hoc layout and calls the Lan1 DanhSachHocPhan procedure.
        ''' Load_DanhSachMonHoc_TongHop_HocKy builds the same array for the variant without Lan1.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                ' Returns the procedure's table directly; any join with the per-student rows from
                ' the loaders above is up to the caller.
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Six-slot Nam_hoc layout (ID_dv, Nam_hoc, then the Lop filter) aimed at the Lan1
        ''' DanhSachHocPhan procedure. Load_DanhSachMonHoc_TongHop_NamHoc takes the same inputs but
        ''' calls the name without Lan1.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_NamHoc_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same six parameters as Load_DanhSachMonHoc_TongHop_NamHoc_HocBong; only the procedure
        ''' name differs.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_NamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHoc_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Five parameters, ID_dv plus the four Lop values, with no Hoc_ky or Nam_hoc, in line with
        ''' Load_DiemToanKhoa.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_ToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The argument is named objNganh2 but is still a Lop. As in the other Nganh2 methods,
        ''' dsID_dt is read from it in place of dsID_lop.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_ToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objNganh2 As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objNganh2.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objNganh2.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objNganh2.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objNganh2.dsID_dt)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoaNganh2_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot Hoc_ky/Nam_hoc layout sent to the DanhSachHocPhan procedure without Lan1, the
        ''' counterpart of Load_DanhSachMonHoc_TongHop_HocKy_HocBong.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHop_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKy_DanhSachHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot Hoc_ky/Nam_hoc layout. From here down, the DiemMonHoc loaders share this
        ''' array shape and differ only in procedure-name suffixes such as DiemThi, ThucHanh,
        ''' HienThi and DiemThanhPhan.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same seven parameters as Load_DiemMonHoc_TongHop_HocKy_HocBong, sent to the procedure
        ''' with the added DiemThi suffix.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Drops Hoc_ky, so it has six parameters with Nam_hoc at index 1, for the NamHocLan1
        ''' DiemThi procedure.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Five parameters with no Hoc_ky or Nam_hoc, matching the other ToanKhoa loaders. Unlike
        ''' Load_DiemMonHoc_TongHop_ToanKhoa, it takes no Tinh_diem_cai_thien.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_DiemThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot layout again, now calling the procedure whose name adds ThucHanh after
        ''' DiemThi.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Six-slot Nam_hoc layout for the NamHocLan1 DiemThi_ThucHanh procedure.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_NamHoc_HocBong_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_DiemHocPhan_DiemThi_ThucHanh_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Five-slot ToanKhoa layout for the DiemThi_ThucHanh procedure. It has the same inputs as
        ''' Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_DiemThi_ThucHanh(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_DiemThi_ThucHanh_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds the HienThi suffix to the HocKyLan1 DiemThi procedure and keeps the seven-slot
        ''' array unchanged.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_HienThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same seven parameters as the method above, but it targets the HocKy procedure family
        ''' rather than HocKyLan1.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_DiemThi_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKy_DiemHocPhan_DiemThi_HienThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' HocKyLan1 DiemThi_ThucHanh_HienThi procedure, seven-slot array.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' HocKy counterpart of the method above, with identical parameters and a different
        ''' procedure family.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_DiemThi_ThucHanh_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKy_DiemHocPhan_DiemThi_ThucHanh_HienThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot array for the HocKyLan1 DiemThanhPhan procedure.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same inputs as Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan, sent to its HienThi
        ''' variant.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyLan1_DiemHocPhan_DiemThanhPhan_HienThi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Six-slot Nam_hoc layout for the NamHocLan1 DiemHocPhan procedure.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_NamHoc_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHocLan1_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same six parameters as Load_DiemMonHoc_TongHop_NamHoc_HocBong, aimed at the NamHoc
        ''' family without Lan1.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_NamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemNamHoc_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds Tinh_diem_cai_thien as the sixth parameter, index 5, after the Lop filter. The
        ''' Integer is forwarded unchanged, so any value the caller picks, not only 0 or 1, reaches
        ''' the procedure.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(5) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes the same six inputs in the same order as Load_DiemMonHoc_TongHop_ToanKhoa; only
        ''' the TatCa_LanDiem procedure name differs.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_TatCa_LanDiem(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(5) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_TatCa_LanDiem_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Lấy điểm các môn học lần cuối cùng cho sinh viên (phục vụ xét tốt nghiệp)
        ''' </summary>
        ''' <param name="ID_dv"></param>
        ''' <param name="objLop"></param>
        ''' <param name="Tinh_diem_cai_thien"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                ' Builds the same six parameters as Load_DiemMonHoc_TongHop_ToanKhoa, including
                ' Tinh_diem_cai_thien at index 5, and calls the HocLanCuoi procedure.
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(5) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Lấy điểm các môn học lần cuối cùng cho sinh viên (phục vụ xét tốt nghiệp)
        ''' </summary>
        ''' <param name="ID_sv"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi_SinhVien(ByVal ID_sv As Integer) As DataTable
            Try
                ' parms(0) is a one-slot array. The only filter is the Integer ID_sv, so this call
                ' covers a single ID_sv instead of a Lop-based group, and no Lop property is read.
                Dim parms(0) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", ID_sv)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoa_DiemHocPhan_Load_List_HocLanCuoi_SinhVien", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Tinh_diem_cai_thien variant that reads dsID_dt instead of dsID_lop, so the Lop must
        ''' carry dsID_dt for the call to select anything meaningful.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objLop.dsID_dt)
                parms(5) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
                Return Machine.UDB.SelectTableSP("sp_svDiemToanKhoaNganh2_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The argument order is ID_dv, Hoc_ky, Nam_hoc, objLop, Tinh_diem_cai_thien, unlike the
        ''' other Hoc_ky loaders that put objLop right after ID_dv. Callers must pass positional
        ''' arguments in this order or rely on named arguments.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy_Nganh1VaNganh2(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim parms(7) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objLop.dsID_dt)
                parms(5) = New SqlParameter("@Tinh_diem_cai_thien", Tinh_diem_cai_thien)
                ' Hoc_ky and Nam_hoc go last, at indices 6 and 7. Together with the Lop filter
                ' read through dsID_dt, that makes eight parameters.
                parms(6) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(7) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKyNganh1VaNganh2_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Five parameters, ID_dv and the four dsID_lop-based Lop values.
        ''' Load_ChuongTrinhDaoTao_XetTotNghiep_Nganh2 is the dsID_dt counterpart.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTao_XetTotNghiep(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svChuongTrinhDaoTao_XetTotNghiep_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_ChuongTrinhDaoTao_XetTotNghiep_Nganh2(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objLop.dsID_dt)
                Return Machine.UDB.SelectTableSP("sp_svChuongTrinhDaoTao_XetTotNghiep_Nganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot Hoc_ky/Nam_hoc layout for the HocKy DiemHocPhan procedure, which has no Lan1
        ''' suffix.
        ''' </summary>
        Public Function Load_DiemMonHoc_TongHop_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocKy_DiemHocPhan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven-slot layout again, aimed at a procedure from the DanhSachLopTinChi family instead
        ''' of the Diem ones above.
        ''' </summary>
        Public Function Load_DangKyHocTinChi_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachLopTinChi_DangKyTinChiXetHocVu_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Four methods follow with identical seven-slot arrays, covering DiemThanhPhan or DiemThi
        ''' crossed with LopKeHoach or LopTinChi. Picking one only changes which of the four
        ''' ThongkeNhapDiem procedures runs.
        ''' </summary>
        Public Function TongHopNhapDiemThanhPhanLopKeHoachHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemThanhPhan_ThongkeNhapDiem_LopKeHoach_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' DiemThanhPhan with LopTinChi; otherwise the same as the method above.
        ''' </summary>
        Public Function TongHopNhapDiemThanhPhanLopTinChiHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemThanhPhan_ThongkeNhapDiem_LopTinChi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' DiemThi with LopKeHoach, same seven parameters.
        ''' </summary>
        Public Function TongHopNhapDiemThiLopKeHoachHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemThi_ThongkeNhapDiem_LopKeHoach_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' DiemThi with LopTinChi, same seven parameters.
        ''' </summary>
        Public Function TongHopNhapDiemThiLopTinChiHocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_dv", ID_dv)
                parms(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                parms(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(3) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemThi_ThongkeNhapDiem_LopTinChi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The only method here that reads objLop.ID_chuyen_nganh. It sends neither dsID_lop nor
        ''' dsID_dt, so those Lop values have no effect on this result.
        ''' </summary>
        Public Function KhoiKienThucTheoChuongTrinhDaoTao(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@ID_chuyen_nganh", objLop.ID_chuyen_nganh)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocPhan_KhoiKienThucTheoChuongTrinhDaoTao_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Uses the usual four-value Lop filter with dsID_lop; unlike
        ''' KhoiKienThucTheoChuongTrinhDaoTao above, it ignores ID_chuyen_nganh.
        ''' </summary>
        Public Function TongHopTinChiTichLuyTheoKhoiKienThuc(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDiemHocPhan_TongHopTinChiTichLuyTheoKhoiKienThuc_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Copies fields of one DiemTongHopSinhVien into parameters of matching names and runs the
        ''' insert procedure through ExecuteSP, returning its Integer. Values are sent as the object
        ''' holds them: nothing is validated, rounded or defaulted here.
        ''' </summary>
        Public Function Insert_DiemHocKyLan1(ByVal obj As DiemTongHopSinhVien) As Integer
            Try
                ' parms(28) holds 29 parameters: the 20 at indices 0 to 19 that Insert_DiemHocKy
                ' also sends, plus nine more from index 20.
                Dim parms(28) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                parms(1) = New SqlParameter("@ID_dt", obj.ID_dt)
                parms(2) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                parms(3) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                parms(4) = New SqlParameter("@TBCHT10", obj.TBCHT10)
                parms(5) = New SqlParameter("@TBCHT4", obj.TBCHT4)
                parms(6) = New SqlParameter("@TBCHT10_tich_luy", obj.TBCHT10_tich_luy)
                parms(7) = New SqlParameter("@TBCHT4_tich_luy", obj.TBCHT4_tich_luy)
                parms(8) = New SqlParameter("@Tong_so_hoc_trinh", obj.Tong_so_hoc_trinh)
                parms(9) = New SqlParameter("@Tong_so_hoc_trinh_tich_luy", obj.Tong_so_hoc_trinh_tich_luy)
                parms(10) = New SqlParameter("@Tong_so_hoc_trinh_thi_lai", obj.Tong_so_hoc_trinh_thi_lai)
                parms(11) = New SqlParameter("@Tong_so_hoc_trinh_hoc_lai", obj.Tong_so_hoc_trinh_hoc_lai)
                parms(12) = New SqlParameter("@Tong_so_mon", obj.Tong_so_mon)
                parms(13) = New SqlParameter("@Tong_so_mon_thi_lai", obj.Tong_so_mon_thi_lai)
                parms(14) = New SqlParameter("@Tong_so_mon_hoc_lai", obj.Tong_so_mon_hoc_lai)
                parms(15) = New SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                parms(16) = New SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                parms(17) = New SqlParameter("@ID_xep_loai_tich_luy10", obj.ID_xep_loai_tich_luy10)
                parms(18) = New SqlParameter("@ID_xep_loai_tich_luy4", obj.ID_xep_loai_tich_luy4)
                ' UserName is sent straight from the object; this method does not fill it in or
                ' check it.
                parms(19) = New SqlParameter("@UserName", obj.UserName)

                ' These nine extras (six khong_dat counts, the two mon_chuyen_nganh averages and
                ' Diem_thuong_hoc_bong) are what set this insert apart from Insert_DiemHocKy.
                parms(20) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_tbchp", obj.Tong_so_hoc_trinh_khong_dat_tbchp)
                parms(21) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_thi", obj.Tong_so_hoc_trinh_khong_dat_thi)
                parms(22) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_kiem_tra", obj.Tong_so_hoc_trinh_khong_dat_kiem_tra)
                parms(23) = New SqlParameter("@Tong_so_mon_khong_dat_tbchp", obj.Tong_so_mon_khong_dat_tbchp)
                parms(24) = New SqlParameter("@Tong_so_mon_khong_dat_thi", obj.Tong_so_mon_khong_dat_thi)
                parms(25) = New SqlParameter("@Tong_so_mon_khong_dat_kiem_tra", obj.Tong_so_mon_khong_dat_kiem_tra)
                parms(26) = New SqlParameter("@TBCHT10_mon_chuyen_nganh", obj.TBCHT10_mon_chuyen_nganh)
                parms(27) = New SqlParameter("@TBCHT4_mon_chuyen_nganh", obj.TBCHT4_mon_chuyen_nganh)
                parms(28) = New SqlParameter("@Diem_thuong_hoc_bong", obj.Diem_thuong_hoc_bong)
                ' Runs as a single ExecuteSP call. Saving many records means one call per
                ' DiemTongHopSinhVien, and this class opens no transaction spanning those calls.
                Return Machine.UDB.ExecuteSP("sp_svDiemHocKyLan1_Insert", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same first 20 parameters, in the same order and under the same names, as
        ''' Insert_DiemHocKyLan1, ending at UserName. The nine extra properties of the object are
        ''' simply not sent.
        ''' </summary>
        Public Function Insert_DiemHocKy(ByVal obj As DiemTongHopSinhVien) As Integer
            Try
                Dim parms(19) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                parms(1) = New SqlParameter("@ID_dt", obj.ID_dt)
                parms(2) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                parms(3) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                parms(4) = New SqlParameter("@TBCHT10", obj.TBCHT10)
                parms(5) = New SqlParameter("@TBCHT4", obj.TBCHT4)
                parms(6) = New SqlParameter("@TBCHT10_tich_luy", obj.TBCHT10_tich_luy)
                parms(7) = New SqlParameter("@TBCHT4_tich_luy", obj.TBCHT4_tich_luy)
                parms(8) = New SqlParameter("@Tong_so_hoc_trinh", obj.Tong_so_hoc_trinh)
                parms(9) = New SqlParameter("@Tong_so_hoc_trinh_tich_luy", obj.Tong_so_hoc_trinh_tich_luy)
                parms(10) = New SqlParameter("@Tong_so_hoc_trinh_thi_lai", obj.Tong_so_hoc_trinh_thi_lai)
                parms(11) = New SqlParameter("@Tong_so_hoc_trinh_hoc_lai", obj.Tong_so_hoc_trinh_hoc_lai)
                parms(12) = New SqlParameter("@Tong_so_mon", obj.Tong_so_mon)
                parms(13) = New SqlParameter("@Tong_so_mon_thi_lai", obj.Tong_so_mon_thi_lai)
                parms(14) = New SqlParameter("@Tong_so_mon_hoc_lai", obj.Tong_so_mon_hoc_lai)
                parms(15) = New SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                parms(16) = New SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                parms(17) = New SqlParameter("@ID_xep_loai_tich_luy10", obj.ID_xep_loai_tich_luy10)
                parms(18) = New SqlParameter("@ID_xep_loai_tich_luy4", obj.ID_xep_loai_tich_luy4)
                parms(19) = New SqlParameter("@UserName", obj.UserName)

                ' Returns ExecuteSP's Integer without interpreting it.
                Return Machine.UDB.ExecuteSP("sp_svDiemHocKy_Insert", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Has no Hoc_ky, so every later field sits one index lower than in Insert_DiemHocKyLan1;
        ''' for example, UserName moves from 19 to 18. It also omits Diem_thuong_hoc_bong, which
        ''' leaves 27 parameters, parms(26).
        ''' </summary>
        Public Function Insert_DiemNamHocLan1(ByVal obj As DiemTongHopSinhVien) As Integer
            Try
                Dim parms(26) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                parms(1) = New SqlParameter("@ID_dt", obj.ID_dt)
                parms(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                parms(3) = New SqlParameter("@TBCHT10", obj.TBCHT10)
                parms(4) = New SqlParameter("@TBCHT4", obj.TBCHT4)
                parms(5) = New SqlParameter("@TBCHT10_tich_luy", obj.TBCHT10_tich_luy)
                parms(6) = New SqlParameter("@TBCHT4_tich_luy", obj.TBCHT4_tich_luy)
                parms(7) = New SqlParameter("@Tong_so_hoc_trinh", obj.Tong_so_hoc_trinh)
                parms(8) = New SqlParameter("@Tong_so_hoc_trinh_tich_luy", obj.Tong_so_hoc_trinh_tich_luy)
                parms(9) = New SqlParameter("@Tong_so_hoc_trinh_thi_lai", obj.Tong_so_hoc_trinh_thi_lai)
                parms(10) = New SqlParameter("@Tong_so_hoc_trinh_hoc_lai", obj.Tong_so_hoc_trinh_hoc_lai)
                parms(11) = New SqlParameter("@Tong_so_mon", obj.Tong_so_mon)
                parms(12) = New SqlParameter("@Tong_so_mon_thi_lai", obj.Tong_so_mon_thi_lai)
                parms(13) = New SqlParameter("@Tong_so_mon_hoc_lai", obj.Tong_so_mon_hoc_lai)
                parms(14) = New SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                parms(15) = New SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                parms(16) = New SqlParameter("@ID_xep_loai_tich_luy10", obj.ID_xep_loai_tich_luy10)
                parms(17) = New SqlParameter("@ID_xep_loai_tich_luy4", obj.ID_xep_loai_tich_luy4)
                parms(18) = New SqlParameter("@UserName", obj.UserName)

                ' Eight extras starting at index 19. They are the same fields as in
                ' Insert_DiemHocKyLan1 except Diem_thuong_hoc_bong.
                parms(19) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_tbchp", obj.Tong_so_hoc_trinh_khong_dat_tbchp)
                parms(20) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_thi", obj.Tong_so_hoc_trinh_khong_dat_thi)
                parms(21) = New SqlParameter("@Tong_so_hoc_trinh_khong_dat_kiem_tra", obj.Tong_so_hoc_trinh_khong_dat_kiem_tra)
                parms(22) = New SqlParameter("@Tong_so_mon_khong_dat_tbchp", obj.Tong_so_mon_khong_dat_tbchp)
                parms(23) = New SqlParameter("@Tong_so_mon_khong_dat_thi", obj.Tong_so_mon_khong_dat_thi)
                parms(24) = New SqlParameter("@Tong_so_mon_khong_dat_kiem_tra", obj.Tong_so_mon_khong_dat_kiem_tra)
                parms(25) = New SqlParameter("@TBCHT10_mon_chuyen_nganh", obj.TBCHT10_mon_chuyen_nganh)
                parms(26) = New SqlParameter("@TBCHT4_mon_chuyen_nganh", obj.TBCHT4_mon_chuyen_nganh)
                Return Machine.UDB.ExecuteSP("sp_svDiemNamHocLan1_Insert", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Nineteen parameters, parms(18): the shared set from Insert_DiemHocKy without Hoc_ky, so
        ''' UserName ends at index 18.
        ''' </summary>
        Public Function Insert_DiemNamHoc(ByVal obj As DiemTongHopSinhVien) As Integer
            Try
                Dim parms(18) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                parms(1) = New SqlParameter("@ID_dt", obj.ID_dt)
                parms(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                parms(3) = New SqlParameter("@TBCHT10", obj.TBCHT10)
                parms(4) = New SqlParameter("@TBCHT4", obj.TBCHT4)
                parms(5) = New SqlParameter("@TBCHT10_tich_luy", obj.TBCHT10_tich_luy)
                parms(6) = New SqlParameter("@TBCHT4_tich_luy", obj.TBCHT4_tich_luy)
                parms(7) = New SqlParameter("@Tong_so_hoc_trinh", obj.Tong_so_hoc_trinh)
                parms(8) = New SqlParameter("@Tong_so_hoc_trinh_tich_luy", obj.Tong_so_hoc_trinh_tich_luy)
                parms(9) = New SqlParameter("@Tong_so_hoc_trinh_thi_lai", obj.Tong_so_hoc_trinh_thi_lai)
                parms(10) = New SqlParameter("@Tong_so_hoc_trinh_hoc_lai", obj.Tong_so_hoc_trinh_hoc_lai)
                parms(11) = New SqlParameter("@Tong_so_mon", obj.Tong_so_mon)
                parms(12) = New SqlParameter("@Tong_so_mon_thi_lai", obj.Tong_so_mon_thi_lai)
                parms(13) = New SqlParameter("@Tong_so_mon_hoc_lai", obj.Tong_so_mon_hoc_lai)
                parms(14) = New SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                parms(15) = New SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                parms(16) = New SqlParameter("@ID_xep_loai_tich_luy10", obj.ID_xep_loai_tich_luy10)
                parms(17) = New SqlParameter("@ID_xep_loai_tich_luy4", obj.ID_xep_loai_tich_luy4)
                parms(18) = New SqlParameter("@UserName", obj.UserName)
                Return Machine.UDB.ExecuteSP("sp_svDiemNamHoc_Insert", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The widest insert, with 46 parameters. It sends many TBCHT10/TBCHT4 pairs and
        ''' Tong_so_hoc_trinh totals, and it takes neither Hoc_ky nor Nam_hoc.
        ''' </summary>
        Public Function Insert_DiemToanKhoa(ByVal obj As DiemTongHopSinhVien) As Integer
            Try
                ' Runs before the array is built, so @Tong_so_hoc_trinh_mon_nam_cuoi at index 30
                ' carries the Tong_so_hoc_trinh_mien_hoc value. Whatever
                ' Tong_so_hoc_trinh_mon_nam_cuoi held on entry is overwritten and never sent.
                ' Moving this line below parms(30) would change what is stored.
                obj.Tong_so_hoc_trinh_mon_nam_cuoi = obj.Tong_so_hoc_trinh_mien_hoc
                ' parms(45) means indices 0 to 45. Each slot is assigned below, and any added
                ' field needs a larger bound.
                Dim parms(45) As SqlParameter
                parms(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                parms(1) = New SqlParameter("@ID_dt", obj.ID_dt)
                ' TBCHT10 and TBCHT4 values come in pairs at even then odd indices from 2 through
                ' 19. Keeping each pair together makes a missing partner easy to spot.
                parms(2) = New SqlParameter("@TBCHT10", obj.TBCHT10)
                parms(3) = New SqlParameter("@TBCHT4", obj.TBCHT4)
                parms(4) = New SqlParameter("@TBCHT10_tich_luy", obj.TBCHT10_tich_luy)
                parms(5) = New SqlParameter("@TBCHT4_tich_luy", obj.TBCHT4_tich_luy)
                parms(6) = New SqlParameter("@TBCHT10_mon_thuong", obj.TBCHT10_mon_thuong)
                parms(7) = New SqlParameter("@TBCHT4_mon_thuong", obj.TBCHT4_mon_thuong)
                parms(8) = New SqlParameter("@TBCHT10_mon_khoa_luan", obj.TBCHT10_mon_khoa_luan)
                parms(9) = New SqlParameter("@TBCHT4_mon_khoa_luan", obj.TBCHT4_mon_khoa_luan)
                parms(10) = New SqlParameter("@TBCHT10_mon_dieu_kien", obj.TBCHT10_mon_dieu_kien)
                parms(11) = New SqlParameter("@TBCHT4_mon_dieu_kien", obj.TBCHT4_mon_dieu_kien)
                parms(12) = New SqlParameter("@TBCHT10_mon_tot_nghiep", obj.TBCHT10_mon_tot_nghiep)
                parms(13) = New SqlParameter("@TBCHT4_mon_tot_nghiep", obj.TBCHT4_mon_tot_nghiep)
                parms(14) = New SqlParameter("@TBCHT10_mon_tot_nghiep_LT", obj.TBCHT10_mon_tot_nghiep_LT)
                parms(15) = New SqlParameter("@TBCHT4_mon_tot_nghiep_LT", obj.TBCHT4_mon_tot_nghiep_LT)
                parms(16) = New SqlParameter("@TBCHT10_mon_tot_nghiep_TH", obj.TBCHT10_mon_tot_nghiep_TH)
                parms(17) = New SqlParameter("@TBCHT4_mon_tot_nghiep_TH", obj.TBCHT4_mon_tot_nghiep_TH)
                parms(18) = New SqlParameter("@TBCHT10_mon_nam_cuoi", obj.TBCHT10_mon_nam_cuoi)
                parms(19) = New SqlParameter("@TBCHT4_mon_nam_cuoi", obj.TBCHT4_mon_nam_cuoi)
                ' Tong_so_hoc_trinh totals run from index 20 to 30. The mon_nam_cuoi total at 30
                ' is the one overwritten at the top of this method.
                parms(20) = New SqlParameter("@Tong_so_hoc_trinh", obj.Tong_so_hoc_trinh)
                parms(21) = New SqlParameter("@Tong_so_hoc_trinh_tich_luy", obj.Tong_so_hoc_trinh_tich_luy)
                parms(22) = New SqlParameter("@Tong_so_hoc_trinh_thi_lai", obj.Tong_so_hoc_trinh_thi_lai)
                parms(23) = New SqlParameter("@Tong_so_hoc_trinh_hoc_lai", obj.Tong_so_hoc_trinh_hoc_lai)
                parms(24) = New SqlParameter("@Tong_so_hoc_trinh_mon_thuong", obj.Tong_so_hoc_trinh_mon_thuong)
                parms(25) = New SqlParameter("@Tong_so_hoc_trinh_mon_khoa_luan", obj.Tong_so_hoc_trinh_mon_khoa_luan)
                parms(26) = New SqlParameter("@Tong_so_hoc_trinh_mon_dieu_kien", obj.Tong_so_hoc_trinh_mon_dieu_kien)
                parms(27) = New SqlParameter("@Tong_so_hoc_trinh_mon_tot_nghiep", obj.Tong_so_hoc_trinh_mon_tot_nghiep)
                parms(28) = New SqlParameter("@Tong_so_hoc_trinh_mon_tot_nghiep_LT", obj.Tong_so_hoc_trinh_mon_tot_nghiep_LT)
                parms(29) = New SqlParameter("@Tong_so_hoc_trinh_mon_tot_nghiep_TH", obj.Tong_so_hoc_trinh_mon_tot_nghiep_TH)
                parms(30) = New SqlParameter("@Tong_so_hoc_trinh_mon_nam_cuoi", obj.Tong_so_hoc_trinh_mon_nam_cuoi)
                parms(31) = New SqlParameter("@Tong_so_mon", obj.Tong_so_mon)
                parms(32) = New SqlParameter("@Tong_so_mon_thi_lai", obj.Tong_so_mon_thi_lai)
                parms(33) = New SqlParameter("@Tong_so_mon_hoc_lai", obj.Tong_so_mon_hoc_lai)
                parms(34) = New SqlParameter("@ID_xep_loai10", obj.ID_xep_loai10)
                parms(35) = New SqlParameter("@ID_xep_loai4", obj.ID_xep_loai4)
                parms(36) = New SqlParameter("@ID_xep_loai_tich_luy10", obj.ID_xep_loai_tich_luy10)
                parms(37) = New SqlParameter("@ID_xep_loai_tich_luy4", obj.ID_xep_loai_tich_luy4)
                ' ID_xep_hang and Nam_dao_tao are sent only by this insert, not by the HocKy or
                ' NamHoc inserts above.
                parms(38) = New SqlParameter("@ID_xep_hang", obj.ID_xep_hang)
                parms(39) = New SqlParameter("@Nam_dao_tao", obj.Nam_dao_tao)
                parms(40) = New SqlParameter("@UserName", obj.UserName)
                ''Ban tot nghiep co bang dai hoc 2 (se duoc cap toan khoa)
                parms(41) = New SqlParameter("@Nganh2", obj.Nganh2)
                ' Danh_sach_hoc_phan_no goes out with whatever .NET type the property has, and
                ' SqlParameter infers the SQL type from it.
                parms(42) = New SqlParameter("@Danh_sach_hoc_phan_no", obj.Danh_sach_hoc_phan_no)
                parms(43) = New SqlParameter("@Tong_so_tin_chi_no_chuyen_nganh", obj.Tong_so_tin_chi_no_chuyen_nganh)
                ' The mon_chuyen_nganh pair comes last here, at 44 and 45, whereas the Lan1
                ' inserts place it near their end. Positions differ between methods even for the
                ' same field names.
                parms(44) = New SqlParameter("@TBCHT10_mon_chuyen_nganh", obj.TBCHT10_mon_chuyen_nganh)
                parms(45) = New SqlParameter("@TBCHT4_mon_chuyen_nganh", obj.TBCHT4_mon_chuyen_nganh)
                Return Machine.UDB.ExecuteSP("sp_svDiemToanKhoa_Insert", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Calls the procedure with only its name and no parameter array, relying on a
        ''' SelectTableSP overload that accepts that form.
        ''' </summary>
        Public Function Load_XepLoaiHocTap() As DataTable
            Try
                Return Machine.UDB.SelectTableSP("sp_svXepLoaiHocTap_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes ID_he as an Integer argument rather than reading it from a Lop, so callers without
        ''' a Lop can still filter this list.
        ''' </summary>
        Public Function Load_XepLoaiHocTap_thangdiem10(ByVal ID_he As Integer) As DataTable
            Try
                Dim parms(0) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", ID_he)
                Return Machine.UDB.SelectTableSP("sp_svXepLoaiHocTapThangdiem10_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Parameterless lookup. Like Load_XepLoaiHocTap, it returns whatever table the procedure
        ''' gives.
        ''' </summary>
        Public Function Load_XepHangTotNghiep() As DataTable
            Try
                Return Machine.UDB.SelectTableSP("sp_svXepHangTotNghiep_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Parameterless lookup against the ThangDiem10 variant of the procedure above.
        ''' </summary>
        Public Function Load_XepHangTotNghiepThangDiem10() As DataTable
            Try
                Return Machine.UDB.SelectTableSP("sp_svXepHangTotNghiepThangDiem10_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Parameterless lookup.
        ''' </summary>
        Public Function Load_XepHangHocLuc() As DataTable
            Try
                Return Machine.UDB.SelectTableSP("sp_svXepHangHocLuc_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Parameterless lookup.
        ''' </summary>
        Public Function Load_XepHangNamDaoTao() As DataTable
            Try
                Return Machine.UDB.SelectTableSP("sp_svXepHangNamDaoTao_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds Nganh as a fifth Integer parameter to the usual four Lop values.
        ''' Delete_DanhSachSinhVienXetTotNghiep sends the same five.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(4) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Delete_DanhSachSinhVienXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer) As Integer
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(4) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.ExecuteSP("sp_svDanhSachXetTotNghiep_Delete", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Seven parameters: the four Lop values, Nganh, then Nam_hoc as String and Dot_xet as
        ''' Integer at indices 5 and 6.
        ''' </summary>
        Public Function DanhSachSinhVienDangKyXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer, ByVal Nam_hoc As String, ByVal Dot_xet As Integer) As DataTable
            Try
                Dim parms(6) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(4) = New SqlParameter("@Nganh", Nganh)
                parms(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(6) = New SqlParameter("@Dot_xet", Dot_xet)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachTotNghiepDangKy_Load_XetTN", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes dsID_dt as a plain string rather than from a Lop, so callers pass the list
        ''' directly. DanhSachSinhVienXetTotNghiepNganh2 takes the same two values.
        ''' </summary>
        Public Function Delete_DanhSachSinhVienXetTotNghiepNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As Integer
            Try
                Dim parms(1) As SqlParameter
                parms(0) = New SqlParameter("@dsID_dt", dsID_dt)
                parms(1) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.ExecuteSP("sp_svDanhSachXetTotNghiepNganh2_Delete", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function DanhSachSinhVienXetTotNghiepNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(1) As SqlParameter
                parms(0) = New SqlParameter("@dsID_dt", dsID_dt)
                parms(1) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_Nganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Sends only the four Lop values as four parameters, parms(3).
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoChungChi(ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)

                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_NoChungChi_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Ngay_quyet_dinh_xet_tn is a Date, so SqlParameter infers a date/time type rather than
        ''' text. Its value goes after the four Lop values at index 4.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(ByVal objLop As Lop, ByVal Ngay_quyet_dinh_xet_tn As Date) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(4) = New SqlParameter("@Ngay_quyet_dinh_xet_tn", Ngay_quyet_dinh_xet_tn)

                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_NoChungChi_HetHieuLuc_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds Nam_hoc as a fifth String parameter. The procedure comes from a LuanVan family
        ''' rather than the XetTotNghiep one, although the method name suggests otherwise.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoSuaChuaLuanVan(ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachLuanVan_NoSuaChuaLuanVan_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Four Lop values, NoGiayTo procedure.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoGiayTo(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_NoGiayTo_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Calls the same procedure as TongHop_No_HocPhi_KinhPhiDT_ToanKhoa with the same 1 and 0
        ''' flags. Here the class list comes from objLop.dsID_lop, and the date window runs from
        ''' 2000 to 2999 instead of 2010 to 2050, so the two can return different rows for the same
        ''' classes.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoHocPhi(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(4) As SqlParameter
                parms(0) = New SqlParameter("@dsID_lops", objLop.dsID_lop)
                parms(1) = New SqlParameter("@Hoc_phi", 1)
                parms(2) = New SqlParameter("@Kinh_phi", 0)
                ' CDate converts the literal on the client, so the parameter goes out as a Date,
                ' not text. Because day and month are both 1, the result is 1 January whichever
                ' order the current culture reads.
                parms(3) = New SqlParameter("@Tu_ngay", CDate("1/1/2000"))
                parms(4) = New SqlParameter("@Den_ngay", CDate("1/1/2999"))
                Return Machine.UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_ToanKhoa", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Four Lop values, NoKhac procedure.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoKhac(ByVal objLop As Lop) As DataTable
            Try
                Dim parms(3) As SqlParameter
                parms(0) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_NoKhac_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Nganh2 version taking a raw dsID_dt string and Nganh, the same pair as
        ''' DanhSachSinhVienXetTotNghiepNganh2.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoChungChiNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(1) As SqlParameter
                parms(0) = New SqlParameter("@dsID_dt", dsID_dt)
                parms(1) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachXetTotNghiep_NoChungChi_Nganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Nam_hoc comes first at index 0, ahead of the Lop values, and Nganh last at index 5,
        ''' giving six parameters in all.
        ''' </summary>
        Public Function DanhSachSinhVienChuaTotNghiep(ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                parms(5) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachChuaTotNghiep_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function DanhSachSinhVienChuaTotNghiepNganh2(ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Try
                Dim parms(5) As SqlParameter
                parms(0) = New SqlParameter("@Nam_hoc", Nam_hoc)
                parms(1) = New SqlParameter("@ID_he", objLop.ID_he)
                parms(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                parms(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                parms(4) = New SqlParameter("@dsID_dt", objLop.dsID_dt)
                parms(5) = New SqlParameter("@Nganh", Nganh)
                Return Machine.UDB.SelectTableSP("sp_svDanhSachChuaTotNghiepNganh2_Load_List", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_KyLuatLop(ByVal ID_lops As String) As DataTable
            Try
                ' A single SqlParameter is passed instead of an array, so this call relies on a
                ' SelectTableSP overload that accepts one parameter. ID_lops is sent as the String
                ' it arrives as.
                Dim parms As New SqlParameter("@ID_lops", ID_lops)
                Return Machine.UDB.SelectTableSP("sp_svKyLuatLop_Load", parms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
