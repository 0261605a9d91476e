' Reads and writes DanhSachHocLai rows through stored procedures, and every method follows one
' pattern. It packs its arguments into a SqlParameter array whose names must match the procedure's
' parameters. Reads go to UDB.SelectTableSP and return its DataTable, and writes go to
' UDB.ExecuteSP and return its Integer result. No state is kept between calls. Update, Delete and
' CheckExist all pick a row by the same Hoc_ky, Nam_hoc, ID_sv and ID_mon values. Exceptions are
' caught only to be thrown again to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class DanhSachHocLai_DAL
    ''' <summary>
    ''' Both arguments are sent as given: Hoc_ky as an Integer parameter and Nam_hoc as a string,
    ''' with no check or conversion here.
    ''' </summary>
    Public Function TongHop_SinhVien_HocLaiThiLai_TheoKhoa(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            ' In VB, sqlParam(1) sets the upper bound, so the array holds two elements; every
            ' method here sizes the array as the parameter count minus one, and any slot left
            ' unfilled would reach UDB as Nothing.
            Dim sqlParam(1) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svDiemThi_TongHop_SinhVien_HocLaiThiLai_TheoKhoa_Load", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_danh_sach_mon_hoc_lai_Ky(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer) As DataTable
        Try
            Dim sqlParam(2) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(2) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("svDanhSachHocLai_Mon_Load_ky", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' dsID_lop is one string, not an array, so the caller must combine several class ids into that
    ''' single value before calling.
    ''' </summary>
    Public Function Load_danh_sach_mon_hoc_lai(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            Dim sqlParam(2) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(2) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("svDanhSachHocLai_Mon_Load_List", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Combines the class-list filter of Load_danh_sach_mon_hoc_lai with the single ID_mon filter
    ''' of Load_danh_sach_mon_hoc_lai_Ky, sending all four values to one procedure.
    ''' </summary>
    Public Function Load_danh_sach_sinh_vien_mon_hoc_lai(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String, ByVal ID_mon As Integer) As DataTable
        Try
            Dim sqlParam(3) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(2) = New SqlParameter("@dsID_lop", dsID_lop)
            sqlParam(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("svDanhSachHocLai_SinhVien_Load_List", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' All seven values come from obj; obj.ID_dk_hoc_lai is not sent here, and only
    ''' Update_DanhSachHocLai passes it.
    ''' </summary>
    Public Function Insert_DanhSachHocLai(ByVal obj As DanhSachHocLai) As Integer
        Try
            Dim sqlParam(6) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            sqlParam(2) = New SqlParameter("@ID_sv", obj.ID_sv)
            sqlParam(3) = New SqlParameter("@ID_mon", obj.ID_mon)
            sqlParam(4) = New SqlParameter("@So_hoc_trinh", obj.So_hoc_trinh)
            sqlParam(5) = New SqlParameter("@Ten_lop_hoc_lai", obj.Ten_lop_hoc_lai)
            sqlParam(6) = New SqlParameter("@ID_lop", obj.ID_lop)
            Return UDB.ExecuteSP("sp_svDanhSachHocLai_Insert", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Hoc_ky, Nam_hoc, ID_sv and ID_mon come from the separate arguments, and obj's own copies of
    ''' those four are ignored; ID_dk_hoc_lai, So_hoc_trinh, Ten_lop_hoc_lai and ID_lop come from
    ''' obj.
    ''' </summary>
    Public Function Update_DanhSachHocLai(ByVal obj As DanhSachHocLai, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer) As Integer
        Try
            Dim sqlParam(7) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_dk_hoc_lai", obj.ID_dk_hoc_lai)
            sqlParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(3) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(4) = New SqlParameter("@ID_mon", ID_mon)
            sqlParam(5) = New SqlParameter("@So_hoc_trinh", obj.So_hoc_trinh)
            sqlParam(6) = New SqlParameter("@Ten_lop_hoc_lai", obj.Ten_lop_hoc_lai)
            sqlParam(7) = New SqlParameter("@ID_lop", obj.ID_lop)
            Return UDB.ExecuteSP("sp_svDanhSachHocLai_Update", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row is named by the four key values only, not by ID_dk_hoc_lai, so whatever the
    ''' procedure matches on those four is affected.
    ''' </summary>
    Public Function Delete_DanhSachHocLai(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer) As Integer
        Try
            Dim sqlParam(3) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(2) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.ExecuteSP("sp_svDanhSachHocLai_Delete", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds Ten_lop_hoc_lai to the four key values, so the same student and subject under a
    ''' different Ten_lop_hoc_lai is checked as a separate case.
    ''' </summary>
    Public Function CheckExist_DanhSachHocLai(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal Ten_lop_hoc_lai As String) As Boolean
        Try
            Dim sqlParam(4) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            sqlParam(2) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(3) = New SqlParameter("@ID_mon", ID_mon)
            sqlParam(4) = New SqlParameter("@Ten_lop_hoc_lai", Ten_lop_hoc_lai)
            Dim tb As DataTable = UDB.SelectTableSP("sp_svDanhSachHocLai_CheckExist", sqlParam)
            ' Only the row count matters, not the columns: 0 rows gives False, and 1 or 3 rows
            ' give True.
            If (tb.Rows.Count > 0) Then
                Return True
            Else : Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
