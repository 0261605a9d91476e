' Loads class-level statistics filtered by the four Lop fields plus Hoc_ky and Nam_hoc through
' UDB.SelectTableSP, and two lookup tables through SELECT * queries. These lookups return every
' column of their tables, unlike the ID_loai/Ten_loai aliased lists.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace DBManager
Public Class KhenThuongThongKeDAL

    Public Function Load_KhenThuongThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' Six slots: the four Lop filters, then Hoc_ky and Nam_hoc; a Nothing objLop throws
            ' before any call.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svKhenThuong_ThongKeLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_LoaiKhenThuong() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svLoaiKhenThuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_CapKhenThuong() As DataTable
        Try
            ' svCapKhenThuongKyLuat is also the table read by
            ' KyLuatThongKeDAL.Load_DanhMuc_CapKyLuat, so both level lists return the same rows.
            Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svCapKhenThuongKyLuat")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
