' Wraps the sp_svDanhSachThiCaiThien stored procedures: two list loads, insert, update, delete and
' an existence check. The list loads narrow in steps. The subject list takes term, school year and
' a string of class IDs, and the student list adds one subject ID. Insert, update, delete and the
' check identify a record by term, school year, student and subject, so a caller can use
' CheckExist on that key before inserting. Each method fills a SqlParameter array and returns the
' UDB.SelectTableSP table or the UDB.ExecuteSP integer, rethrowing any exception.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class DanhSachThiCaiThien_DAL

    Public Function Load_danh_sach_mon_thi_cai_thien(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            ' Parameters are always SqlParameter here, whatever gDBType holds; arrP(2) declares an
            ' upper bound of 2, so the array has three entries.
            Dim arrP(2) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachThiCaiThien_Mon_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_danh_sach_sinh_vien_mon_thi_cai_thien(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String, ByVal ID_mon As Integer) As DataTable
        Try
            ' Uses the same filter as the subject list plus @ID_mon, so both loads must be given
            ' matching term, year and class string to line up.
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@dsID_lop", dsID_lop)
            arrP(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svDanhSachThiCaiThien_SinhVien_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DanhSachThiCaiThien(ByVal obj As DanhSachThiCaiThien) As Integer
        Try
            ' Insert sends six values and no ID_dk_thi_lai; only Update passes that field.
            Dim arrP(5) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(2) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(3) = New SqlParameter("@ID_mon", obj.ID_mon)
            arrP(4) = New SqlParameter("@So_hoc_trinh", obj.So_hoc_trinh)
            arrP(5) = New SqlParameter("@Ngay_cap_nhat", obj.Ngay_cap_nhat)
            Return UDB.ExecuteSP("sp_svDanhSachThiCaiThien_Insert", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_DanhSachThiCaiThien(ByVal obj As DanhSachThiCaiThien, _
                                               ByVal Hoc_ky As Integer, _
                                               ByVal Nam_hoc As String, _
                                               ByVal ID_sv As Integer, _
                                               ByVal ID_mon As Integer) As Integer
        Try
            ' The four key values come from the separate arguments, while ID_dk_thi_lai,
            ' So_hoc_trinh and Ngay_cap_nhat come from obj, giving seven parameters.
            Dim arrP(6) As SqlParameter
            arrP(0) = New SqlParameter("@ID_dk_thi_lai", obj.ID_dk_thi_lai)
            arrP(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(3) = New SqlParameter("@ID_sv", ID_sv)
            arrP(4) = New SqlParameter("@ID_mon", ID_mon)
            arrP(5) = New SqlParameter("@So_hoc_trinh", obj.So_hoc_trinh)
            arrP(6) = New SqlParameter("@Ngay_cap_nhat", obj.Ngay_cap_nhat)
            Return UDB.ExecuteSP("sp_svDanhSachThiCaiThien_Update", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachThiCaiThien(ByVal Hoc_ky As Integer, _
                                               ByVal Nam_hoc As String, _
                                               ByVal ID_sv As Integer, _
                                               ByVal ID_mon As Integer) As Integer
        Try
            ' Delete uses the same four-part key as Update and CheckExist_DanhSachThiCaiThien.
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@ID_sv", ID_sv)
            arrP(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.ExecuteSP("sp_svDanhSachThiCaiThien_Delete", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_DanhSachThiCaiThien(ByVal Hoc_ky As Integer, _
                                               ByVal Nam_hoc As String, _
                                               ByVal ID_sv As Integer, _
                                               ByVal ID_mon As Integer) As Boolean
        Try
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@ID_sv", ID_sv)
            arrP(3) = New SqlParameter("@ID_mon", ID_mon)
            Dim dt As DataTable
            dt = UDB.SelectTableSP("sp_svDanhSachThiCaiThien_CheckExist", arrP)
            ' Returns True as soon as the check procedure returns any row; zero rows give False.
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
