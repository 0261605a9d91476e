' Loads student statistics tables, one public method per grouping. Each method takes a Lop object
' and copies its ID_he, ID_khoa, Khoa_hoc and dsID_lop values into four named parameters. It then
' hands them to UDB.SelectTableSP with a different stored procedure name, so the grouping and the
' returned columns come only from that procedure. The methods share no state and can be called in
' any order.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Common
Imports GarviLin.MarkCore.Core
Imports GarviLin.MarkCore.Entity
Namespace DBManager
Public Class SinhVienThongKeDAL

#Region "Phương thức load dữ liệu thống kê sinh viên"
    '1/  Thống chung danh sách sinh viên theo lớp
    Public Function Load_DanhSachThongKeSinhVienTheoLop(ByVal objLop As Lop) As DataTable
        ' If objLop is Nothing, the first property read throws a NullReferenceException, and the
        ' Catch below passes it on to the caller.
        Try

            ' In VB the bound 3 declares four slots, indexes 0 to 3, and each slot is filled
            ' below. A slot left unset would reach UDB as Nothing.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            ' Every method sends these same four values, so a new filter added to Lop reaches the
            ' database only if all eleven parameter blocks are changed.
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            ' The shape of the returned DataTable is set by the stored procedure, and this method
            ' does not rename or reorder anything.
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoLop_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '2/  Thống kể sinh vien theo khoa,  khoa hoc nganh
    Public Function Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(ByVal objLop As Lop) As DataTable
        Try

            ' This block is identical to the one in the first method. The grouping by faculty,
            ' course and major lives in the procedure named below.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoKhoaKhoaHocNganh_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '3/  Thống kể sinh vien theo khoa,  khoa hoc
    Public Function Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(ByVal objLop As Lop) As DataTable
        Try

            ' The parameter names carry the @ prefix that SqlClient matches against the stored
            ' procedure's declared parameter names. Renaming one here or in the procedure breaks
            ' the call.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoKhoaKhoaHoc_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '4/  Thống kể sinh vien theo khoa
    Public Function Load_DanhSachThongKeSinhVienTheoKhoa(ByVal objLop As Lop) As DataTable
        Try

            ' All four filters are sent even for a per-faculty count. Whether Khoa_hoc or dsID_lop
            ' narrow the result is decided inside the procedure.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoKhoa_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '5/  Thống kể sinh vien theo khoa hoc
    Public Function Load_DanhSachThongKeSinhVienTheoKhoaHoc(ByVal objLop As Lop) As DataTable
        Try

            ' The block is copied again rather than shared, so a change to the parameter set has
            ' to be repeated in each method.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoKhoaHoc_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '6/  Thống kể sinh vien theo nganh hoc
    Public Function Load_DanhSachThongKeSinhVienTheoNganh(ByVal objLop As Lop) As DataTable
        Try

            ' The parameters and their order match the other methods; only the procedure name
            ' below changes the result.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoNganh_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '7/  Thống kể sinh vien theo he dao tao
    Public Function Load_DanhSachThongKeSinhVienTheoHeDaoTao(ByVal objLop As Lop) As DataTable
        Try

            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            ' The procedure name is passed as a literal string, so a typo fails only when this
            ' method runs against the database.
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoHeDaoTao_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '8/  Thống kể sinh vien theo hoc phan
    Public Function Load_DanhSachThongKeSinhVienTheoHocPhan(ByVal objLop As Lop) As DataTable
        Try

            ' Per-module statistics use the same class-level filters from Lop, and no module
            ' identifier is passed.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoHocPhan_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '9/  Thống kể sinh vien theo tinh thanh pho
    Public Function Load_DanhSachThongKeSinhVienTheoTinhTP(ByVal objLop As Lop) As DataTable
        Try

            ' The location-based methods (province, district, ward) each call their own procedure
            ' with identical inputs.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoTinhTP_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '10/  Thống kể sinh vien theo quan huyen
    Public Function Load_DanhSachThongKeSinhVienTheoQuanHuyen(ByVal objLop As Lop) As DataTable
        Try

            ' The district grouping shares its inputs with the province and ward methods, so the
            ' three can be run on the same Lop and compared.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoQuanHuyen_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '11/  Thống kể sinh vien theo xa phuong
    Public Function Load_DanhSachThongKeSinhVienTheoXaPhuong(ByVal objLop As Lop) As DataTable
        Try

            ' As in every method here, any database or parameter error goes out through the Catch
            ' block unchanged.
            Dim pas(3) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", objLop.ID_he)
            pas(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            pas(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            pas(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            ' This is the finest location grouping. Its procedure name follows the same naming
            ' pattern as the others, with only the grouping word changed.
            Return UDB.SelectTableSP("sp_svLop_ThongKeSinhVienTheoXaPhuong_Load_List", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
