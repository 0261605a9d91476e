Imports GarviLin.Machine
Imports System.Data.SqlClient

Namespace DBManager
    ''' <summary>
    ''' Data access of the scholarship review: the candidates of a term, the scholarship bands, the
    ''' students on allowances, and the saved scholarship list. Each method binds its arguments to one
    ''' stored procedure and returns UDB's result as is.
    ''' </summary>
    Friend Class XetHocBongDAL
        ''' <summary>
        ''' The students of the classes with their term results for the review: averages (TBCHT10,
        ''' TBCHT4, TBCMR10, TBCMR4), credits, failed courses, conduct score, discipline, and the
        ''' columns the review fills in (DuDKXetHB, ID_xep_loai_hb, Ma_xep_loai, Xep_loai_HB, HB_HT,
        ''' HB_CS, DaXetHB, Ghi_chu).
        ''' </summary>
        Public Function Load_DanhSachSinhVien_XetHocBong(ByVal Phuong_an_xet As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataTable
            Try
                Dim pc(6) As SqlParameter
                pc(0) = New SqlParameter("@Phuong_an_xet", Phuong_an_xet)
                pc(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                pc(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                pc(3) = New SqlParameter("@ID_he", objLop.ID_he)
                pc(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
                pc(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
                pc(6) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
                Return UDB.SelectTableSP("sp_svDiemTongHop_DanhSachSinhVien_XetHocBong_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Every scholarship band of every training system; the caller keeps its own system's.
        ''' </summary>
        Public Function Load_XepLoaiHocBong() As DataTable
            Try
                Return UDB.SelectTableSP("sp_svXepLoaiHocBong_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Load_DanhSachTroCap_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
            Try
                Dim pc(2) As SqlParameter
                pc(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                pc(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                pc(2) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachTroCap_Load_List", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Removes the saved scholarships of the plan, term and year for the students of the classes.
        ''' </summary>
        Public Function Delete_DanhSachHocBong(ByVal Phuong_an_xet As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As Integer
            Try
                Dim pc(3) As SqlParameter
                pc(0) = New SqlParameter("@Phuong_an_xet", Phuong_an_xet)
                pc(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                pc(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                pc(3) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.ExecuteSP("sp_svDanhSachHocBong_Delete", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Insert_DanhSachHocBong(ByVal obj As Entity.DanhSachHocBong) As Integer
            Try
                Dim pc(8) As SqlParameter
                pc(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                pc(1) = New SqlParameter("@ID_phan_bo", obj.ID_phan_bo)
                pc(2) = New SqlParameter("@ID_xep_loai_hb", obj.ID_xep_loai_hb)
                pc(3) = New SqlParameter("@HB_HT", obj.HB_HT)
                pc(4) = New SqlParameter("@HB_CS", obj.HB_CS)
                pc(5) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                pc(6) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                pc(7) = New SqlParameter("@Phuong_an_xet", obj.Phuong_an_xet)
                pc(8) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                Return UDB.ExecuteSP("sp_svDanhSachHocBong_Insert", pc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
