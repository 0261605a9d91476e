' Data access for DangKyDichVuOnline records: listing, inserting, updating and deleting them
' through stored procedures run by UDB. Each method that takes arguments branches on gDBType,
' building SqlParameter objects with "@" names for SQL Server and OracleParameter objects with ":"
' names otherwise. Both branches call the same procedure with the same values in the same order.
' The list query takes no arguments and needs no branch. Insert and update send the same eight
' entity fields, and update adds the record key first. Exceptions are caught and thrown again to
' the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class DangKyDichVuOnline_DAL

    ''' <summary>
    ''' Calls the argument-free SelectTableSP overload, so it runs the same way for either database
    ''' type.
    ''' </summary>
    Public Function Load_DangKyDichVuOnline_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svDangKyDichVuOnline_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends all eight fields of obj, from the student ID through the service note. No key is
    ''' passed, so any key for the new row comes from the stored procedure. If a field is added to
    ''' the entity, both branches here and in Update_DangKyDichVuOnline must get a matching
    ''' parameter.
    ''' </summary>
    Public Function Insert_DangKyDichVuOnline(ByVal obj As DangKyDichVuOnline) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(1) = New SqlParameter("@ID_loai_dich_vu", obj.ID_loai_dich_vu)
                params(2) = New SqlParameter("@Ngay_dang_ky", obj.Ngay_dang_ky)
                params(3) = New SqlParameter("@Trang_thai_xu_ly", obj.Trang_thai_xu_ly)
                params(4) = New SqlParameter("@Nguoi_xu_ly", obj.Nguoi_xu_ly)
                params(5) = New SqlParameter("@Ngay_xu_ly", obj.Ngay_xu_ly)
                params(6) = New SqlParameter("@Nhan_ket_qua", obj.Nhan_ket_qua)
                params(7) = New SqlParameter("@Ghi_chu_dich_vu", obj.Ghi_chu_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Insert", params)
            Else
                Dim params(7) As OracleParameter
                params(0) = New OracleParameter(":ID_sv", obj.ID_sv)
                params(1) = New OracleParameter(":ID_loai_dich_vu", obj.ID_loai_dich_vu)
                params(2) = New OracleParameter(":Ngay_dang_ky", obj.Ngay_dang_ky)
                params(3) = New OracleParameter(":Trang_thai_xu_ly", obj.Trang_thai_xu_ly)
                params(4) = New OracleParameter(":Nguoi_xu_ly", obj.Nguoi_xu_ly)
                params(5) = New OracleParameter(":Ngay_xu_ly", obj.Ngay_xu_ly)
                params(6) = New OracleParameter(":Nhan_ket_qua", obj.Nhan_ket_qua)
                params(7) = New OracleParameter(":Ghi_chu_dich_vu", obj.Ghi_chu_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The key comes as a separate argument and sits at index 0. This shifts every obj field one
    ''' place later than in Insert_DangKyDichVuOnline, which is why the arrays are sized 8 here and
    ''' 7 there.
    ''' </summary>
    Public Function Update_DangKyDichVuOnline(ByVal obj As DangKyDichVuOnline, ByVal ID_dang_ky_dich_vu As Integer) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(8) As SqlParameter
                params(0) = New SqlParameter("@ID_dang_ky_dich_vu", ID_dang_ky_dich_vu)
                params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(2) = New SqlParameter("@ID_loai_dich_vu", obj.ID_loai_dich_vu)
                params(3) = New SqlParameter("@Ngay_dang_ky", obj.Ngay_dang_ky)
                params(4) = New SqlParameter("@Trang_thai_xu_ly", obj.Trang_thai_xu_ly)
                params(5) = New SqlParameter("@Nguoi_xu_ly", obj.Nguoi_xu_ly)
                params(6) = New SqlParameter("@Ngay_xu_ly", obj.Ngay_xu_ly)
                params(7) = New SqlParameter("@Nhan_ket_qua", obj.Nhan_ket_qua)
                params(8) = New SqlParameter("@Ghi_chu_dich_vu", obj.Ghi_chu_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Update", params)
            Else
                Dim params(8) As OracleParameter
                params(0) = New OracleParameter(":ID_dang_ky_dich_vu", ID_dang_ky_dich_vu)
                params(1) = New OracleParameter(":ID_sv", obj.ID_sv)
                params(2) = New OracleParameter(":ID_loai_dich_vu", obj.ID_loai_dich_vu)
                params(3) = New OracleParameter(":Ngay_dang_ky", obj.Ngay_dang_ky)
                params(4) = New OracleParameter(":Trang_thai_xu_ly", obj.Trang_thai_xu_ly)
                params(5) = New OracleParameter(":Nguoi_xu_ly", obj.Nguoi_xu_ly)
                params(6) = New OracleParameter(":Ngay_xu_ly", obj.Ngay_xu_ly)
                params(7) = New OracleParameter(":Nhan_ket_qua", obj.Nhan_ket_qua)
                params(8) = New OracleParameter(":Ghi_chu_dich_vu", obj.Ghi_chu_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by the registration key alone. The result is the ExecuteSP return value, passed
    ''' through unchanged.
    ''' </summary>
    Public Function Delete_DangKyDichVuOnline(ByVal ID_dang_ky_dich_vu As Integer) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_dang_ky_dich_vu", ID_dang_ky_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Delete", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_dang_ky_dich_vu", ID_dang_ky_dich_vu)
                Return UDB.ExecuteSP("sp_svDangKyDichVuOnline_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
