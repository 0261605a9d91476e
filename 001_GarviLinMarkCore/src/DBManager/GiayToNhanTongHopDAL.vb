' Loads three DataTables through UDB.SelectTableSP. The first two methods use the four Lop filters
' plus the integers Nam_tuyen_sinh, ID_he_tuyen_sinh and ID_nganh_tuyen_sinh. The third,
' Load_DanhSach_GiayTo_QuyDinh, uses only ID_he and Khoa_hoc and needs no Lop. No state is shared,
' so the calls are independent.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace DBManager
Public Class GiayToNhanTongHopDAL

    Public Function Load_DanhSachSinhVien(ByVal Nam_tuyen_sinh As Integer, ByVal ID_he_tuyen_sinh As Integer, ByVal ID_nganh_tuyen_sinh As Integer, ByVal objLop As Lop) As DataTable
        Try
            ' Bound 6 gives seven slots: four from objLop, then the three integer filters, in the
            ' order assigned below; a Nothing objLop throws before the call.
            Dim _params(6) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            _params(5) = New SqlParameter("@ID_he_tuyen_sinh", ID_he_tuyen_sinh)
            _params(6) = New SqlParameter("@ID_nganh_tuyen_sinh", ID_nganh_tuyen_sinh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svLoaiGiayTo_DanhSachSinhVien_TongHop_Load_List", _params)
        Catch ex As Exception
            ' Any failure reaches the caller as the same exception object, with no partial result.
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSach_GiayTo_SinhVien_Nop(ByVal Nam_tuyen_sinh As Integer, ByVal ID_he_tuyen_sinh As Integer, ByVal ID_nganh_tuyen_sinh As Integer, ByVal objLop As Lop) As DataTable
        Try
            ' This method takes the same seven parameters as Load_DanhSachSinhVien, so both lists
            ' are cut by the same filters and only the procedure differs.
            Dim _params(6) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
            _params(5) = New SqlParameter("@ID_he_tuyen_sinh", ID_he_tuyen_sinh)
            _params(6) = New SqlParameter("@ID_nganh_tuyen_sinh", ID_nganh_tuyen_sinh)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svLoaiGiayTo_DanhSachGiayTo_SinhVien_Nop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSach_GiayTo_QuyDinh(ByVal ID_he As Integer, ByVal Khoa_hoc As Integer) As DataTable
        Try
            ' The method takes ID_he and Khoa_hoc directly rather than a Lop, so it can be called
            ' without a class object; bound 1 gives two slots.
            Dim _params(1) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", ID_he)
            _params(1) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svLoaiGiayTo_DanhSachGiayTo_QuyDinh_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
