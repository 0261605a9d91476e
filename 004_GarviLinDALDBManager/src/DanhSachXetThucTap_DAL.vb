' Wraps the sp_svDanhSachXetThucTap stored procedures for loading, inserting, updating, deleting
' and checking records. Insert sends student, term, school year, subject, So_tin_chi_tich_luy,
' Du_dieu_kien_thuc_tap, Ly_do and Ghi_chu. Update sends the same eight plus ID_thuc_tap, which on
' its own selects the row for Delete. Each method hands a SqlParameter array to UDB and returns
' its table or integer, rethrowing any exception.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class DanhSachXetThucTap_DAL

#Region "Method Dung Chung Cho 3 cap hoc"

    Public Function Load_DanhSachXetThucTap(ByVal ID_lop As String, ByVal ID_mon As Integer) As DataTable
        Try
            ' ID_lop is a string here, bound to @ID_lop together with one subject ID.
            Dim arrP(1) As SqlParameter
            arrP(0) = New SqlParameter("@ID_lop", ID_lop)
            arrP(1) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svDanhSachXetThucTap_Load", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DanhSachXetThucTap(ByVal obj As DanhSachXetThucTap) As Integer
        Try
            Dim arrP(7) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(3) = New SqlParameter("@ID_mon", obj.ID_mon)
            arrP(4) = New SqlParameter("@So_tin_chi_tich_luy", obj.So_tin_chi_tich_luy)
            arrP(5) = New SqlParameter("@Du_dieu_kien_thuc_tap", obj.Du_dieu_kien_thuc_tap)
            arrP(6) = New SqlParameter("@Ly_do", obj.Ly_do)
            arrP(7) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            Return UDB.ExecuteSP("sp_svDanhSachXetThucTap_Insert", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_DanhSachXetThucTap(ByVal obj As DanhSachXetThucTap) As Integer
        Try
            ' Nine parameters go out: the eight Insert fields plus @ID_thuc_tap, which Insert does
            ' not send.
            Dim arrP(8) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(3) = New SqlParameter("@ID_mon", obj.ID_mon)
            arrP(4) = New SqlParameter("@So_tin_chi_tich_luy", obj.So_tin_chi_tich_luy)
            arrP(5) = New SqlParameter("@Du_dieu_kien_thuc_tap", obj.Du_dieu_kien_thuc_tap)
            arrP(6) = New SqlParameter("@Ly_do", obj.Ly_do)
            arrP(7) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            arrP(8) = New SqlParameter("@ID_thuc_tap", obj.ID_thuc_tap)
            Return UDB.ExecuteSP("sp_svDanhSachXetThucTap_Update", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachXetThucTap(ByVal obj As DanhSachXetThucTap) As Integer
        Try
            ' Only obj.ID_thuc_tap is read, so the other fields of obj may be left unset.
            Dim arrP(0) As SqlParameter
            arrP(0) = New SqlParameter("@ID_thuc_tap", obj.ID_thuc_tap)
            Return UDB.ExecuteSP("sp_svDanhSachXetThucTap_Delete", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExits_DanhSachXetThucTap(ByVal ID_sv As Integer) As Boolean
        Try
            Dim arrP(0) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", ID_sv)
            ' The check uses the student alone, not the term or subject; any returned row gives
            ' True and an empty table gives False.
            Dim dt As DataTable
            dt = UDB.SelectTableSP("sp_svDanhSachXetThucTap_CheckExits", arrP)
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
