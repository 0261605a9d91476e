' Reads fee and receipt data through stored procedures called via UDB. Each method builds a fixed
' SqlParameter array and returns the resulting DataTable or a value taken from it. No gDBType
' check is made here, so every call sends SQL Server parameters. The methods share no state and
' can be called in any order.
Imports GarviLin.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.oracleclient
Public Class BienLaiThu_DAL
#Region "Phieu Thu"


    ''' <summary>
    ''' Returns the rows for the ID_he, ID_nganh and Nam_hoc filter as a DataTable. Any failure is
    ''' rethrown to the caller.
    ''' </summary>
    Public Function Load_DanhsachKhoanThuNhapHoc_Nhaphoc(ByVal ID_he As Integer, ByVal ID_nganh As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ID_he", ID_he)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@ID_nganh", ID_nganh)
            Return UDB.SelectTableSP("sp_svDanhsachKhoanThuNhapHoc_TuyenSinh_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the class list string, the two amounts and the date range through unchanged. The Date
    ''' values go straight into SqlParameters, so any time part reaches the procedure as given.
    ''' </summary>
    Function TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ByVal dsID_lops As String, ByVal Hoc_phi As Integer, ByVal Kinh_phi As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@dsID_lops", dsID_lops)
            params(1) = New SqlParameter("@Hoc_phi", Hoc_phi)
            params(2) = New SqlParameter("@Kinh_phi", Kinh_phi)
            params(3) = New SqlParameter("@Tu_ngay", Tu_ngay)
            params(4) = New SqlParameter("@Den_ngay", Den_ngay)
            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_No_ToanKhoa", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Load_TongHopKhoanThuNop(ByVal ID_sv As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svDanhsachKhoanThu_TongHop_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the first column of the first row as a Long, or 0 when no row comes back, so 0 means
    ''' no match for Ma_sv. With no Try block, errors reach the caller directly.
    ''' </summary>
    Function getID_sv(ByVal Ma_sv As String) As Long

        Dim params(0) As SqlParameter
        Dim dt As New DataTable
        params(0) = New SqlParameter("@Ma_sv", Ma_sv)
        dt = UDB.SelectTableSP("sp_svHoSoSinhVien_GetID_SV", params)
        If dt.Rows.Count > 0 Then
            Return CLng(dt.Rows(0).Item(0))
        Else
            Return 0
        End If
    End Function
#End Region
End Class
