' Wraps stored procedures for decision headers (keyed by ID_qd) and their per-student detail rows,
' plus a grade move between an old and a new class. Insert_QuyetDinhThoiHoc is the only method
' that reads a value back, taking the new header's id from the first cell of its result. Callers
' can place that id in obj.ID_qd for Insert_QuyetDinhThoiHocChiTiet or
' Insert_QuyetDinhChuyenLopChiTiet. Both Check methods answer True whenever their procedure
' returns any row. No state is shared, and each call builds its own parameter array.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Public Class DanhSachXetLenLop_DAL
    ''' <summary>
    ''' ID_lop_list is sent as a single string, so the caller must join several class ids into it
    ''' beforehand.
    ''' </summary>
    Public Function Load_QuyetDinhThoiHoc_List(ByVal ID_lop_list As String) As DataTable
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop_list", ID_lop_list)
            Return UDB.SelectTableSP("sp_svQuyetDinhThoiHoc_Load_List", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True if the procedure returns at least one row for this ID_sv and ID_QD pair, and
    ''' False for zero rows.
    ''' </summary>
    Public Function Check_QuyetDinhThoiHocChiTiet(ByVal ID_sv As Integer, ByVal ID_QD As Integer) As Boolean
        Try
            Dim tb As DataTable
            Dim sqlParam(1) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(1) = New SqlParameter("@ID_QD", ID_QD)
            tb = UDB.SelectTableSP("sp_svQuyetDinhThoiHocChiTiet_CheckExits", sqlParam)
            If (tb.Rows.Count > 0) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The lookup uses the number text So_QD, not ID_qd, so it can run before a header has an id.
    ''' </summary>
    Public Function Check_QuyetDinhThoiHoc(ByVal So_QD As String) As Boolean
        Try
            Dim tb As DataTable
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@So_QD", So_QD)
            tb = UDB.SelectTableSP("sp_svQuyetDinhThoiHoc_Check_SoQD", sqlParam)
            If (tb.Rows.Count > 0) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the three ids are sent; any change to grade data is made inside
    ''' sp_svXetHocTiep_Update_Diem.
    ''' </summary>
    Public Function Update_Diem_XetHocTiep(ByVal ID_lop_cu As Integer, ByVal ID_lop_moi As Integer, ByVal ID_sv As Integer) As Integer
        Try
            Dim sqlParam(2) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop_cu", ID_lop_cu)
            sqlParam(1) = New SqlParameter("@ID_lop_moi", ID_lop_moi)
            sqlParam(2) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.ExecuteSP("sp_svXetHocTiep_Update_Diem", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Uses SelectTableSP rather than ExecuteSP because it needs a value back from the procedure,
    ''' the first cell of its first row.
    ''' </summary>
    Public Function Insert_QuyetDinhThoiHoc(ByVal obj As DanhSachXetLenLop) As Integer
        Try
            Dim sqlParam(6) As SqlParameter
            sqlParam(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            sqlParam(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            sqlParam(2) = New SqlParameter("@So_qd", obj.So_qd)
            sqlParam(3) = New SqlParameter("@Ngay_qd", obj.Ngay_qd)
            sqlParam(4) = New SqlParameter("@Loai_qd", obj.Loai_qd)
            sqlParam(5) = New SqlParameter("@Ly_do", obj.Ly_do)
            sqlParam(6) = New SqlParameter("@UserName", obj.UserName)
            Dim tb As DataTable
            tb = UDB.SelectTableSP("sp_svQuyetDinhThoiHoc_Insert", sqlParam)
            If (tb.Rows.Count > 0) Then
                ' Rows(0)(0) is an Object that is converted to Integer on return; if that cell is
                ' DBNull or not numeric, the conversion throws instead of returning.
                Return tb.Rows(0)(0)
            Else
                ' An empty result gives 0. Callers should treat 0 as "no id" before putting it
                ' into obj.ID_qd for the detail inserts.
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The header is chosen by the ID_qd argument, and obj.ID_qd is ignored; the other seven values
    ''' come from obj.
    ''' </summary>
    Public Function Update_QuyetDinhThoiHoc(ByVal obj As DanhSachXetLenLop, ByVal ID_qd As Integer) As Integer
        Try
            Dim sqlParam(7) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", ID_qd)
            sqlParam(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            sqlParam(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            sqlParam(3) = New SqlParameter("@So_qd", obj.So_qd)
            sqlParam(4) = New SqlParameter("@Ngay_qd", obj.Ngay_qd)
            sqlParam(5) = New SqlParameter("@Loai_qd", obj.Loai_qd)
            sqlParam(6) = New SqlParameter("@Ly_do", obj.Ly_do)
            sqlParam(7) = New SqlParameter("@UserName", obj.UserName)
            Return UDB.ExecuteSP("sp_svQuyetDinhThoiHoc_Update", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the header id is sent, so no detail rows are named by this call itself.
    ''' </summary>
    Public Function Delete_QuyetDinhThoiHoc(ByVal ID_qd As Integer) As Integer
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", ID_qd)
            Return UDB.ExecuteSP("sp_svQuyetDinhThoiHoc_Delete", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The three Boolean flags come from the arguments, not from obj, and go in with obj's ids and
    ''' Loai_qd.
    ''' </summary>
    Public Function Insert_QuyetDinhThoiHocChiTiet(ByVal obj As DanhSachXetLenLop, ByVal Thoi_hoc_ngung_hoc As Boolean, ByVal Xet_hoc_tiep As Boolean, ByVal Chuyen_lop As Boolean) As Integer
        Try
            Dim sqlParam(7) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", obj.ID_qd)
            sqlParam(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            sqlParam(2) = New SqlParameter("@ID_lop_cu", obj.ID_lop_cu)
            sqlParam(3) = New SqlParameter("@ID_lop_moi", obj.ID_lop_moi)
            sqlParam(4) = New SqlParameter("@Loai_qd", obj.Loai_qd)
            sqlParam(5) = New SqlParameter("@Thoi_hoc_ngung_hoc", Thoi_hoc_ngung_hoc)
            sqlParam(6) = New SqlParameter("@Xet_hoc_tiep", Xet_hoc_tiep)
            sqlParam(7) = New SqlParameter("@Chuyen_lop", Chuyen_lop)
            Return UDB.ExecuteSP("sp_svQuyetDinhThoiHocChiTiet_Insert", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the same five obj values as Insert_QuyetDinhThoiHocChiTiet but without the three
    ''' flags, and to a different procedure.
    ''' </summary>
    Public Function Insert_QuyetDinhChuyenLopChiTiet(ByVal obj As DanhSachXetLenLop) As Integer
        Try
            Dim sqlParam(4) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", obj.ID_qd)
            sqlParam(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            sqlParam(2) = New SqlParameter("@ID_lop_cu", obj.ID_lop_cu)
            sqlParam(3) = New SqlParameter("@ID_lop_moi", obj.ID_lop_moi)
            sqlParam(4) = New SqlParameter("@Loai_qd", obj.Loai_qd)
            Return UDB.ExecuteSP("sp_svQuyetDinhChuyenLopChiTiet_Insert", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only ID_lop_cu and ID_lop_moi are sent as new values, so Loai_qd and the three flags set at
    ''' insert cannot be changed through this method.
    ''' </summary>
    Public Function Update_QuyetDinhThoiHocChiTiet(ByVal obj As DanhSachXetLenLop, ByVal ID_qd As Integer, ByVal ID_sv As Integer) As Integer
        Try
            Dim sqlParam(3) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", ID_qd)
            sqlParam(1) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(2) = New SqlParameter("@ID_lop_cu", obj.ID_lop_cu)
            sqlParam(3) = New SqlParameter("@ID_lop_moi", obj.ID_lop_moi)
            Return UDB.ExecuteSP("sp_svQuyetDinhThoiHocChiTiet_Update", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike the update, the row is named by four values, and ID_lop_cu and Loai_QD must match as
    ''' well as ID_qd and ID_sv.
    ''' </summary>
    Public Function Delete_QuyetDinhThoiHocChiTiet(ByVal ID_qd As Integer, ByVal ID_sv As Integer, ByVal ID_lop_cu As Integer, ByVal Loai_QD As Integer) As Integer
        Try
            Dim sqlParam(3) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_qd", ID_qd)
            sqlParam(1) = New SqlParameter("@ID_sv", ID_sv)
            sqlParam(2) = New SqlParameter("@ID_lop_cu", ID_lop_cu)
            sqlParam(3) = New SqlParameter("@Loai_QD", Loai_QD)
            Return UDB.ExecuteSP("sp_svQuyetDinhThoiHocChiTiet_Delete", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
