' Reads and writes student mark data in SQL Server for the rest of the program. Nearly every
' method packs its arguments into a SqlParameter array and passes it, with a stored procedure
' name, to UDB.SelectTableSP for reads or UDB.ExecuteSP for writes, and hands the result straight
' back. A few methods build short SQL text from numbers and call UDB.SelectTable or UDB.Execute
' instead. The class has no fields, so calls share no state. Writes centre on an svDiem row
' identified by ID_diem, which Insert_Diem and CheckExist_Diem return and which the DiemDanh,
' DiemThanhPhan, DiemThi, DiemThucHanh, DiemKhongThi and DiemHocPhan groups take as their key,
' each group pairing a CheckExist method with Insert, Update and Delete so a caller can test for a
' row before choosing insert or update.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Namespace DBManager
    ''' <summary>
    ''' Friend, so only code in the same assembly can create it. With no constructor logic and no
    ''' fields, a fresh instance for each call behaves the same as one shared instance.
    ''' </summary>
    Friend Class DiemMonHoc_DAL
        ''' <summary>
        ''' Returns the latest end date for one class, or 1 January 1900 when none is found, so
        ''' callers must treat that date as "no end date" rather than a real one. Loai_lop = 1
        ''' selects the tkbLopTinChi query. Any other value, including 0 or a negative number,
        ''' selects the tkbKeHoachMon query, which reads the same ID_lop_tc argument as an ID_lop.
        ''' </summary>
        Public Function Get_NgayKetThucHoc(ByVal Loai_lop As Integer, ByVal ID_lop_tc As Integer) As Date
            Dim sSQL As String
            If Loai_lop = 1 Then
                ' For each joined event row, IsNull takes sk.Den_ngay_sk and falls back to
                ' ltc.Den_ngay, then Max keeps the latest. Example: events ending 10 May and NULL,
                ' with class end 20 May, give Max(10 May, 20 May) = 20 May. Because the join is
                ' INNER, a class with no tkbSukiensTinChi rows contributes nothing, and the result
                ' is NULL even if ltc.Den_ngay is set. The ID is an Integer, so its text is only
                ' digits and an optional minus sign.
                sSQL = "SELECT Max(IsNull(sk.Den_ngay_sk, ltc.Den_ngay)) FROM tkbLopTinChi ltc INNER JOIN tkbSukiensTinChi sk ON ltc.ID_lop_tc=sk.ID_lop_tc WHERE ltc.ID_lop_tc=" & ID_lop_tc.ToString
            Else
                ' Max runs over every tkbKeHoachMon row with this ID_lop whatever its subject, so
                ' the date returned is the latest across all of them.
                sSQL = "SELECT Max(Den_ngay) FROM tkbKeHoachMon WHERE ID_lop=" & ID_lop_tc.ToString
            End If
            ' An aggregate query without GROUP BY yields exactly one row even when nothing
            ' matches, holding NULL in that case. The column has no alias, so it is read by
            ' position 0.
            Dim dt As DataTable = UDB.SelectTable(sSQL)
            If dt.Rows.Count > 0 Then
                ' A NULL cell becomes an empty string through ToString, which is how the no-match
                ' case reaches the fallback below.
                If dt.Rows(0).Item(0).ToString <> "" Then
                    ' The date makes a round trip through text in the current culture, so its time
                    ' part, if any, is kept.
                    Return CDate(dt.Rows(0).Item(0).ToString)
                Else
                    ' The sentinel text reads the same in day-first and month-first cultures, so
                    ' CDate gives 1 January 1900 either way.
                    Return CDate("1/1/1900")
                End If
            Else
                ' Reached only if the table has no rows at all, which the one-row aggregate above
                ' does not produce. It returns the same sentinel so callers see one rule.
                Return CDate("1/1/1900")
            End If
        End Function
        Public Function Load_List_DanhSachSinhVien_List_Full(ByVal ID_lops As String) As DataTable
            Try
                ' In VB the number in Dim params(n) is the upper bound, so params(0) holds one
                ' slot and params(11) holds twelve. Every array in this class is sized this way.
                ' Adding a parameter without raising the bound throws IndexOutOfRangeException
                ' when the new slot is assigned.
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_lops", ID_lops)
                Return UDB.SelectTableSP("sp_svDanhSachSinhVien_Load_List_Full", params)
            Catch ex As Exception
                ' Every Try in this class catches and rethrows the same exception object, so a
                ' failed database call still reaches the caller. No error is turned into an empty
                ' table or a default return value.
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' All six parameters are always sent, so omitted optionals arrive at the procedure as 0 or
        ''' as an empty string rather than as missing arguments. Whether 0 and "" act as "no filter"
        ''' is decided inside the procedure.
        ''' </summary>
        Public Function Load_DanhSachSinhVienLopTinChi_List(ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, _
                                                                Optional ByVal ID_mon As Integer = 0, _
                                                                Optional ByVal Hoc_ky As Integer = 0, _
                                                                Optional ByVal Nam_hoc As String = "", _
                                                                Optional ByVal dsID_lop As String = "") As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                params(1) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                params(2) = New SqlParameter("@ID_mon", ID_mon)
                params(3) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' dsID_lop defaults to an empty string, not Nothing, so the procedure receives ""
                ' rather than a null value when the caller leaves it out.
                params(5) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachSinhVienLopTinChi_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes only ID_lop_tc and none of the optional filters of the method above. It calls the
        ''' sp_pt-prefixed procedure, not sp_svDanhSachSinhVienLopTinChi_Load_List.
        ''' </summary>
        Public Function DanhSachSinhVienLopTinChi_Load_List(ByVal ID_lop_tc As Integer) As DataTable
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                Return UDB.SelectTableSP("sp_ptDanhSachSinhVienLopTinChi_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function DanhSachSinhVienLopNienChe_Load_List(ByVal ID_lop As Integer) As DataTable
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_lops", ID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachSinhVien_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Hoc_ky, Nam_hoc, ID_mon and ID_lop are all required and sent in signature order. The
        ''' procedure and parameter set are the same as in Danh_sach_sinh_vien_ke_hoach_mon, so both
        ''' methods give the same table for the same arguments.
        ''' </summary>
        Public Function DanhSachSinhVienLopKeHoach_Load_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(2) = New SqlParameter("@ID_mon", ID_mon)
                params(3) = New SqlParameter("@ID_lop", ID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachLopKeHoach_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Keyed by the single ID_lop_tc. LopKeHoach_Load_ThongTinLop below takes the pair ID_mon
        ''' and ID_lop instead.
        ''' </summary>
        Public Function LopTinChi_Load_ThongTinLop(ByVal ID_lop_tc As Integer) As DataTable
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                Return UDB.SelectTableSP("sp_tkbLopTinChi_Load_ThongTinLop", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Both IDs are required Integers; no term values are sent, so the procedure alone decides
        ''' which of several matching rows to return.
        ''' </summary>
        Public Function LopKeHoach_Load_ThongTinLop(ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@ID_lop", ID_lop)
                Return UDB.SelectTableSP("sp_tkbLopKeHoach_Load_ThongTinLop", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Looks classes up by login name rather than by an ID. A Nothing UserName becomes a
        ''' SqlParameter whose Value is null, not DBNull.Value.
        ''' </summary>
        Public Function ThongTinLop_GiangVien(ByVal UserName As String) As DataTable
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@UserName", UserName)
                Return UDB.SelectTableSP("sp_appTeacher_ListClass", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same procedure, parameter names and order as DanhSachSinhVienLopKeHoach_Load_List.
        ''' Changing one without the other would make callers of the two names start to get
        ''' different results.
        ''' </summary>
        Public Function Danh_sach_sinh_vien_ke_hoach_mon(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(2) = New SqlParameter("@ID_mon", ID_mon)
                params(3) = New SqlParameter("@ID_lop", ID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachLopKeHoach_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Has no Try block, unlike most methods here, but an exception from UDB reaches the caller
        ''' the same way. Both ID_thi and ID_phong_thi are sent, so the list is narrowed by the
        ''' pair.
        ''' </summary>
        Public Function Load_DanhsachSinhVien_PhongThi(ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            ' Thực hiện gọi store trả về bảng 
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_thi", ID_thi)
            params(1) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Return UDB.SelectTableSP("sp_svTochucThiChiTiet_Load_List", params)
        End Function
        ''' <summary>
        ''' ID_dt is the only filter sent. The Nganh2 methods further down take the same ID_dt, so a
        ''' caller can load this list and its marks with one value.
        ''' </summary>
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
        ''' dsID_lop is passed through as one string. A list of several IDs has to be formatted by
        ''' the caller; this method does not check or split it.
        ''' </summary>
        Public Function Load_DiemDanhChiChiet_Load_TongHop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(2) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemDanhChiChiet_Load_TongHop", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' objLop must not be Nothing. Its ID_he, ID_khoa, Khoa_hoc and dsID_lop are read while the
        ''' array is built, so a missing object raises NullReferenceException before any database
        ''' call. Every later method that takes an objLop reads the same four fields the same way.
        ''' </summary>
        Public Function Load_DanhSachMonHoc_TongHopDieuKienThi_HocKy(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_he", objLop.ID_he)
                params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                params(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemHocKy_DanhSachHocPhan_DieuKienThi_Load_List", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Uses the overload of SelectTableSP that takes only a procedure name, since this list is
        ''' loaded without filters.
        ''' </summary>
        Public Function Load_DiemKyHieu_List() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svDiemKyHieu_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Returns the procedure's table as it comes. Nothing is cached in this class, so every
        ''' call reads the database again.
        ''' </summary>
        Public Function Load_DiemQuyDoi() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svDiemQuyDoi_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_ThanhPhanMon(ByVal ID_he As Integer) As DataTable
            Try

                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@dsID_he", ID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMon_Load_List", params)

            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Both ID_sv and ID_dt are required. The result is filtered by the pair inside the
        ''' procedure.
        ''' </summary>
        Public Function Load_BangDiemSimhVien_ChuongTrinhDaoTao(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
            Try

                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTao_SinhVien_Load_List", params)

            Catch ex As Exception : Throw ex : End Try
        End Function
        Public Function Load_ThanhPhanMonDiemID_diem(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_diem As Integer) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_diem", ID_diem)
                params(5) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemID_diem_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same shape as Load_ThanhPhanMonDiemID_diem, with the list dsID_lop in place of the
        ''' single ID_diem. Both procedures share the other five parameter names.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiem_LopHanhChinh(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@dsID_lop", dsID_lop)
                params(5) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemLopHanhChinh_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Its parameter list is identical to Load_ThanhPhanMonDiem_LopHanhChinh and only the
        ''' procedure name differs. Calling the wrong one therefore still succeeds, but returns the
        ''' other procedure's rows.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiemLopKeHoach(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@dsID_lop", dsID_lop)
                params(5) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemLopKeHoach_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Seven parameters: ID_mon and ID_mon_tc are both sent, with the list dsID_lop_tc rather
        ''' than a single class ID.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiem_LopTinChi(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal dsID_lop_tc As String) As DataTable
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                params(5) = New SqlParameter("@dsID_lop_tc", dsID_lop_tc)
                params(6) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemLopTinChi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Tui_so is sent alongside ID_thi and ID_phong_thi. The TracNghiem variant below sends no
        ''' Tui_so.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiem_ToChucThi(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable
            Try
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_thi", ID_thi)
                params(5) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                params(6) = New SqlParameter("@Tui_so", Tui_so)
                params(7) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemToChucThi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Seven parameters, the same as the method above minus Tui_so.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiemToChucThiTracNghiem(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_thi", ID_thi)
                params(5) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                params(6) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemToChucThi_TracNghiem_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Keyed by ID_dt instead of a class list, with the usual ID_dv, Lan_hoc, Hoc_ky, Nam_hoc
        ''' and ID_mon.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiemNganh2(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_dt", ID_dt)
                params(5) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemNganh2_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Narrows the same component-mark query to a single ID_sv.
        ''' </summary>
        Public Function Load_ThanhPhanMonDiemSinhVien(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_sv As Integer) As DataTable
            Try

                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@ID_sv", ID_sv)
                params(5) = New SqlParameter("@Lan_hoc", Lan_hoc)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiemSinhVien_Load_List", params)

            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' No Try block, so errors pass straight through. The array order ID_mon, dsID_lop, Hoc_ky,
        ''' Nam_hoc matches the signature.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@dsID_lop", dsID_lop)
            params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietMon_LopHanhChinh_Load_List", params)
        End Function
        ''' <summary>
        ''' Sends no ID_dv, Hoc_ky or Nam_hoc. Only ID_mon, ID_mon_tc and ID_lop_tc reach the
        ''' procedure.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
            params(2) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietMon_LopTinChi_Load_List", params)
        End Function
        ''' <summary>
        ''' Four Integer keys in signature order. A swapped ID_thi and ID_phong_thi compiles without
        ''' error, because all four share one type.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_List(ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@ID_thi", ID_thi)
            params(2) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            params(3) = New SqlParameter("@Tui_so", Tui_so)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Load_List", params)
        End Function
        ''' <summary>
        ''' Same as the method above without Tui_so, calling the Tracnghiem procedure.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_Tracnghiem_List(ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@ID_thi", ID_thi)
            params(2) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietMon_ToChucThi_Tracnghiem_Load_List", params)
        End Function
        ''' <summary>
        ''' Only ID_mon and ID_dt are sent.
        ''' </summary>
        Public Function Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@ID_dt", ID_dt)
            Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietMon_Nganh2_Load_List", params)
        End Function

#Region "Xử lý điểm xử lý chung"
        ''' <summary>
        ''' Returns True when at least one row joins svChuongTrinhDaoTaoChiTiet, svMonHoc and
        ''' svChuongTrinhDaoTao with the given ID_mon_cha and Khoa_hoc, and False otherwise,
        ''' including when neither value matches anything. Both are Integers, so the SQL text stays
        ''' well formed; 12 and 7 give WHERE ID_mon_cha=12 AND Khoa_hoc=7.
        ''' </summary>
        Public Function Check_MonCha(ByVal ID_mon_cha As Integer, ByVal Khoa_hoc As Integer) As Boolean
            Dim dt As DataTable
            ' ID_mon_cha and Khoa_hoc are written without a table alias. Each must exist in only
            ' one of the three joined tables, or SQL Server rejects the query as ambiguous.
            dt = UDB.SelectTable("SELECT * FROM svChuongTrinhDaoTaoChiTiet a" & _
                               " INNER JOIN svMonHoc mh ON a.ID_mon=mh.ID_mon" & _
                               " INNER JOIN svChuongTrinhDaoTao b ON a.ID_dt=b.ID_dt" & _
                               " WHERE ID_mon_cha=" & ID_mon_cha.ToString & " AND Khoa_hoc=" & Khoa_hoc.ToString)
            ' Only the row count is used, so one match and many matches both give True.
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

#Region "Tổng Hợp"
        Public Function Load_Diem_TongHop_ID_diem_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_diem As Integer) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_diem", ID_diem)
                Return UDB.SelectTableSP("sp_svDiemTongHop_ID_diem_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        Public Function Load_Diem_TongHop_ID_SV_List(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_mon As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@ID_sv", ID_sv)
                params(2) = New SqlParameter("@ID_dt", ID_dt)
                params(3) = New SqlParameter("@ID_mon", ID_mon)
                params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemTongHop_ID_sv_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Takes the list dsID_lop as one string and sends it unchanged.
        ''' </summary>
        Public Function Load_Diem_TongHop_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemTongHop_LopHanhChinh_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same six parameters as Load_Diem_TongHop_LopHanhChinh_List; only the procedure name
        ''' differs.
        ''' </summary>
        Public Function Load_Diem_TongHop_LopKeHoach_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemTongHop_LopKeHoach_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Takes one Integer ID_lop_tc, whereas Load_ThanhPhanMonDiem_LopTinChi takes a list
        ''' dsID_lop_tc.
        ''' </summary>
        Public Function Load_Diem_TongHop_LopTinChi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                params(6) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                Return UDB.SelectTableSP("sp_svDiemTongHop_LopTinChi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Eight parameters, with ID_thi, ID_phong_thi and Tui_so after the common five.
        ''' </summary>
        Public Function Load_Diem_TongHop_ToChucThi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer) As DataTable
            Try
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_thi", ID_thi)
                params(6) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                params(7) = New SqlParameter("@Tui_so", Tui_so)
                Return UDB.SelectTableSP("sp_svDiemTongHop_ToChucThi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Seven parameters, with no Tui_so, for the TracNghiem procedure.
        ''' </summary>
        Public Function Load_Diem_TongHop_ToChucThi_TracNghiem_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer) As DataTable
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_thi", ID_thi)
                params(6) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                Return UDB.SelectTableSP("sp_svDiemTongHop_ToChucThi_TracNghiem_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Keyed by ID_dt, matching Load_ThanhPhanMonDiemNganh2.
        ''' </summary>
        Public Function Load_Diem_TongHop_Nganh2_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_Nganh2_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Narrows the summary to one ID_sv.
        ''' </summary>
        Public Function Load_Diem_TongHop_SinhVien_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_sv As Integer) As DataTable
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_sv", ID_sv)
                Return UDB.SelectTableSP("sp_svDiemTongHop_SinhVien_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function

#End Region

#End Region

#Region "Xử lý điểm quản trị ba lớp"
        ''' <summary>
        ''' Declared without an As clause, so callers receive the result typed as Object and must
        ''' convert it before using it as a DataTable. It sends ID_mon and objLop's four fields, but
        ''' no ID_dv, Hoc_ky or Nam_hoc.
        ''' </summary>
        Public Function Load_Diem_ThanhPhan_LopHanhChinh(ByVal ID_mon As Integer, ByVal objLop As Entity.Lop)
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_mon", ID_mon)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_ssvDiemThanhPhan_LopHanhChinh_Load_List", params)
        End Function

        ''' <summary>
        ''' TBCHP_dat, a Double, and So_lan_thi, an Integer, are passed through unchanged. Any
        ''' comparison against them happens inside the procedure; this method does no rounding or
        ''' range checks.
        ''' </summary>
        Public Function Load_HocLai_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer) As DataTable
            Try
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@dsID_lop", dsID_lop)
                params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
                params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
                Return UDB.SelectTableSP("sp_svDiemHocLai_LopHanhChinh_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Adds Diem_thi_dat as a ninth parameter on top of the eight sent by
        ''' Load_HocLai_LopHanhChinh_List. The two Double thresholds sit apart in the signature,
        ''' with So_lan_thi between them.
        ''' </summary>
        Public Function Load_HocLai_KyTruoc_LopHanhChinh_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Diem_thi_dat As Double) As DataTable
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@dsID_lop", dsID_lop)
                params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
                params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
                params(8) = New SqlParameter("@Diem_thi_dat", Diem_thi_dat)
                Return UDB.SelectTableSP("sp_svDiemHocLai_Kytruoc_LopHanhChinh_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Only ID_mon and dsID_lop are sent: no ID_dv, term values or thresholds.
        ''' </summary>
        Public Function Load_HocLanCuoi_LopHanhChinh_List(ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemHocLai_LanCuoi_LopHanhChinh_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Nine parameters, with ID_mon_tc and ID_lop_tc in place of dsID_lop.
        ''' </summary>
        Public Function Load_HocLai_LopTinChi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer) As DataTable
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                params(6) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                params(7) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
                params(8) = New SqlParameter("@So_lan_thi", So_lan_thi)
                Return UDB.SelectTableSP("sp_svDiemHocLai_LopTinChi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Ten parameters, the most of any Load method in this class: the ID_thi, ID_phong_thi and
        ''' Tui_so keys plus both thresholds.
        ''' </summary>
        Public Function Load_HocLai_ToChucThi_List(ByVal ID_dv As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer) As DataTable
            Try
                Dim params(9) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(4) = New SqlParameter("@ID_mon", ID_mon)
                params(5) = New SqlParameter("@ID_thi", ID_thi)
                params(6) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                params(7) = New SqlParameter("@Tui_so", Tui_so)
                params(8) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
                params(9) = New SqlParameter("@So_lan_thi", So_lan_thi)
                Return UDB.SelectTableSP("sp_svDiemHocLai_ToChucThi_Load_List", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
#End Region

#Region "Xử lý điểm cả mới, học cải thiện, học lại, thi lại, cải thiện, không thi"
        ''' <summary>
        ''' Declared without an As clause, like several methods in this region, so the result is
        ''' typed Object at the call site. It sends ID_dv, objLop's four fields and the two
        ''' thresholds, but no ID_mon, Hoc_ky or Nam_hoc.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocLai_TongHop(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                           ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocLai_Tonghop_Load_List", params)
        End Function
        ''' <summary>
        ''' The TongHop parameter set plus ID_mon, which is placed after dsID_lop in the array. The
        ''' result is also typed Object.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocLai_ChiTietTungMon(ByVal ID_dv As String, ByVal ID_mon As Integer, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocLai_ChiTiet_TungMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Same seven values as Load_DanhSachHocPhan_HocLai_TongHop, but declared As DataTable, so
        ''' callers need no cast.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocLai_ChiTietNhieuMon(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer) As DataTable
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocLai_ChiTiet_NhieuMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Same seven values again, for the LyThuyet procedure. The result is typed Object.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocLai_LyThuyet_ChiTietNhieuMon(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocLai_LyThuyet_ChiTiet_NhieuMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Same seven values, for the HocCaiThien detail procedure. The result is typed Object.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocCaiThien_ChiTietNhieuMon(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocCaiThien_ChiTiet_NhieuMon_Load_List", params)
        End Function

        ''' <summary>
        ''' The only method in the class that sends TBCHP_dat_chung_chi next to TBCHP_dat. Both are
        ''' Doubles, so swapping them at a call site compiles and silently exchanges the thresholds.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_TongHop(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                           ByVal TBCHP_dat As Double, ByVal TBCHP_dat_chung_chi As Double, ByVal So_lan_thi As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@TBCHP_dat_chung_chi", TBCHP_dat_chung_chi)
            params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiLai_Tonghop_Load_List", params)
        End Function
        ''' <summary>
        ''' ID_mon comes second in the signature but sixth in the array, after objLop's fields.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_ChiTietTungMon(ByVal ID_dv As String, ByVal ID_mon As Integer, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiLai_ChiTiet_TungMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Same eight values as Load_DanhSachHocPhan_ThiLai_ChiTietTungMon; only the _TinChi
        ''' procedure differs.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_ChiTietTungMon_TinChi(ByVal ID_dv As String, ByVal ID_mon As Integer, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiLai_ChiTiet_TungMon_TinChi_Load_List", params)
        End Function
        ''' <summary>
        ''' Sends no thresholds. ID_mon is the last argument here, whereas in the TungMon methods it
        ''' comes second.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_ChiTietNhieuMon(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, ByVal ID_mon As Integer) As DataTable
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Same six parameters as the method above; only the procedure name, with its DiemLan1
        ''' suffix, differs.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiLai_ChiTietNhieuMon_DiemLan1(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, ByVal ID_mon As Integer) As DataTable
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiLai_ChiTiet_NhieuMon_Load_List_DiemLan1", params)
        End Function

        ''' <summary>
        ''' Seven values, the same set as the HocLai TongHop loader, sent to the ThiCaiThien
        ''' procedure. The result is typed Object.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiCaiThien_TongHop(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                           ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiCaiThien_Tonghop_Load_List", params)
        End Function
        ''' <summary>
        ''' Same seven values for the HocCaiThien TongHop procedure.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_HocCaiThien_TongHop(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                           ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanHocCaiThien_Tonghop_Load_List", params)
        End Function
        ''' <summary>
        ''' Eight values, with ID_mon in sixth position.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiCaiThien_ChiTietTungMon(ByVal ID_dv As String, ByVal ID_mon As Integer, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@ID_mon", ID_mon)
            params(6) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(7) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiCaiThien_ChiTiet_TungMon_Load_List", params)
        End Function
        ''' <summary>
        ''' Seven values, with no ID_mon, for the ThiCaiThien detail list.
        ''' </summary>
        Public Function Load_DanhSachHocPhan_ThiCaiThien_ChiTietNhieuMon(ByVal ID_dv As String, ByVal objLop As MarkCore.Entity.Lop, _
                                                                    ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer)
            Dim params(6) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@ID_he", objLop.ID_he)
            params(2) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(4) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(5) = New SqlParameter("@TBCHP_dat", TBCHP_dat)
            params(6) = New SqlParameter("@So_lan_thi", So_lan_thi)
            Return UDB.SelectTableSP("sp_svDiemHocPhanThiCaiThien_ChiTiet_NhieuMon_Load_List", params)
        End Function

        ''' <summary>
        ''' Hoc_ky and Nam_hoc come before objLop in the signature, and the Integer ID_bm is sent
        ''' last. The result is typed Object.
        ''' </summary>
        Public Function Load_DanhSachHocPhanKhongDuDieuKienThiTongHop(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As MarkCore.Entity.Lop, ByVal ID_bm As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@ID_he", objLop.ID_he)
            params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(7) = New SqlParameter("@ID_bm", ID_bm)
            Return UDB.SelectTableSP("sp_svDiemKhongThi_Tonghop_Load_List", params)
        End Function
        ''' <summary>
        ''' ID_mon is the fourth argument but the last parameter built.
        ''' </summary>
        Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal objLop As MarkCore.Entity.Lop)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@ID_he", objLop.ID_he)
            params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(7) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svDiemKhongThi_ChiTiet_TungMon_Load_List", params)
        End Function
        Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietTungMon_ToChucThi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_thi As Integer) As DataTable
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_thi", ID_thi)
            params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDiemKhongThi_ChiTiet_TungMon_ToChucThi_Load_List", params)
        End Function
        ''' <summary>
        ''' Same eight values as the TongHop variant above, ending in ID_bm, for the NhieuMon
        ''' procedure.
        ''' </summary>
        Public Function Load_DanhSachHocPhanKhongDuDieuKienThiChiTietNhieuMon(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As MarkCore.Entity.Lop, ByVal ID_bm As Integer)
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@ID_dv", ID_dv)
            params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(3) = New SqlParameter("@ID_he", objLop.ID_he)
            params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            params(7) = New SqlParameter("@ID_bm", ID_bm)
            Return UDB.SelectTableSP("sp_svDiemKhongThi_ChiTiet_NhieuMon_Load_List", params)
        End Function

        ''' <summary>
        ''' Runs sp_svDiem_Insert as a query rather than a command and returns the first cell of its
        ''' first row. The child Insert methods expect that value, or the one from CheckExist_Diem,
        ''' as their ID_diem. If the procedure returns no rows, Rows(0) throws instead of giving 0.
        ''' </summary>
        Public Function Insert_Diem(ByVal obj As MarkCore.Entity.Diem) As Integer
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", obj.ID_dv)
                params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(2) = New SqlParameter("@ID_mon", obj.ID_mon)
                params(3) = New SqlParameter("@ID_dt", obj.ID_dt)
                params(4) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(5) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(6) = New SqlParameter("@UserName", obj.UserName)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiem_Insert", params)
                ' Item(0) is an Object and is converted to Integer on return: a cell holding 57
                ' comes back as 57, while DBNull raises InvalidCastException.
                Return dt.Rows(0).Item(0)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' The row is chosen by the ID_diem argument, not by any field of obj. The Integer from
        ''' UDB.ExecuteSP is passed back as is.
        ''' </summary>
        Public Function Update_Diem(ByVal obj As MarkCore.Entity.Diem, ByVal ID_diem As Integer) As Integer
            Try
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_dv", obj.ID_dv)
                params(2) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                params(4) = New SqlParameter("@ID_dt", obj.ID_dt)
                params(5) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(6) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(7) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiem_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        Public Function Update_Diem_thuong_mon(ByVal ID_diem As Integer, ByVal Diem_thuong_mon As Double) As Integer
            Try
                Dim sSQL As String
                ' InvariantCulture keeps the decimal point as "." in any culture: 1.5 is written
                ' 1.5 even where the current culture would print 1,5, which inside the SQL text
                ' would break the statement. ID_diem is an Integer, so the WHERE clause names
                ' exactly one key value.
                sSQL = "UPDATE svDiem SET Diem_thuong_mon=" & Diem_thuong_mon.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE ID_diem=" & ID_diem.ToString
                Return UDB.Execute(sSQL)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Deletes by ID_diem through sp_svDiem_Delete. What happens to rows in the child tables is
        ''' decided by the procedure and the database, not here.
        ''' </summary>
        Public Function Delete_Diem(ByVal ID_diem As Integer) As Integer
            Try
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                Return UDB.ExecuteSP("sp_svDiem_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function

        ''' <summary>
        ''' Returns the existing ID_diem for the ID_dv, ID_sv, ID_mon and ID_dt combination, or 0
        ''' when the procedure returns no row, so callers can read 0 as "insert needed". Only the
        ''' first row is read if several come back.
        ''' </summary>
        Public Function CheckExist_Diem(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As Integer
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_dv", ID_dv)
                params(1) = New SqlParameter("@ID_sv", ID_sv)
                params(2) = New SqlParameter("@ID_mon", ID_mon)
                params(3) = New SqlParameter("@ID_dt", ID_dt)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiem_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    ' The column is read by name, so the procedure must return one called ID_diem.
                    ' Its text is converted to Integer on return; "57" becomes 57.
                    Return dt.Rows(0).Item("ID_diem").ToString
                Else
                    Return 0
                End If
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Status is a Boolean and both values go through the same procedure, so one method serves
        ''' setting and clearing the lock for a single ID_diem.
        ''' </summary>
        Public Function Locked_Diem(ByVal ID_diem As Integer, ByVal Status As Boolean) As Integer
            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Status", Status)
                Return UDB.ExecuteSP("sp_svDiem_Locked", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Keyed by ID_sv instead of ID_diem, through sp_svDiem_Locked_All.
        ''' </summary>
        Public Function Locked_Diem_TatCaMon(ByVal ID_sv As Integer, ByVal Status As Boolean) As Integer
            Try
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@Status", Status)
                Return UDB.ExecuteSP("sp_svDiem_Locked_All", params)
            Catch ex As Exception : Throw ex : End Try
        End Function


        ''' <summary>
        ''' Delete_DiemDanh, CheckExist_DiemDanh and Locked_DiemDanh find a row by ID_diem plus
        ''' Lan_hoc_dd, Hoc_ky_dd and Nam_hoc_dd. Here ID_diem comes from the argument and those
        ''' three come from obj, along with eight further values.
        ''' </summary>
        Public Function Insert_DiemDanh(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemDanh) As Integer
            Try
                Dim params(11) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_dd", obj.Hoc_ky_dd)
                params(2) = New SqlParameter("@Nam_hoc_dd", obj.Nam_hoc_dd)
                params(3) = New SqlParameter("@So_tiet_nghi", obj.So_tiet_nghi)
                params(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(5) = New SqlParameter("@Locked_dd", obj.Locked_dd)
                params(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(7) = New SqlParameter("@Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                params(8) = New SqlParameter("@Khong_thi_lan", obj.Khong_thi_lan)
                params(9) = New SqlParameter("@Lan_hoc_dd", obj.Lan_hoc_dd)
                params(10) = New SqlParameter("@UserName", obj.UserName)
                ' So_tiet_nghi_TH fills the last slot, index 11. Any new field needs the Dim bound
                ' raised here and in Update_DiemDanh.
                params(11) = New SqlParameter("@So_tiet_nghi_TH", obj.So_tiet_nghi_TH)

                Return UDB.ExecuteSP("sp_svDiemDanh_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Sends the same twelve parameters as Insert_DiemDanh, but the signature puts obj first
        ''' and ID_diem second, the reverse of the insert.
        ''' </summary>
        Public Function Update_DiemDanh(ByVal obj As MarkCore.Entity.DiemDanh, ByVal ID_diem As Integer) As Integer
            Try
                Dim params(11) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_dd", obj.Hoc_ky_dd)
                params(2) = New SqlParameter("@Nam_hoc_dd", obj.Nam_hoc_dd)
                params(3) = New SqlParameter("@So_tiet_nghi", obj.So_tiet_nghi)
                params(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(5) = New SqlParameter("@Locked_dd", obj.Locked_dd)
                params(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(7) = New SqlParameter("@Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                params(8) = New SqlParameter("@Khong_thi_lan", obj.Khong_thi_lan)
                params(9) = New SqlParameter("@Lan_hoc_dd", obj.Lan_hoc_dd)
                params(10) = New SqlParameter("@UserName", obj.UserName)
                params(11) = New SqlParameter("@So_tiet_nghi_TH", obj.So_tiet_nghi_TH)

                Return UDB.ExecuteSP("sp_svDiemDanh_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        Public Function Delete_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                params(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                params(3) = New SqlParameter("@Lan_hoc_dd", Lan_hoc_dd)
                Return UDB.ExecuteSP("sp_svDiemDanh_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Deletes one svDiemDanh row by its own ID_diem_danh with inline SQL. Overload resolution
        ''' picks this version only when a single Integer is passed.
        ''' </summary>
        Public Function Delete_DiemDanh(ByVal ID_diem_danh As Integer) As Integer
            Try
                Dim sSQL As String
                sSQL = "DELETE FROM svDiemDanh WHERE ID_diem_danh=" & ID_diem_danh.ToString
                Return UDB.Execute(sSQL)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Returns the number of rows found, not a flag or an ID. 0 means none, and values above 1
        ''' come back if the procedure returns several rows, so callers should test &gt; 0 rather
        ''' than = 1.
        ''' </summary>
        Public Function CheckExist_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                params(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                params(3) = New SqlParameter("@Lan_hoc_dd", Lan_hoc_dd)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemDanh_CheckExist", params)
                Return dt.Rows.Count
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Uses the same four-value key as CheckExist_DiemDanh, with the Boolean Status last.
        ''' </summary>
        Public Function Locked_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String, ByVal Status As Boolean) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                params(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                params(3) = New SqlParameter("@Lan_hoc_dd", Lan_hoc_dd)
                params(4) = New SqlParameter("@Status", Status)
                Return UDB.ExecuteSP("sp_svDiemDanh_Locked", params)
            Catch ex As Exception : Throw ex : End Try
        End Function


        Public Function Insert_DiemThanhPhan(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThanhPhan) As Integer
            Try
                Dim params(13) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", obj.ID_thanh_phan)
                params(2) = New SqlParameter("@Diem", obj.Diem)
                params(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                params(4) = New SqlParameter("@Ty_le", obj.Ty_le)
                params(5) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(6) = New SqlParameter("@Locked_tp", obj.Locked)
                params(7) = New SqlParameter("@Hoc_ky_TP", obj.Hoc_ky_TP)
                params(8) = New SqlParameter("@Nam_hoc_TP", obj.Nam_hoc_TP)
                params(9) = New SqlParameter("@Nhom_thanh_phan", obj.Nhom_thanh_phan)
                params(10) = New SqlParameter("@Ty_le_nhom", obj.Ty_le_nhom)
                params(11) = New SqlParameter("@UserName", obj.UserName)
                params(12) = New SqlParameter("@Lan_hoc_TP", obj.Lan_hoc_TP)
                params(13) = New SqlParameter("@Lan_kiem_tra", obj.Lan_kiem_tra)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same parameter list and order as Insert_DiemThanhPhan; only the procedure differs. obj
        ''' must therefore carry the key values of the row to change, since ID_diem is the only key
        ''' given as a separate argument.
        ''' </summary>
        Public Function Update_DiemThanhPhan(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThanhPhan) As Integer
            Try
                Dim params(13) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", obj.ID_thanh_phan)
                params(2) = New SqlParameter("@Diem", obj.Diem)
                params(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                params(4) = New SqlParameter("@Ty_le", obj.Ty_le)
                params(5) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(6) = New SqlParameter("@Locked_tp", obj.Locked)
                params(7) = New SqlParameter("@Hoc_ky_TP", obj.Hoc_ky_TP)
                params(8) = New SqlParameter("@Nam_hoc_TP", obj.Nam_hoc_TP)
                params(9) = New SqlParameter("@Nhom_thanh_phan", obj.Nhom_thanh_phan)
                params(10) = New SqlParameter("@Ty_le_nhom", obj.Ty_le_nhom)
                params(11) = New SqlParameter("@UserName", obj.UserName)
                params(12) = New SqlParameter("@Lan_hoc_TP", obj.Lan_hoc_TP)
                params(13) = New SqlParameter("@Lan_kiem_tra", obj.Lan_kiem_tra)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Sends both the old Hoc_ky_cu/Nam_hoc_cu and the new Hoc_ky_moi/Nam_hoc_moi, so the
        ''' procedure can locate the row by the old pair. UserName is first in the signature but
        ''' last in the array.
        ''' </summary>
        Public Function Update_DiemThanhPhan_HocKy_NamHoc(ByVal UserName As String, ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky_cu As Integer, ByVal Nam_hoc_cu As String, ByVal Hoc_ky_moi As Integer, ByVal Nam_hoc_moi As String) As Integer
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                params(2) = New SqlParameter("@Lan_kiem_tra", Lan_kiem_tra)
                params(3) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(4) = New SqlParameter("@Hoc_ky_cu", Hoc_ky_cu)
                params(5) = New SqlParameter("@Nam_hoc_cu", Nam_hoc_cu)
                params(6) = New SqlParameter("@Hoc_ky_moi", Hoc_ky_moi)
                params(7) = New SqlParameter("@Nam_hoc_moi", Nam_hoc_moi)
                params(8) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Update_HocKyNamHoc", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        Public Function Delete_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal UserName As String) As Integer
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                params(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky_TP)
                params(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc_TP)
                params(4) = New SqlParameter("@UserName", UserName)
                params(5) = New SqlParameter("@Lan_hoc_TP", Lan_hoc_TP)
                params(6) = New SqlParameter("@Lan_kiem_tra", Lan_kiem_tra)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function

        Public Function CheckExist_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                params(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky)
                params(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc)
                params(4) = New SqlParameter("@Lan_hoc_TP", Lan_hoc_TP)
                params(5) = New SqlParameter("@Lan_kiem_tra", Lan_kiem_tra)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemThanhPhan_CheckExist", params)
                Return dt.Rows.Count
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Seven values: the five-part row key, ID_diem and the Boolean Status.
        ''' </summary>
        Public Function Locked_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal Status As Boolean) As Integer
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                params(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky_TP)
                params(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc_TP)
                params(4) = New SqlParameter("@Status", Status)
                params(5) = New SqlParameter("@Lan_hoc_TP", Lan_hoc_TP)
                params(6) = New SqlParameter("@Lan_kiem_tra", Lan_kiem_tra)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Locked", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same seven values as Locked_DiemThanhPhan, sent to sp_svDiemThanhPhan_Published instead
        ''' of the _Locked procedure.
        ''' </summary>
        Public Function Published_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal Status As Boolean) As Integer
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                params(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky_TP)
                params(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc_TP)
                params(4) = New SqlParameter("@Status", Status)
                params(5) = New SqlParameter("@Lan_hoc_TP", Lan_hoc_TP)
                params(6) = New SqlParameter("@Lan_kiem_tra", Lan_kiem_tra)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Published", params)
            Catch ex As Exception : Throw ex : End Try
        End Function


        ''' <summary>
        ''' The sibling DiemThi methods find a row by ID_diem with Lan_thi, Lan_hoc_thi, Hoc_ky_thi
        ''' and Nam_hoc_thi; here all but ID_diem come from obj. Diem_thi, Diem_chu and TBCMH are
        ''' sent exactly as obj holds them, since this class computes no scores.
        ''' </summary>
        Public Function Insert_DiemThi(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThi) As Integer
            Try
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi", obj.Lan_thi)
                params(2) = New SqlParameter("@Diem_thi", obj.Diem_thi)
                params(3) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                params(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(5) = New SqlParameter("@Locked", obj.Locked)
                params(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(7) = New SqlParameter("@TBCMH", obj.TBCMH)
                params(8) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
                params(9) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)
                params(10) = New SqlParameter("@UserName", obj.UserName)
                params(11) = New SqlParameter("@Lan_hoc_thi", obj.Lan_hoc_thi)
                params(12) = New SqlParameter("@Ghi_chu_khac", obj.Ghi_chu_khac)
                Return UDB.ExecuteSP("sp_svDiemThi_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same thirteen values as Insert_DiemThi, so obj supplies the key fields of the row to
        ''' update.
        ''' </summary>
        Public Function Update_DiemThi(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThi) As Integer
            Try
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi", obj.Lan_thi)
                params(2) = New SqlParameter("@Diem_thi", obj.Diem_thi)
                params(3) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                params(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                params(5) = New SqlParameter("@Locked", obj.Locked)
                params(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(7) = New SqlParameter("@TBCMH", obj.TBCMH)
                params(8) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
                params(9) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)
                params(10) = New SqlParameter("@UserName", obj.UserName)
                params(11) = New SqlParameter("@Lan_hoc_thi", obj.Lan_hoc_thi)
                params(12) = New SqlParameter("@Ghi_chu_khac", obj.Ghi_chu_khac)
                Return UDB.ExecuteSP("sp_svDiemThi_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Sends both the old and the new Hoc_ky/Nam_hoc pairs for one ID_diem, Lan_hoc and
        ''' Lan_thi. Its parameter names drop the _thi suffix used by the other DiemThi methods.
        ''' </summary>
        Public Function Update_DiemThi_HocKy_NamHoc(ByVal UserName As String, ByVal ID_diem As Integer, ByVal Lan_hoc As Integer, ByVal Lan_thi As Integer, ByVal Hoc_ky_cu As Integer, ByVal Nam_hoc_cu As String, ByVal Hoc_ky_moi As Integer, ByVal Nam_hoc_moi As String) As Integer
            Try
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_hoc", Lan_hoc)
                params(2) = New SqlParameter("@Lan_thi", Lan_thi)
                params(3) = New SqlParameter("@Hoc_ky_cu", Hoc_ky_cu)
                params(4) = New SqlParameter("@Nam_hoc_cu", Nam_hoc_cu)
                params(5) = New SqlParameter("@Hoc_ky_moi", Hoc_ky_moi)
                params(6) = New SqlParameter("@Nam_hoc_moi", Nam_hoc_moi)
                params(7) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_svDiemThi_Update_HocKyNamHoc", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' The signature order Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi differs from the array
        ''' order. All four numbers are Integers, so a misordered call still compiles.
        ''' </summary>
        Public Function Delete_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal UserName As String) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_thi", Hoc_ky_thi)
                params(2) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                params(3) = New SqlParameter("@Lan_thi", Lan_thi)
                params(4) = New SqlParameter("@UserName", UserName)
                params(5) = New SqlParameter("@Lan_hoc_thi", Lan_hoc_thi)
                Return UDB.ExecuteSP("sp_svDiemThi_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Converts any row count to 1 or 0, unlike CheckExist_DiemDanh, which returns the raw
        ''' count.
        ''' </summary>
        Public Function CheckExist_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_Thi As Integer, ByVal Nam_hoc_thi As String) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi", Lan_thi)
                params(2) = New SqlParameter("@Hoc_ky_Thi", Hoc_ky_Thi)
                params(3) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                params(4) = New SqlParameter("@Lan_hoc_thi", Lan_hoc_thi)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemThi_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return 1
                Else
                    Return 0
                End If
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Six values: the DiemThi row key plus Status.
        ''' </summary>
        Public Function Locked_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal Status As Boolean) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_thi", Hoc_ky_thi)
                params(2) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                params(3) = New SqlParameter("@Lan_thi", Lan_thi)
                params(4) = New SqlParameter("@Status", Status)
                params(5) = New SqlParameter("@Lan_hoc_thi", Lan_hoc_thi)
                Return UDB.ExecuteSP("sp_svDiemThi_Locked", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same six values as Locked_DiemThi, sent to the _Published procedure.
        ''' </summary>
        Public Function Published_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal Status As Boolean) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_thi", Hoc_ky_thi)
                params(2) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                params(3) = New SqlParameter("@Lan_thi", Lan_thi)
                params(4) = New SqlParameter("@Status", Status)
                params(5) = New SqlParameter("@Lan_hoc_thi", Lan_hoc_thi)
                Return UDB.ExecuteSP("sp_svDiemThi_Published", params)
            Catch ex As Exception : Throw ex : End Try
        End Function

        ''' <summary>
        ''' ID_diem comes from the argument and eight values from obj. The siblings find a row by
        ''' ID_diem, Lan_hoc_thuc_hanh, Lan_thi_thuc_hanh, Hoc_ky_thuc_hanh and Nam_hoc_thuc_hanh.
        ''' </summary>
        Public Function Insert_DiemThucHanh(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThucHanh) As Integer
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_thuc_hanh", obj.Lan_thi_thuc_hanh)
                params(2) = New SqlParameter("@Diem_thuc_hanh", obj.Diem_thuc_hanh)
                params(3) = New SqlParameter("@Locked", obj.Locked)
                params(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(5) = New SqlParameter("@Hoc_ky_thuc_hanh", obj.Hoc_ky_thuc_hanh)
                params(6) = New SqlParameter("@Nam_hoc_thuc_hanh", obj.Nam_hoc_thuc_hanh)
                params(7) = New SqlParameter("@UserName", obj.UserName)
                params(8) = New SqlParameter("@Lan_hoc_thuc_hanh", obj.Lan_hoc_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same nine values as the insert, so the key fields of the row to update come from obj.
        ''' </summary>
        Public Function Update_DiemThucHanh(ByVal ID_diem As Integer, ByVal obj As MarkCore.Entity.DiemThucHanh) As Integer
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_thuc_hanh", obj.Lan_thi_thuc_hanh)
                params(2) = New SqlParameter("@Diem_thuc_hanh", obj.Diem_thuc_hanh)
                params(3) = New SqlParameter("@Locked", obj.Locked)
                params(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                params(5) = New SqlParameter("@Hoc_ky_thuc_hanh", obj.Hoc_ky_thuc_hanh)
                params(6) = New SqlParameter("@Nam_hoc_thuc_hanh", obj.Nam_hoc_thuc_hanh)
                params(7) = New SqlParameter("@UserName", obj.UserName)
                params(8) = New SqlParameter("@Lan_hoc_thuc_hanh", obj.Lan_hoc_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' UserName is sent with the delete. Lan_thi_thuc_hanh comes after Nam_hoc_thuc_hanh in the
        ''' signature.
        ''' </summary>
        Public Function Delete_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Hoc_ky_thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String, ByVal Lan_thi_thuc_hanh As Integer, ByVal UserName As String) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_thuc_hanh", Hoc_ky_thuc_hanh)
                params(2) = New SqlParameter("@Nam_hoc_thuc_hanh", Nam_hoc_thuc_hanh)
                params(3) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                params(4) = New SqlParameter("@UserName", UserName)
                params(5) = New SqlParameter("@Lan_hoc_thuc_hanh", Lan_hoc_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' The signature puts Lan_hoc_thuc_hanh before Lan_thi_thuc_hanh, while Delete_DiemThucHanh
        ''' and Locked_DiemThucHanh take Lan_thi_thuc_hanh after Nam_hoc_thuc_hanh. Both are
        ''' Integers, so a mixed-up call compiles. Returns the raw row count.
        ''' </summary>
        Public Function CheckExist_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Lan_thi_thuc_hanh As Integer, ByVal Hoc_ky_Thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                params(2) = New SqlParameter("@Hoc_ky_Thuc_hanh", Hoc_ky_Thuc_hanh)
                params(3) = New SqlParameter("@Nam_hoc_thuc_hanh", Nam_hoc_thuc_hanh)
                params(4) = New SqlParameter("@Lan_hoc_thuc_hanh", Lan_hoc_thuc_hanh)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemThucHanh_CheckExist", params)
                Return dt.Rows.Count
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Same argument order as Delete_DiemThucHanh, with Status in place of UserName.
        ''' </summary>
        Public Function Locked_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Hoc_ky_thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String, ByVal Lan_thi_thuc_hanh As Integer, ByVal Status As Boolean) As Integer
            Try
                Dim params(5) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Hoc_ky_thuc_hanh", Hoc_ky_thuc_hanh)
                params(2) = New SqlParameter("@Nam_hoc_thuc_hanh", Nam_hoc_thuc_hanh)
                params(3) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                params(4) = New SqlParameter("@Status", Status)
                params(5) = New SqlParameter("@Lan_hoc_thuc_hanh", Lan_hoc_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Locked", params)
            Catch ex As Exception : Throw ex : End Try
        End Function

        ''' <summary>
        ''' Unlike the other child inserts, ID_diem is read from obj.ID_diem rather than a separate
        ''' argument, so obj must already hold the parent ID.
        ''' </summary>
        Public Function Insert_DiemKhongThi(ByVal obj As MarkCore.Entity.DiemKhongThi) As Integer
            Try
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", obj.ID_diem)
                params(1) = New SqlParameter("@Lan_hoc_kt", obj.Lan_hoc_kt)
                params(2) = New SqlParameter("@Hoc_ky_kt", obj.Hoc_ky_kt)
                params(3) = New SqlParameter("@Nam_hoc_kt", obj.Nam_hoc_kt)
                params(4) = New SqlParameter("@Khong_thi_lan1", obj.Khong_thi_lan1)
                params(5) = New SqlParameter("@Ly_do_kt", obj.Ly_do_kt)
                params(6) = New SqlParameter("@Ky_hieu_khong_thi", obj.Ky_hieu_khong_thi)
                params(7) = New SqlParameter("@Ghi_chu_kt", obj.Ghi_chu_kt)
                params(8) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemKhongThi_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' The row is named twice: once by obj.ID_diem_kt and once by the explicit ID_diem,
        ''' Lan_hoc_kt, Hoc_ky_kt and Nam_hoc_kt. Matching fields of obj are not read for those
        ''' four. Which key the procedure matches on is decided there.
        ''' </summary>
        Public Function Update_DiemKhongThi(ByVal obj As MarkCore.Entity.DiemKhongThi, ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Integer
            Try
                Dim params(9) As SqlParameter
                params(0) = New SqlParameter("@ID_diem_kt", obj.ID_diem_kt)
                params(1) = New SqlParameter("@ID_diem", ID_diem)
                params(2) = New SqlParameter("@Lan_hoc_kt", Lan_hoc_kt)
                params(3) = New SqlParameter("@Hoc_ky_kt", Hoc_ky_kt)
                params(4) = New SqlParameter("@Nam_hoc_kt", Nam_hoc_kt)
                params(5) = New SqlParameter("@Khong_thi_lan1", obj.Khong_thi_lan1)
                params(6) = New SqlParameter("@Ly_do_kt", obj.Ly_do_kt)
                params(7) = New SqlParameter("@Ky_hieu_khong_thi", obj.Ky_hieu_khong_thi)
                params(8) = New SqlParameter("@Ghi_chu_kt", obj.Ghi_chu_kt)
                params(9) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemKhongThi_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Sets transferMark to 1 on the exExamRooms row with this ID using inline SQL. Calling it
        ''' again leaves the same value.
        ''' </summary>
        Public Function Update_exExamRooms_transferMark(ByVal ID As Integer) As Integer
            Try
                Return UDB.Execute("Update exExamRooms set transferMark=1 Where ID=" & ID.ToString)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Four-value key, with no UserName, unlike Delete_DiemThi.
        ''' </summary>
        Public Function Delete_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Integer
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_hoc_kt", Lan_hoc_kt)
                params(2) = New SqlParameter("@Hoc_ky_kt", Hoc_ky_kt)
                params(3) = New SqlParameter("@Nam_hoc_kt", Nam_hoc_kt)
                Return UDB.ExecuteSP("sp_svDiemKhongThi_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Sends the Boolean Trang_thai for the four-value key. What True means is decided by the
        ''' procedure.
        ''' </summary>
        Public Function Duyet_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String, ByVal Trang_thai As Boolean) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_hoc_kt", Lan_hoc_kt)
                params(2) = New SqlParameter("@Hoc_ky_kt", Hoc_ky_kt)
                params(3) = New SqlParameter("@Nam_hoc_kt", Nam_hoc_kt)
                params(4) = New SqlParameter("@Trang_thai", Trang_thai)
                Return UDB.ExecuteSP("sp_svDiemKhongThi_Duyet", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Returns False when the procedure returns no rows and True for one or more.
        ''' </summary>
        Public Function CheckExist_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Boolean
            Try
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_hoc_kt", Lan_hoc_kt)
                params(2) = New SqlParameter("@Hoc_ky_kt", Hoc_ky_kt)
                params(3) = New SqlParameter("@Nam_hoc_kt", Nam_hoc_kt)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemKhongThi_CheckExist", params)
                If dt.Rows.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception : Throw ex : End Try
        End Function


        ''' <summary>
        ''' Every value, including ID_diem, comes from obj. Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp and
        ''' Nam_hoc_hp with ID_diem form the key the sibling methods take.
        ''' </summary>
        Public Function Insert_DiemHocPhan(ByVal obj As MarkCore.Entity.DiemHocPhan) As Integer
            Try
                Dim params(11) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", obj.ID_diem)
                params(1) = New SqlParameter("@Lan_thi_hp", obj.Lan_thi_hp)
                params(2) = New SqlParameter("@Lan_hoc_hp", obj.Lan_hoc_hp)
                params(3) = New SqlParameter("@Hoc_ky_hp", obj.Hoc_ky_hp)
                params(4) = New SqlParameter("@Nam_hoc_hp", obj.Nam_hoc_hp)
                params(5) = New SqlParameter("@TBCHP", obj.TBCHP)
                params(6) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                params(7) = New SqlParameter("@Diem_so", obj.Diem_so)
                params(8) = New SqlParameter("@Cong_thuc_tinh_diem", obj.Cong_thuc_tinh_diem)
                params(9) = New SqlParameter("@Du_lieu_tinh_diem", obj.Du_lieu_tinh_diem)
                params(10) = New SqlParameter("@Ghi_chu_hp", obj.Ghi_chu_hp)
                params(11) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemHocPhan_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Like Update_DiemKhongThi: obj.ID_diem_hp is sent along with the explicit five-value key,
        ''' and matching fields of obj are not read for that key.
        ''' </summary>
        Public Function Update_DiemHocPhan(ByVal obj As MarkCore.Entity.DiemHocPhan, ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Integer
            Try
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@ID_diem_hp", obj.ID_diem_hp)
                params(1) = New SqlParameter("@ID_diem", ID_diem)
                params(2) = New SqlParameter("@Lan_thi_hp", Lan_thi_hp)
                params(3) = New SqlParameter("@Lan_hoc_hp", Lan_hoc_hp)
                params(4) = New SqlParameter("@Hoc_ky_hp", Hoc_ky_hp)
                params(5) = New SqlParameter("@Nam_hoc_hp", Nam_hoc_hp)
                params(6) = New SqlParameter("@TBCHP", obj.TBCHP)
                params(7) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                params(8) = New SqlParameter("@Diem_so", obj.Diem_so)
                params(9) = New SqlParameter("@Cong_thuc_tinh_diem", obj.Cong_thuc_tinh_diem)
                params(10) = New SqlParameter("@Du_lieu_tinh_diem", obj.Du_lieu_tinh_diem)
                params(11) = New SqlParameter("@Ghi_chu_hp", obj.Ghi_chu_hp)
                params(12) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemHocPhan_Update", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Updates only Diem_chu and Diem_so of one row, chosen by ID_diem_hp, so TBCHP and the
        ''' other columns keep their values. Overload resolution picks this version for the
        ''' (Integer, String, Double) call.
        ''' </summary>
        Public Function Update_DiemHocPhan(ByVal ID_diem_hp As Integer, ByVal Diem_chu As String, ByVal Diem_so As Double) As Integer
            Try
                Dim sSQL As String
                ' Single quotes in Diem_chu are doubled so the literal stays closed: B'+ is
                ' written 'B''+'. A Nothing Diem_chu concatenates as an empty literal ''. Diem_so
                ' uses InvariantCulture, so 3.5 is written 3.5 in any culture.
                sSQL = "UPDATE svDiemHocPhan SET Diem_chu='" & Replace(Diem_chu, "'", "''") & "', Diem_so=" & Diem_so.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE ID_diem_hp=" & ID_diem_hp.ToString
                Return UDB.Execute(sSQL)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Keyed by ID_sv, ID_mon and ID_dt rather than ID_diem, with Ghi_chu_hp as the value.
        ''' Which svDiemHocPhan rows it changes is decided in the procedure.
        ''' </summary>
        Public Function Update_DiemHocPhan_XuLyNhom_TuChon(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal Ghi_chu_hp As String, ByVal UserName As String) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@ID_mon", ID_mon)
                params(2) = New SqlParameter("@ID_dt", ID_dt)
                params(3) = New SqlParameter("@Ghi_chu_hp", Ghi_chu_hp)
                params(4) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_svDiemHocPhan_Update_XuLyNhom_TuChon", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Removes rows matching the full five-value key through the procedure.
        ''' </summary>
        Public Function Delete_DiemHocPhan(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Integer
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_hp", Lan_thi_hp)
                params(2) = New SqlParameter("@Lan_hoc_hp", Lan_hoc_hp)
                params(3) = New SqlParameter("@Hoc_ky_hp", Hoc_ky_hp)
                params(4) = New SqlParameter("@Nam_hoc_hp", Nam_hoc_hp)
                Return UDB.ExecuteSP("sp_svDiemHocPhan_Delete", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Removes every svDiemHocPhan row with this ID_diem, whatever its Lan_thi_hp, Lan_hoc_hp,
        ''' Hoc_ky_hp or Nam_hoc_hp; rows with Lan_thi_hp 1 and 2 both go. Use the five-argument
        ''' overload to remove one.
        ''' </summary>
        Public Function Delete_DiemHocPhan(ByVal ID_diem As Integer) As Integer
            Try
                Dim sSQL As String
                sSQL = "DELETE FROM svDiemHocPhan WHERE ID_diem=" & ID_diem.ToString
                Return UDB.Execute(sSQL)
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Returns True if the procedure returns any row for the five-value key.
        ''' </summary>
        Public Function CheckExist_DiemHocPhan(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Boolean
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_hp", Lan_thi_hp)
                params(2) = New SqlParameter("@Lan_hoc_hp", Lan_hoc_hp)
                params(3) = New SqlParameter("@Hoc_ky_hp", Hoc_ky_hp)
                params(4) = New SqlParameter("@Nam_hoc_hp", Nam_hoc_hp)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemHocPhan_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception : Throw ex : End Try
        End Function
        ''' <summary>
        ''' Calls the same procedure with the same five values as CheckExist_DiemHocPhan. Ghi_chu_hp
        ''' is not sent; it is applied afterwards as an in-memory DataView filter. Returns True only
        ''' when a row exists for the key and its Ghi_chu_hp equals the given text.
        ''' </summary>
        Public Function CheckExist_DiemHocPhan_KyHieu(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String, ByVal Ghi_chu_hp As String) As Boolean
            Try
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_diem", ID_diem)
                params(1) = New SqlParameter("@Lan_thi_hp", Lan_thi_hp)
                params(2) = New SqlParameter("@Lan_hoc_hp", Lan_hoc_hp)
                params(3) = New SqlParameter("@Hoc_ky_hp", Hoc_ky_hp)
                params(4) = New SqlParameter("@Nam_hoc_hp", Nam_hoc_hp)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDiemHocPhan_CheckExist", params)
                If dt.Rows.Count > 0 Then
                    ' Quotes are doubled so the filter expression parses: O'K becomes
                    ' Ghi_chu_hp='O''K'. The result must have a Ghi_chu_hp column, or setting
                    ' RowFilter throws. Rows whose Ghi_chu_hp is NULL never match, even for an
                    ' empty string. The comparison follows DataTable.CaseSensitive, which is False
                    ' by default.
                    dt.DefaultView.RowFilter = "Ghi_chu_hp='" & Replace(Ghi_chu_hp, "'", "''") & "'"
                    If dt.DefaultView.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception : Throw ex : End Try
        End Function

#Region "Lịch Sử Người Dùng"
        ''' <summary>
        ''' Writes one event row with every value taken from obj. Thoi_diem is supplied by the
        ''' caller, so this method does not stamp the time itself.
        ''' </summary>
        Public Function Insert_SuKienNguoiDung(ByVal obj As MarkCore.Entity.SuKienNguoiDung) As Integer
            Try
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_phan_he", obj.ID_phan_he)
                params(1) = New SqlParameter("@Su_kien", obj.Su_kien)
                params(2) = New SqlParameter("@Chuc_nang", obj.Chuc_nang)
                params(3) = New SqlParameter("@Noi_dung", obj.Noi_dung)
                params(4) = New SqlParameter("@Thoi_diem", obj.Thoi_diem)
                params(5) = New SqlParameter("@May_tram", obj.May_tram)
                params(6) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_htSuKienNguoiDung_Insert", params)
            Catch ex As Exception : Throw ex : End Try
        End Function
#End Region
#End Region
    End Class
End Namespace
