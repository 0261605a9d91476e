' Fetches grade statistics and lookup lists for the mark module as DataTables, either by calling
' stored procedures through UDB.SelectTableSP or by running fixed SELECT text through
' UDB.SelectTable. Each method builds its own parameter array, makes one call and returns the
' resulting table. No fields are kept, so the methods share no state and can be called in any
' order. Exceptions are caught and thrown again, so any database error still reaches the caller.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports GarviLin.CalcEngine
Imports GarviLin.CalcEngine.ExcTran
Imports GarviLin.Machine
Imports GarviLin.MarkCore.Entity
 
Namespace DBManager


    Public Class DiemHocPhanThongKeDAL
        ''' <summary>
        ''' ReDim param(5) makes six slots, indices 0 to 5: four filters come from objLop and two
        ''' from Hoc_ky and Nam_hoc. The table is returned exactly as the procedure yields it.
        ''' </summary>
        Function Load_DiemHocPhanThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(5)
                ' The value overload of SqlParameter infers the SQL type from each value. A
                ' property that is Nothing is not sent at all, rather than being sent as SQL NULL.
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                param(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemHocPhan_ThongKeXepLoaiLop_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes the same six parameters as Load_DiemHocPhanThongKeXepLoaiLop, and only the
        ''' procedure name differs. A change to the objLop-derived filters must be repeated here and
        ''' in Load_DiemHocPhanTinhLaiDiemChuSo.
        ''' </summary>
        Function Load_DiemThiHocPhanThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(5)
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                param(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemThiHocPhan_ThongKeXepLoaiLop_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function


        Function Load_DiemHocPhanTinhLaiDiemChuSo(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(5)
                param(0) = New SqlParameter("@ID_he", objLop.ID_he)
                param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                param(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemHocPhan_TinhLaiDiemChuSo_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes seven scalar filters directly instead of a Lop object, since ReDim param(6) gives
        ''' indices 0 to 6. ID_lop_hc goes in as a String, while ID_lop_tc, ID_phong_thi, ID_sv and
        ''' ID_mon_cha go in as Integer.
        ''' </summary>
        Function Load_DiemHocPhanTinhLaiDiemHocPhanCha(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_lop_hc As String, ByVal ID_lop_tc As Integer, ByVal ID_phong_thi As Integer, ByVal ID_sv As Integer, ByVal ID_mon_cha As Integer) As DataTable
            Dim param() As SqlParameter
            Try
                ReDim param(6)
                param(0) = New SqlParameter("@ID_lop_hc", ID_lop_hc)
                param(1) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                param(2) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
                param(3) = New SqlParameter("@ID_sv", ID_sv)
                param(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
                param(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
                param(6) = New SqlParameter("@ID_mon_cha", ID_mon_cha)
                Return UDB.SelectTableSP("sp_svDiemHocPhan_TinhLaiDiemHocPhanCha_Load_List", param)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Function Load_XepLoaiDiemChu() As DataTable
            ' Diem_chu is aliased twice, as ID_loai and Ten_loai, so this list has the same
            ' two-column shape as the other two lookup loads. DISTINCT keeps each value once,
            ' however many rows of svdiemquydoi repeat it.
            Dim strSQL As String = "SELECT DISTINCT Diem_chu ID_loai, Diem_chu Ten_loai FROM svdiemquydoi"
            Try
                Return UDB.SelectTable(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_XepLoaiDiemSo() As DataTable
            Dim strSQL As String = "SELECT DISTINCT Diem_so ID_loai, Diem_so Ten_loai FROM svdiemquydoi"
            Try
                Return UDB.SelectTable(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Function Load_XepLoaiDiemThang10() As DataTable
            ' Here ID_loai and Ten_loai come from different columns, so DISTINCT applies to the
            ' pair. One ID_pho_diem stored with two different Ten_pho_diem values would give two
            ' rows.
            Dim strSQL As String = "SELECT DISTINCT ID_pho_diem ID_loai, Ten_pho_diem Ten_loai FROM svXepLoaiPhoDiemThang10"
            Try
                Return UDB.SelectTable(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
