' Reads credit-class student lists and class details from the database. Most functions fill a
' SqlParameter array and call Machine.UDB.SelectTableSP with a stored procedure name.
' DanhSachLopTinChiTheoMon and Load_DanhSach_LopTinChi instead build SQL text that joins
' tkbLopTinChi to tkbMonTinChi and pass it to Machine.UDB.SelectTable. None of the functions
' checks gDBType, so every parameter is a SqlParameter. Each function returns a DataTable, holds
' no state and rethrows any exception to the caller.
Imports System.Data.SqlClient

Public Class DanhSachSinhVienLopTinChi_DAL

    Public Function Load_DanhSachSinhVienLopTinChi_Thuctap_List(ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
        Try
            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
            params(1) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            Return Machine.UDB.SelectTableSP("sp_svDanhSachSinhVienLopTinChi_Thuctap_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DanhSachLopTinChiTheoMon(ByVal ID_mon_tc As Integer) As DataTable
        Try
            ' Ten_lop_tc joins the class symbol, a dot, STT_lop converted to nvarchar and the
            ' suffix _LT, so Ky_hieu_lop_tc ABC with STT_lop 2 gives ABC.2_LT. If Ky_hieu_lop_tc
            ' is NULL, the + operator yields NULL under SQL Server defaults. The Integer ID is
            ' written straight into the WHERE clause.
            Return Machine.UDB.SelectTable("SELECT ltc.*, Ky_hieu_lop_tc+'.'+ Convert(nvarchar, " _
                                           & "STT_lop)+'_LT' AS Ten_lop_tc" _
                                           & " FROM tkbLopTinChi ltc INNER JOIN tkbMonTinChi mtc ON ltc.ID_mon_tc=mtc.ID_mon_tc WHERE" _
                                           & " ltc.ID_mon_tc=" & ID_mon_tc.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Danh_sach_sinh_vien_ke_hoach_mon(ByVal Hoc_ky As Integer, _
        ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As DataTable
        Try
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@ID_mon", ID_mon)
            params(3) = New SqlParameter("@ID_lop", ID_lop)
            Return Machine.UDB.SelectTableSP("sp_svDanhSachLopKeHoach_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Danh_sach_sinh_vien_tin_chi(ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer) As DataTable
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
            params(1) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            Return Machine.UDB.SelectTableSP("sp_svDanhSachLopTinChi_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DanhSachSinhVienMonTinChi_ToChucThi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
                                                        ByVal Dot_thi As Integer, ByVal ID_mon As Integer, _
                                                        ByVal objLop As MarkCore.Entity.Lop) As DataTable
        Try
            ' Nine slots, indices 0 to 8. The term, year, subject and exam round come from the
            ' arguments, and the five class filters are read from objLop, which must not be
            ' Nothing.
            Dim params(8) As SqlParameter

            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@ID_mon", ID_mon)
            params(3) = New SqlParameter("@ID_he", objLop.ID_he)
            params(4) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            params(5) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            params(6) = New SqlParameter("@ID_nganh", objLop.ID_nganh)
            params(7) = New SqlParameter("@ID_chuyen_nganh", objLop.ID_chuyen_nganh)
            params(8) = New SqlParameter("@Dot_thi", Dot_thi)

            Return Machine.UDB.SelectTableSP("sp_svDanhSachLopTinChi_ToChucThi_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSachSinhVienLopTinChi_List(ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, Optional ByVal ID_mon As Integer = 0, _
                Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_lop As String = "") As DataTable
        Try
            ' Only the two credit IDs are required. An omitted optional argument is still sent as
            ' its default, 0 or an empty string, so the procedure receives all six parameters on
            ' every call.
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
            params(1) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            params(2) = New SqlParameter("@ID_mon", ID_mon)
            params(3) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(5) = New SqlParameter("@dsID_lop", dsID_lop)
            Return Machine.UDB.SelectTableSP("sp_svDanhSachSinhVienLopTinChi_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ThongTnLopTInChi_Select(ByVal ID_lop_tc As Integer) As DataTable
        Try
            ' This takes only the class ID and passes no subject or term filter.
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            Return Machine.UDB.SelectTableSP("sp_tkbThongTnLopTInChi_Select", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSach_LopTinChi(ByVal Ky_dang_ky As Integer) As DataTable
        Try
            ' Each class is joined to its subject before the rows are filtered on Ky_dang_ky. Only
            ' ID_mon_tc is qualified, because the join shows it exists in both tables. Every
            ' unqualified column must resolve to exactly one of the two tables, or SQL Server
            ' rejects the query.
            Return Machine.UDB.SelectTable("SELECT ID_lop_tc, ltc.ID_mon_tc," _
                & " Ky_hieu_lop_tc, STT_lop FROM tkbLopTinChi ltc " _
                & "INNER JOIN tkbMonTinChi mtc ON mtc.ID_mon_tc=ltc.ID_mon_tc " _
                & "WHERE Ky_dang_ky =" & Ky_dang_ky.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
