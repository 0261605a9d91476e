' Serves the svDanhSachHoTroHocPhi entries and their lookup data. Lookups of svLoaiChiTieu and
' svTinh run as plain SELECT text, and svLoaiChiTieuTinh links are read and changed through stored
' procedures. Support entries are listed, inserted, approved, un-approved, deleted and checked
' through procedures that take a comma-separated class-ID string or a student ID paired with
' Thu_tu_uu_tien. Unlike ChuyenNganh_DAL, every parameter here is a SqlParameter with an "@" name,
' and gDBType is never consulted. The class keeps no state, and every caught exception is
' rethrown.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine

Public Class DanhSachHoTroHocPhi_DAL

#Region "Constructor"

    Public Sub New()
    End Sub

#End Region
#Region "Method"

#Region "Stored Procedure"

    ''' <summary>
    ''' Returns every column and row of svLoaiChiTieu unfiltered, so added table columns show up in
    ''' the result without code changes.
    ''' </summary>
    Public Function Load_DanhMucLoaiChiTieu_List() As DataTable
        Try
            Return UDB.SelectTable("SELECT * FROM svLoaiChiTieu")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the sp_svLoaiChiTieuTinh_Load rows for one ID_loai_chi_tieu;
    ''' Insert_svLoaiChiTieuTinh and Delete_svLoaiChiTieuTinh change the same pairing.
    ''' </summary>
    Public Function Load_DanhMucLoaiChiTieuTinh_List(ByVal ID_loai_chi_tieu As Integer) As DataTable
        Try
            Dim pself(0) As SqlParameter
            pself(0) = New SqlParameter("@ID_loai_chi_tieu", ID_loai_chi_tieu)
            Return UDB.SelectTableSP("sp_svLoaiChiTieuTinh_Load", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rows come back sorted by Ten_tinh, since the ORDER BY is in the query text.
    ''' </summary>
    Public Function Load_danh_muc_tinh() As DataTable
        Try
            Return UDB.SelectTable("SELECT * FROM svTinh ORDER BY Ten_tinh")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' dsID_lop is passed to the procedure as one string, and this method does not split or check
    ''' it.
    ''' </summary>
    Public Function Load_DanhSachHoTroHocPhi_List(ByVal dsID_lop As String, ByVal Thu_tu_uu_tien As Integer) As DataTable
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@dsID_lop", dsID_lop)
            pself(1) = New SqlParameter("@Thu_tu_uu_tien", Thu_tu_uu_tien)
            Return UDB.SelectTableSP("sp_svDanhSachHoTroHocPhi_Load_List", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts every svDanhSach row whose class is among the given classes and has at least one
    ''' student in svDanhSachHoTroHocPhi. The count includes those classes' students who have no
    ''' entry of their own.
    ''' </summary>
    Public Function Load_DanhSachHoTroHocPhi_List_TongSV(ByVal dsID_lop As String) As Integer
        Try
            ' Each comma-separated piece is trimmed and kept only if it parses as an Integer, then
            ' rewritten from that Integer. Only digits and a minus sign reach the SQL text. For
            ' example, " 12, abc,7" becomes "12,7", and Nothing becomes "" and yields no IDs.
            Dim dsID As New List(Of String)
            For Each strID As String In If(dsID_lop, "").Split(","c)
                Dim ID_lop As Integer
                If Integer.TryParse(strID.Trim(), ID_lop) Then dsID.Add(ID_lop.ToString())
            Next
            If dsID.Count = 0 Then Return 0
            Dim strSQL As String = "SELECT Count(*) AS So_sv FROM svDanhSach WHERE ID_lop IN(SELECT ID_lop FROM svDanhSachHoTroHocPhi a INNER JOIN svDanhSach b ON a.ID_sv=b.ID_sv WHERE ID_lop IN(" & String.Join(",", dsID) & "))"
            Dim dt As DataTable = UDB.SelectTable(strSQL)
            ' The count column is converted with CInt. 0 is returned when no class ID is kept or no row comes back.
            If dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0)(0))
            End If
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same dsID_lop string as Load_DanhSachHoTroHocPhi_List, but without the Thu_tu_uu_tien filter
    ''' argument.
    ''' </summary>
    Public Function Load_DanhSachHoTroHocPhi_List_All(ByVal dsID_lop As String) As DataTable
        Try
            Dim pself(0) As SqlParameter
            pself(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachHoTroHocPhi_Load_List_All", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSachHoTroHocPhi_ChuaDangKy_List(ByVal dsID_lop As String) As DataTable
        Try
            Dim pself(0) As SqlParameter
            pself(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachHoTroHocPhi_ChuaDangKy_Load_List", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the student, the two IDs, Nguoi_dang_ky and Thu_tu_uu_tien from obj. No ID_ho_tro and
    ''' no approval fields are sent; those are set only in Update_DanhSachHoTroHocPhi_Duyet.
    ''' </summary>
    Public Function Insert_DanhSachHoTroHocPhi(ByVal obj As GarviLin.Entity.Entity.DanhSachHoTroHocPhi) As Integer
        Try
            Dim pself(4) As SqlParameter
            pself(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            pself(1) = New SqlParameter("@ID_loai_chi_tieu", obj.ID_loai_chi_tieu)
            pself(2) = New SqlParameter("@ID_tinh_dau_thau", obj.ID_tinh_dau_thau)
            pself(3) = New SqlParameter("@Nguoi_dang_ky", obj.Nguoi_dang_ky)
            pself(4) = New SqlParameter("@Thu_tu_uu_tien", obj.Thu_tu_uu_tien)
            Return UDB.ExecuteSP("sp_svDanhSachHoTroHocPhi_Insert", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ID_sv and Thu_tu_uu_tien come from the separate arguments, so any values obj holds in those
    ''' properties are not sent. The other ten values, including ID_ho_tro, come from obj. pself(11)
    ''' gives twelve slots in this fixed order.
    ''' </summary>
    Public Function Update_DanhSachHoTroHocPhi_Duyet(ByVal obj As GarviLin.Entity.Entity.DanhSachHoTroHocPhi, ByVal ID_sv As Integer, ByVal Thu_tu_uu_tien As Integer) As Integer
        Try
            Dim pself(11) As SqlParameter
            pself(0) = New SqlParameter("@ID_ho_tro", obj.ID_ho_tro)
            pself(1) = New SqlParameter("@ID_sv", ID_sv)
            pself(2) = New SqlParameter("@ID_loai_chi_tieu", obj.ID_loai_chi_tieu)
            pself(3) = New SqlParameter("@ID_tinh_dau_thau", obj.ID_tinh_dau_thau)
            pself(4) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            pself(5) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            pself(6) = New SqlParameter("@Trang_thai", obj.Trang_thai)
            pself(7) = New SqlParameter("@So_quyet_dinh", obj.So_quyet_dinh)
            pself(8) = New SqlParameter("@Ngay_quyet_dinh", obj.Ngay_quyet_dinh)
            pself(9) = New SqlParameter("@Noi_dung", obj.Noi_dung)
            pself(10) = New SqlParameter("@Nguoi_duyet", obj.Nguoi_duyet)
            pself(11) = New SqlParameter("@Thu_tu_uu_tien", Thu_tu_uu_tien)
            Return UDB.ExecuteSP("sp_svDanhSachHoTroHocPhi_Update_Duyet", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes only the student and priority pair, so it names the entry the same way as
    ''' Delete_DanhSachHoTroHocPhi and CheckExist_DanhSachHoTroHocPhi.
    ''' </summary>
    Public Function Update_DanhSachHoTroHocPhi_HuyDuyet(ByVal ID_sv As Integer, ByVal Thu_tu_uu_tien As Integer) As Integer
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@ID_sv", ID_sv)
            pself(1) = New SqlParameter("@Thu_tu_uu_tien", Thu_tu_uu_tien)
            Return UDB.ExecuteSP("sp_svDanhSachHoTroHocPhi_HuyDuyet", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachHoTroHocPhi(ByVal ID_sv As Integer, ByVal Thu_tu_uu_tien As Integer) As Integer
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@ID_sv", ID_sv)
            pself(1) = New SqlParameter("@Thu_tu_uu_tien", Thu_tu_uu_tien)
            Return UDB.ExecuteSP("sp_svDanhSachHoTroHocPhi_Delete", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reduces the procedure's row count to a Boolean: True for one or more rows, False for none.
    ''' </summary>
    Public Function CheckExist_DanhSachHoTroHocPhi(ByVal ID_sv As Integer, ByVal Thu_tu_uu_tien As Integer) As Boolean
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@ID_sv", ID_sv)
            pself(1) = New SqlParameter("@Thu_tu_uu_tien", Thu_tu_uu_tien)
            Dim dt = UDB.SelectTableSP("sp_svDanhSachHoTroHocPhi_CheckExist", pself)
            If dt.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ID_tinh is a String here, so the SqlParameter is inferred from a string value rather than an
    ''' Integer.
    ''' </summary>
    Public Function Insert_svLoaiChiTieuTinh(ByVal ID_loai_chi_tieu As Integer, ByVal ID_tinh As String) As Integer
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@ID_loai_chi_tieu", ID_loai_chi_tieu)
            pself(1) = New SqlParameter("@ID_tinh", ID_tinh)
            Return UDB.ExecuteSP("sp_svLoaiChiTieuTinh_Insert", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_svLoaiChiTieuTinh(ByVal ID_loai_chi_tieu As Integer, ByVal ID_tinh As String) As Integer
        Try
            Dim pself(1) As SqlParameter
            pself(0) = New SqlParameter("@ID_loai_chi_tieu", ID_loai_chi_tieu)
            pself(1) = New SqlParameter("@ID_tinh", ID_tinh)
            Return UDB.ExecuteSP("sp_svLoaiChiTieuTinh_Delete", pself)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#End Region
End Class
