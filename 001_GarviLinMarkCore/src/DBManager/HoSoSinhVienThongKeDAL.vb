' Loads class-level statistics on student records and a set of lookup lists. The three ThongKeLop
' methods send the four Lop filters to UDB.SelectTableSP, and two of them also send Hoc_ky and
' Nam_hoc. The Load_DanhMuc methods pass constant SELECT text to UDB.SelectTable. Each lookup
' renames its key and label to ID_loai and Ten_loai, so every list comes back with the same two
' column names whatever table it reads.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace DBManager
Public Class HoSoSinhVienThongKeDAL

    Public Function Load_HoSoSinhVienThongKeLop(ByVal objLop As Lop) As DataTable
        Try
            ' Bound 3 gives four slots, the class filters only, with no period.
            Dim _params(3) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svHoSoSinhVien_ThongKeLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DoiTuongChinhSachThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' Six slots: the class filters, then Hoc_ky as an Integer and Nam_hoc as a String.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDoiTuongChinhSach_ThongKeLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DoiTuongTroCapThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' This method uses the same six parameters as Load_DoiTuongChinhSachThongKeLop; only
            ' the procedure called differs.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachTroCap_ThongKeLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_GioiTinh() As DataTable
        Try
            ' The aliases map ID_gioi_tinh to ID_loai and Gioi_tinh to Ten_loai; the query has no
            ' parameters and returns every row of svGioiTinh.
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_gioi_tinh ID_loai, Gioi_tinh Ten_loai FROM svGioiTinh")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_DanToc() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_dan_toc ID_loai, Dan_toc Ten_loai FROM svDanToc")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_TonGiao() As DataTable
        Try
            ' Unlike the other lookups, this one reads distinct Ton_giao values from
            ' svHoSoSinhVien and uses that one column as both ID_loai and Ten_loai. For example,
            ' ten records sharing two values give two rows, and a value held by no record never
            ' appears.
            Return GarviLin.Machine.UDB.SelectTable("SELECT DISTINCT Ton_giao ID_loai, Ton_giao Ten_loai FROM svHoSoSinhVien")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_KhuVuc() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_kv ID_loai, Ten_kv Ten_loai FROM svKhuVuc")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_QuocTich() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_quoc_tich ID_loai, Quoc_tich Ten_loai FROM svQuocTich")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_DTChinhSach() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_dt ID_loai, Ten_dt Ten_loai FROM svDoiTuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_DTTroCap() As DataTable
        Try
            ' This reads svDoiTuongHocBong rather than svDoiTuong, so its ID_loai values come from
            ' ID_dt_hb and are separate from the list above.
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_dt_hb ID_loai, Ten_dt_hb Ten_loai FROM svDoiTuongHocBong")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_ThanhPhan() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_thanh_phan_xuat_than ID_loai, Ten_thanh_phan Ten_loai FROM svThanhPhanXuatThan")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_NhomDT() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT ID_nhom_doi_tuong ID_loai, Ten_nhom Ten_loai FROM svNhomDoiTuong")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
