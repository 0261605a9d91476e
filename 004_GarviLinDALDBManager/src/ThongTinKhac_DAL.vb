Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

''' <summary>
''' Every method in this class builds SqlParameter objects only, whatever gDBType holds.
''' </summary>
Public Class ThongTinKhac_DAL
    Public Function Load_ThongTinKhac(ByVal ID_can_bo As Integer) As DataTable
        Try
            Dim arParam(0) As SqlParameter
            arParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
            Return UDB.SelectTableSP("sp_hrThongTinKhac_Load", arParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This takes no filter and sends no parameters to the procedure.
    ''' </summary>
    Public Function Load_ThongTinKhac_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrThongTinKhac_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every property of obj is read while the parameters are built, so obj must not be Nothing; a
    ''' Nothing obj raises NullReferenceException at the first parameter, and the catch passes it
    ''' on.
    ''' </summary>
    Public Function Insert_ThongTinKhac(ByVal obj As GarviLin.Entity.Entity.ThongTinKhac) As Integer
        Try
            ' arParam(12) declares indices 0 to 12, so it holds 13 parameters. Insert and Update
            ' send the same 13 names in the same order.
            Dim arParam(12) As SqlParameter

            ' ID_can_bo is also the one value Load, Update and Delete pass, so those three methods
            ' reach an inserted record only through it.
            arParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
            arParam(1) = New SqlParameter("@cap_uy_hien_tai", obj.cap_uy_hien_tai)
            arParam(2) = New SqlParameter("@cap_uy_kiem", obj.cap_uy_kiem)
            arParam(3) = New SqlParameter("@cong_viec_da_lam_lau_nhat", obj.cong_viec_da_lam_lau_nhat)
            arParam(4) = New SqlParameter("@Cac_nguon_thu_khac", obj.Cac_nguon_thu_khac)
            ' SqlClient sends a parameter whose value is Nothing as the procedure's default rather
            ' than as SQL NULL, so when such a field is Nothing the call succeeds only if the
            ' procedure gives that parameter a default.
            arParam(5) = New SqlParameter("@Nha_duoc_cap", obj.Nha_duoc_cap)
            arParam(6) = New SqlParameter("@Dien_tich_nha_duoc_cap", obj.Dien_tich_nha_duoc_cap)
            arParam(7) = New SqlParameter("@Dien_tich_dat_duoc_cap", obj.Dien_tich_dat_duoc_cap)
            arParam(8) = New SqlParameter("@Nha_mua", obj.Nha_mua)
            arParam(9) = New SqlParameter("@Dien_tich_nha_mua", obj.Dien_tich_nha_mua)
            arParam(10) = New SqlParameter("@Dien_tich_dat_mua", obj.Dien_tich_dat_mua)
            arParam(11) = New SqlParameter("@Dat_san_xuat_kinh_doanh", obj.Dat_san_xuat_kinh_doanh)
            arParam(12) = New SqlParameter("@Luong_gia_dinh", obj.Luong_gia_dinh)
            ' The Integer from UDB.ExecuteSP is returned as it is; this class gives it no meaning
            ' and does not check it.
            Return UDB.ExecuteSP("sp_hrThongTinKhac_Insert", arParam)

        Catch ex As Exception
            ' Rethrowing means any failure, whether in building parameters or inside UDB, reaches
            ' the caller; nothing is logged or wrapped here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No record ID is passed here. ID_can_bo is the only identifying value the procedure receives.
    ''' </summary>
    Public Function Update_ThongTinKhac(ByVal obj As GarviLin.Entity.Entity.ThongTinKhac) As Integer
        Try
            Dim arParam(12) As SqlParameter

            ' Because no other key is sent, changing obj.ID_can_bo between loading and updating
            ' aims the call at a different ID_can_bo, not at the record first loaded.
            arParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
            arParam(1) = New SqlParameter("@cap_uy_hien_tai", obj.cap_uy_hien_tai)
            arParam(2) = New SqlParameter("@cap_uy_kiem", obj.cap_uy_kiem)
            arParam(3) = New SqlParameter("@cong_viec_da_lam_lau_nhat", obj.cong_viec_da_lam_lau_nhat)
            arParam(4) = New SqlParameter("@Cac_nguon_thu_khac", obj.Cac_nguon_thu_khac)
            arParam(5) = New SqlParameter("@Nha_duoc_cap", obj.Nha_duoc_cap)
            arParam(6) = New SqlParameter("@Dien_tich_nha_duoc_cap", obj.Dien_tich_nha_duoc_cap)
            arParam(7) = New SqlParameter("@Dien_tich_dat_duoc_cap", obj.Dien_tich_dat_duoc_cap)
            arParam(8) = New SqlParameter("@Nha_mua", obj.Nha_mua)
            arParam(9) = New SqlParameter("@Dien_tich_nha_mua", obj.Dien_tich_nha_mua)
            arParam(10) = New SqlParameter("@Dien_tich_dat_mua", obj.Dien_tich_dat_mua)
            arParam(11) = New SqlParameter("@Dat_san_xuat_kinh_doanh", obj.Dat_san_xuat_kinh_doanh)
            arParam(12) = New SqlParameter("@Luong_gia_dinh", obj.Luong_gia_dinh)
            Return UDB.ExecuteSP("sp_hrThongTinKhac_Update", arParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
   
    ''' <summary>
    ''' This deletes by ID_can_bo, the same value Update passes as its key.
    ''' </summary>
    Public Function Delete_ThongTinKhac(ByVal ID_can_bo As Integer) As Integer
        Try

            Dim arParam(0) As SqlParameter
            ' Delete takes the same single key as Load, so a caller holding only an ID_can_bo can
            ' read or remove without building an entity.
            arParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

            ' The Integer result comes from ExecuteSP unchanged, as in Insert and Update.
            Return UDB.ExecuteSP("sp_hrThongTinKhac_Delete", arParam)

        Catch ex As Exception
            ' The caller sees every exception from the delete; no case is handled here.
            Throw ex
        End Try
    End Function


End Class
