' Reads score-related lookup and detail tables through stored procedures, and each method returns
' the DataTable from UDB.SelectTableSP unchanged. getThongTinDiem takes a Ma_sv string, while the
' three detail methods after it key on an integer ID_diem. None of the methods checks gDBType, and
' those with inputs always build SqlParameter arrays.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class ThongTinDiemSinhVien_DAL
    ' lấy danh sách các khái niệm về điểm
    Public Function Load_DiemRenLuyenQuyDoi() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svDiemRenLuyenQuyDoi_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Like the other parameterless loads here, it passes only the procedure name.
    ''' </summary>
    Public Function Load_XeploaiRenLuyen() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svXepLoaiRenLuyen_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_XepLoaiHocTap() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svXepLoaiHocTap_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_XepLoaiHocTap_thangdiem10(ByVal ID_he As Integer) As DataTable
        Try
            ' ID_he is the only value sent.
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_he", ID_he)
            Return UDB.SelectTableSP("sp_svXepLoaiHocTapThangdiem10_Load_List", Parameters)

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Function getThongTinDiem(ByVal Ma_sv As String) As DataTable
        Try
            Dim Parameters(0) As SqlParameter
            ' Ma_sv is sent as a string, not as a numeric ID like the detail methods below.
            Parameters(0) = New SqlParameter("@Ma_sv", Ma_sv)

            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemSinhVien", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function getThongTinDiemThanhPhan(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Parameters(0) As SqlParameter
            ' Each of the three detail methods sends the same single @ID_diem parameter and
            ' differs only in the procedure it calls.
            Parameters(0) = New SqlParameter("@ID_diem", ID_diem)

            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThanhPhanSinhVien", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function getThongTinDiemThi(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_diem", ID_diem)

            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThiSinhVien", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function getThongTinDiemThucHanh(ByVal ID_diem As Integer) As DataTable
        Try
            Dim Parameters(0) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_diem", ID_diem)

            Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThucHanhSinhVien", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_dv is typed String, unlike ID_sv and ID_mon, and is passed on as a string parameter
    ''' without conversion.
    ''' </summary>
    Public Function getDiemSinhVien_DiemThucHanhExcel(ByVal ID_sv As Integer, ID_mon As Integer, ID_dv As String) As DataTable
        Try
            Dim Parameters(2) As SqlParameter
            Parameters(0) = New SqlParameter("@ID_sv", ID_sv)
            Parameters(1) = New SqlParameter("@ID_mon", ID_mon)
            Parameters(2) = New SqlParameter("@ID_dv", ID_dv)
            Return UDB.SelectTableSP("sp_svDiem_Excel_GetDiemThucHanhSinhVien", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
