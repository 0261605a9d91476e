Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

''' <summary>
''' Every method in this class builds SqlParameter objects only, whatever gDBType holds.
''' </summary>
Public Class ThuNhapKhac_DAL
    ''' <summary>
    ''' This reads one ID_can_bo's rows through sp_hrThuNhapKhac_Load; the DataTable comes from
    ''' UDB.SelectTableSP with no further shaping here.
    ''' </summary>
    Public Function Load_ThuNhapKhac(ByVal ID_can_bo As Integer) As DataTable
        Try
            Dim arParam(0) As SqlParameter
            arParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
            Return UDB.SelectTableSP("sp_hrThuNhapKhac_Load", arParam)

        Catch ex As Exception
            ' The catch only passes the exception back to the caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This takes no filter and sends no parameters to the procedure.
    ''' </summary>
    Public Function Load_ThuNhapKhac_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrThuNhapKhac_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_ThuNhapKhac(ByVal obj As GarviLin.Entity.Entity.ThuNhapKhac) As Integer
        Try
            ' arParam(9) holds 10 parameters, indices 0 to 9. Insert sends no id_thu_nhap_khac.
            Dim arParam(9) As SqlParameter

            ' These parameter names are mostly lower case and differ from those in
            ' ThongTinKhac_DAL (for example @nha_duoc_cap_dien_tich here against
            ' @Dien_tich_nha_duoc_cap there), so the two classes' parameter code cannot be shared
            ' without renaming.
            arParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
            arParam(1) = New SqlParameter("@cac_nguon_khac", obj.cac_nguon_khac)
            arParam(2) = New SqlParameter("@nha_duoc_cap", obj.nha_duoc_cap)
            arParam(3) = New SqlParameter("@nha_duoc_cap_dien_tich", obj.nha_duoc_cap_dien_tich)
            arParam(4) = New SqlParameter("@nha_mua", obj.nha_mua)
            arParam(5) = New SqlParameter("@nha_mua_dien_tich", obj.nha_mua_dien_tich)
            arParam(6) = New SqlParameter("@dat_duoc_cap_dien_tich", obj.dat_duoc_cap_dien_tich)
            arParam(7) = New SqlParameter("@dat_mua_dien_tich", obj.dat_mua_dien_tich)
            arParam(8) = New SqlParameter("@dat_san_xuat_kinh_doanh", obj.dat_san_xuat_kinh_doanh)
            arParam(9) = New SqlParameter("@luong_gia_dinh", obj.luong_gia_dinh)
        
            ' obj is not given a new id_thu_nhap_khac here; the caller gets only the Integer from
            ' ExecuteSP.
            Return UDB.ExecuteSP("sp_hrThuNhapKhac_Insert", arParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_ThuNhapKhac(ByVal obj As GarviLin.Entity.Entity.ThuNhapKhac) As Integer
        Try
            ' This holds 11 parameters, indices 0 to 10, one more than Insert. id_thu_nhap_khac
            ' comes first and picks the row to change.
            Dim arParam(10) As SqlParameter

            ' Each later field sits one index higher than in Insert, for example @luong_gia_dinh
            ' is at 9 in Insert and 10 here; adding a field means widening Insert to arParam(10)
            ' and Update to arParam(11).
            arParam(0) = New SqlParameter("@id_thu_nhap_khac", obj.id_thu_nhap_khac)
            arParam(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
            arParam(2) = New SqlParameter("@cac_nguon_khac", obj.cac_nguon_khac)
            arParam(3) = New SqlParameter("@nha_duoc_cap", obj.nha_duoc_cap)
            arParam(4) = New SqlParameter("@nha_duoc_cap_dien_tich", obj.nha_duoc_cap_dien_tich)
            arParam(5) = New SqlParameter("@nha_mua", obj.nha_mua)
            arParam(6) = New SqlParameter("@nha_mua_dien_tich", obj.nha_mua_dien_tich)
            arParam(7) = New SqlParameter("@dat_duoc_cap_dien_tich", obj.dat_duoc_cap_dien_tich)
            arParam(8) = New SqlParameter("@dat_mua_dien_tich", obj.dat_mua_dien_tich)
            arParam(9) = New SqlParameter("@dat_san_xuat_kinh_doanh", obj.dat_san_xuat_kinh_doanh)
            arParam(10) = New SqlParameter("@luong_gia_dinh", obj.luong_gia_dinh)
            ' The result is ExecuteSP's Integer, returned without a check.
            Return UDB.ExecuteSP("sp_hrThuNhapKhac_Update", arParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This is keyed by ID_can_bo, not by id_thu_nhap_khac as Update is.
    ''' </summary>
    Public Function Delete_ThuNhapKhac(ByVal ID_can_bo As Integer) As Integer
        Try

            Dim arParam(0) As SqlParameter
            ' Insert sends no id_thu_nhap_khac and Delete takes none, so Update is the only method
            ' here that needs it.
            arParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

            Return UDB.ExecuteSP("sp_hrThuNhapKhac_Delete", arParam)

        Catch ex As Exception
            ' Exceptions from the delete go back to the caller as they are.
            Throw ex
        End Try
    End Function

End Class
