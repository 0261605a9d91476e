' Loads one class-level statistics table, filtered by the four Lop fields plus Hoc_ky and Nam_hoc,
' through UDB.SelectTableSP. It also provides three SELECT * lookups read through UDB.SelectTable.
' None of the methods keep state, so call order does not matter.
Imports System.Data.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace DBManager
Public Class KyLuatThongKeDAL

    Public Function Load_KyLuatThongKeLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' This uses the same six-slot layout as the other Hoc_ky statistics methods; the
            ' procedure name is the only difference.
            Dim _params(5) As SqlParameter
            _params(0) = New SqlParameter("@ID_he", objLop.ID_he)
            _params(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            _params(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            _params(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            _params(4) = New SqlParameter("@Hoc_ky", Hoc_ky)
            _params(5) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svKyLuat_ThongKeLop_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_XuLy() As DataTable
        Try
            ' SELECT * returns whatever columns svXuLy has, so callers depend on the table's
            ' current shape.
            Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svXuLy")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_HanhVi() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svHanhVi")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMuc_CapKyLuat() As DataTable
        Try
            ' This shares svCapKhenThuongKyLuat with
            ' KhenThuongThongKeDAL.Load_DanhMuc_CapKhenThuong, so a column change there shows up
            ' in both.
            Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svCapKhenThuongKyLuat")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
