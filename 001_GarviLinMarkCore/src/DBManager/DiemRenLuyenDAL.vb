' Reads and saves scores at three levels through stored procedures, with each method making a
' single call through UDB. Statistics loads are filtered by four properties of a Lop object, and
' they narrow as the level widens: Hoc_ky and Nam_hoc, then Nam_hoc alone, then neither. Detail
' loads and reward/discipline summaries take their classes as one String, ID_lops, which is passed
' on unchanged. Two lookup loads return tables keyed by Quy_che and Ma_tham_so, or the whole of
' svXeploaiRenLuyen. The three inserts all take a DiemRenLuyenTongHopSinhVien, and each reads only
' the properties its procedure needs. No state is shared between calls.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports GarviLin.Machine
Imports GarviLin.MarkCore.Entity


Namespace DBManager
    Public Class DiemRenLuyenDAL
        ''' <summary>
        ''' Sends six parameters, indices 0 to 5: ID_he, ID_khoa, Khoa_hoc and dsID_lop from objLop,
        ''' then Hoc_ky and Nam_hoc. The procedure's table is returned unchanged.
        ''' </summary>
        Function Load_DiemRenLuyenHocKyThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(5)
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                param(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyenHocKy_ThongKeXepLoaiLop_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Uses the same Lop-derived filters without Hoc_ky, so ReDim param(4) gives five slots
        ''' with Nam_hoc last at index 4.
        ''' </summary>
        Function Load_DiemRenLuyenNamHocThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(4)
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                param(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyenNamHoc_ThongKeXepLoaiLop_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Only the four objLop properties are sent, with ReDim param(3) giving indices 0 to 3. No
        ''' term or year filter is passed.
        ''' </summary>
        Function Load_DiemRenLuyenToanKhoaThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(3)
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemRenLuyenToanKhoa_ThongKeXepLoaiLop_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes class ids as one String, ID_lops, rather than a Lop object. The string is passed
        ''' to the procedure as is and is not split or checked here.
        ''' </summary>
        Function Load_DiemRenLuyen_ChiTiet(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(2)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyen_Chitiet_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_DiemRenLuyen_TieuChi(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(2)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyen_TieuChi_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_DiemRenLuyen_HocKy(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(2)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyen_HocKy_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_DiemRenLuyen_NamHoc(ByVal ID_lops As String, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(1)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemRenLuyen_NamHoc_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_DiemRenLuyen_ToanKhoa(ByVal ID_lops As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(0)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                Return UDB.SelectTableSP("sp_svDiemRenLuyen_ToanKhoa_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Has the same three-parameter shape as Load_DiemRenLuyen_ChiTiet, so a caller can pass
        ''' the same ID_lops, Hoc_ky and Nam_hoc to both and line the tables up.
        ''' </summary>
        Function Load_KyLuat_TongHopRenLuyen(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(2)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svKyLuat_TongHopRenLuyen_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_Khenthuong_TongHopRenLuyen(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(2)
                param(0) = New SqlParameter("@ID_lops", ID_lops)
                param(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svKhenthuong_TongHopRenLuyen_Load", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Calls sp_svHe_Load_QuyChe_Nhom, not a procedure named after this method. The table
        ''' returned is whatever that procedure gives for Quy_che and Ma_tham_so.
        ''' </summary>
        Function Load_He_So_Diem_Renluyen_Nam(ByVal Quy_che As Integer, ByVal Ma_tham_so As String) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(1)
                param(0) = New SqlParameter("@Quy_che", Quy_che)
                param(1) = New SqlParameter("@Ma_tham_so", Ma_tham_so)
                Return UDB.SelectTableSP("sp_svHe_Load_QuyChe_Nhom", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Function Load_XepLoaiRenLuyen() As DataTable
            ' SELECT * returns every column svXeploaiRenLuyen currently has, so the shape of the
            ' result follows the table definition.
            Dim strSQL As String = "SELECT * FROM svXeploaiRenLuyen"
            Try
                Return UDB.SelectTable(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Insert_DiemRenLuyenHocKy(ByVal obj As DiemRenLuyenTongHopSinhVien) As Integer
            Dim param() As SqlParameter
            Try
                ReDim param(7)
                param(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                param(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                param(2) = New SqlParameter("@ID_sv", obj.ID_sv)
                param(3) = New SqlParameter("@Tong_diem_RL", obj.Tong_diem_RL)
                param(4) = New SqlParameter("@ID_xep_loai", obj.ID_xep_loai)
                param(5) = New SqlParameter("@Ha_diem_rl_ky", obj.Ha_diem_rl_ky)
                param(6) = New SqlParameter("@Ky_luat_ky", obj.Ky_luat)
                param(7) = New SqlParameter("@CreateUserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemRenLuyenHocKy_Insert", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' ReDim param(12) gives thirteen slots. Indices 2 and 3 hold the year total and
        ''' ID_xep_loai, 4 to 7 hold the first term's four values, 8 to 11 the second term's, and 12
        ''' holds the user name.
        ''' </summary>
        Function Insert_DiemRenLuyenNamHoc(ByVal obj As DiemRenLuyenTongHopSinhVien) As Integer
            Dim param() As SqlParameter
            Try
                ReDim param(12)
                param(0) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                param(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                param(2) = New SqlParameter("@Tong_diem_RL", obj.Tong_diem_RL)
                param(3) = New SqlParameter("@ID_xep_loai", obj.ID_xep_loai)
                param(4) = New SqlParameter("@Tong_diem_rl_ky1", obj.Tong_diem_rl_ky1)
                param(5) = New SqlParameter("@ID_xep_loai_ky1", obj.ID_xep_loai_ky1)
                param(6) = New SqlParameter("@Ha_diem_rl_ky1", obj.Ha_diem_rl_ky1)
                param(7) = New SqlParameter("@Ky_luat_ky1", obj.Ky_luat_ky1)

                ' This block mirrors indices 4 to 7 field for field, using the ky2 properties.
                ' Adding a per-term field means adding it to both blocks, raising the ReDim bound
                ' and moving @CreateUserName to the new last index.
                param(8) = New SqlParameter("@Tong_diem_rl_ky2", obj.Tong_diem_rl_ky2)
                param(9) = New SqlParameter("@ID_xep_loai_ky2", obj.ID_xep_loai_ky2)
                param(10) = New SqlParameter("@Ha_diem_rl_ky2", obj.Ha_diem_rl_ky2)
                param(11) = New SqlParameter("@Ky_luat_ky2", obj.Ky_luat_ky2)

                param(12) = New SqlParameter("@CreateUserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemRenLuyenNamHoc_Insert", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends six parameters, indices 0 to 5, with no Hoc_ky or Nam_hoc, so ID_sv is the only
        ''' key among them. Tinh_theo_ky is passed through as obj holds it, and the ExecuteSP result
        ''' is returned unchanged.
        ''' </summary>
        Function Insert_DiemRenLuyenToanKhoa(ByVal obj As DiemRenLuyenTongHopSinhVien) As Integer
            Dim param() As SqlParameter
            Try
                ReDim param(5)
                param(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                param(1) = New SqlParameter("@Tong_diem_RL", obj.Tong_diem_RL)
                param(2) = New SqlParameter("@ID_xep_loai", obj.ID_xep_loai)
                param(3) = New SqlParameter("@Ky_luat", obj.Ky_luat)
                param(4) = New SqlParameter("@Tinh_theo_ky", obj.Tinh_theo_ky)
                param(5) = New SqlParameter("@CreateUserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemRenLuyenToanKhoa_Insert", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
