' Wraps five stored procedures. Two of them update a per-student Locked flag, and three load
' student lists filtered by class and school year. Each method builds a fixed SqlParameter array
' whose names must match the procedure's parameters, then hands it to UDB and returns its result
' unchanged. The three loaders share one filter shape and differ only in the procedure they call.
' Any exception is rethrown, so callers handle every failure.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity


Public Class XetDoAnKhoaLuanVaThiTotNghiep_DAL

    ''' <summary>
    ''' Sets Locked for one student; the Integer comes straight from UDB.ExecuteSP and is not
    ''' checked here.
    ''' </summary>
    Public Function Update_DanhSachLuanVan_Locked(ByVal ID_sv As Integer, ByVal Locked As Boolean) As Integer
        Try
            ' param(1) declares two slots (indexes 0 and 1), one per procedure parameter.
            Dim param(1) As SqlParameter
            param(0) = New SqlParameter("@ID_sv", ID_sv)
            param(1) = New SqlParameter("@Locked", Locked)
            Return UDB.ExecuteSP("sp_svDanhSachLuanVan_Locked_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same as the thesis-list lock update, but it targets sp_svDanhSachThiTotNghiep_Locked_Update.
    ''' </summary>
    Public Function Update_DanhSachThiTotNghiep_Locked(ByVal ID_sv As Integer, ByVal Locked As Boolean) As Integer
        Try
            Dim param(1) As SqlParameter
            param(0) = New SqlParameter("@ID_sv", ID_sv)
            param(1) = New SqlParameter("@Locked", Locked)
            Return UDB.ExecuteSP("sp_svDanhSachThiTotNghiep_Locked_Update", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' objLop must not be Nothing, because its fields are read before any database call.
    ''' </summary>
    Public Function Load_DanhSachSinhVien_DoAnKhoaLuan(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            ' param(4) gives five slots, indexes 0 to 4, matching the five parameters below.
            Dim param(4) As SqlParameter
            param(0) = New SqlParameter("@ID_he", objLop.ID_he)
            param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            ' Several classes travel as one dsID_lop string, not one parameter per class.
            param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            param(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDanhSachLuanVan_Load_List", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSachSinhVien_ThiTotNghiep(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim param(4) As SqlParameter
            param(0) = New SqlParameter("@ID_he", objLop.ID_he)
            param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            param(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDanhSachThiTotNghiep_Load_List", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same filters as the other two loaders, but it reads
    ''' sp_svDanhSachNoTotNghiep_Load_List.
    ''' </summary>
    Public Function Load_DanhSachSinhVien_KhongThiTotNghiep(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
        Try
            Dim param(4) As SqlParameter
            param(0) = New SqlParameter("@ID_he", objLop.ID_he)
            param(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            param(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            param(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            param(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDanhSachNoTotNghiep_Load_List", param)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
