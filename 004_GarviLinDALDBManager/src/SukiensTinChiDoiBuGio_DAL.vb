' Calls the stored procedures named sp_tkbSukiensTinChiDoiBuGio_* through UDB, plus one inline
' UPDATE on table tkbSukiensTinChiDoiBuGio, passing each call's arguments as named SqlParameter
' objects and returning the resulting DataTable or Integer. The load methods filter by ID_lop_tc
' with ID_phong, by ID_khoa with Ky_dang_ky, or by ID_khoa with a Tu_ngay to Den_ngay date range.
' Insert and the object-based update send the same fifteen fields. Four CheckExist methods look
' for matching rows by ID_lop_tc, ID_cb or ID_phong and report a hit as a nonzero Integer. The
' class keeps no state, so its methods can be called in any order.
Imports System
Imports System.Data
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient

Public Class SukiensTinChiDoiBuGio_DAL

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Takes no filter, so the stored procedure alone decides which rows come back.
    ''' </summary>
    Public Function Load_SukiensTinChiDoiBuGio_List() As DataTable
        Try
            ' An exception from UDB is rethrown to the caller. Every method in this class follows
            ' the same pattern except the text-based update, which has no Try block.
            Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Load_List")
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Both keys always go to the procedure together, so a caller that wants only one filter still
    ''' has to pass a value for the other.
    ''' </summary>
    Public Function Load_SukiensTinChiDoiBuGio_LichHienTai_List(ByVal ID_lop_tc As Integer, ByVal ID_phong As Integer) As DataTable
        Try
            ' Dim args(1) declares an upper bound of 1, so the array holds two parameters at
            ' indexes 0 and 1. Each Dim args(n) below sizes its array to n+1 slots in the same
            ' way.
            Dim args(1) As SqlParameter
            args(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            args(1) = New SqlParameter("@ID_phong", ID_phong)
            Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_LichHienTai_Load_List", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function


    ''' <summary>
    ''' Shares its name with the next method, and Visual Basic picks between them by argument types.
    ''' Two Integers (ID_khoa, Ky_dang_ky) reach this one and the _KyDangKy_ procedure, while an
    ''' Integer and two Dates reach the _Tuan_ procedure.
    ''' </summary>
    Public Function Load_SukiensTinChiDoiBuGio_Tuan_List(ByVal ID_khoa As Integer, ByVal Ky_dang_ky As Integer) As DataTable
        Try
            Dim args(1) As SqlParameter
            ' Ky_dang_ky is added before ID_khoa, the reverse of the signature, but each parameter
            ' carries its own name.
            args(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            args(1) = New SqlParameter("@ID_khoa", ID_khoa)

            Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_KyDangKy_Load_List", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function


    ''' <summary>
    ''' Tu_ngay and Den_ngay are sent as Date parameters; whether the bounds are inclusive is
    ''' decided inside the procedure.
    ''' </summary>
    Public Function Load_SukiensTinChiDoiBuGio_Tuan_List(ByVal ID_khoa As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim args(2) As SqlParameter
            args(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            args(1) = New SqlParameter("@Den_ngay", Den_ngay)
            args(2) = New SqlParameter("@ID_khoa", ID_khoa)
            Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_Load_List", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Takes the same three parameters as the Date overload above but sends them to the _DayBu_
    ''' procedure, so the two differ only in which rows the database selects.
    ''' </summary>
    Public Function Load_SukiensTinChiDoiBuGio_Tuan_DayBu_List(ByVal ID_khoa As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim args(2) As SqlParameter
            args(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            args(1) = New SqlParameter("@Den_ngay", Den_ngay)
            args(2) = New SqlParameter("@ID_khoa", ID_khoa)
            Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_Load_List", args)
        Catch ex As Exception

            Throw ex

        End Try
  End Function

  ''' <summary>
  ''' A third variant of the Date-range query, sent to the _DoiPhong_ procedure.
  ''' </summary>
  Public Function Load_SukiensTinChiDoiBuGio_Tuan_DoiPhong_List(ByVal ID_khoa As Integer, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
    Try
      Dim args(2) As SqlParameter
      args(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
      args(1) = New SqlParameter("@Den_ngay", Den_ngay)
      args(2) = New SqlParameter("@ID_khoa", ID_khoa)
      Return UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_Load_List", args)
    Catch ex As Exception

      Throw ex

    End Try
  End Function

#Region " Insert, Update, Delete "

    ''' <summary>
    ''' Sends every field of obj, including obj.ID_doi_bu_gio, as fifteen named parameters; args(14)
    ''' gives indexes 0 to 14. Returns the Integer from UDB.ExecuteSP.
    ''' </summary>
    Public Function Insert_SukiensTinChiDoiBuGio(ByVal obj As GarviLin.Entity.Entity.SukiensTinChiDoiBuGio) As Integer
        Try
            Dim args(14) As SqlParameter
            args(0) = New SqlParameter("@ID_doi_bu_gio", obj.ID_doi_bu_gio)
            args(1) = New SqlParameter("@ID_lop_tc", obj.ID_lop_tc)
            args(2) = New SqlParameter("@ID_phong", obj.ID_phong)
            args(3) = New SqlParameter("@ID_cb", obj.ID_cb)
            args(4) = New SqlParameter("@Ngay_doi_bu_gio", obj.Ngay_doi_bu_gio)
            args(5) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
            args(6) = New SqlParameter("@Tu_tiet", obj.Tu_tiet)
            args(7) = New SqlParameter("@Den_tiet", obj.Den_tiet)
            args(8) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            args(9) = New SqlParameter("@ID_nghi_bu", obj.ID_nghi_bu)
            args(10) = New SqlParameter("@DateModify", obj.DateModify)
            args(11) = New SqlParameter("@UserName", obj.UserName)
            args(12) = New SqlParameter("@Day_bu", obj.Day_bu)
            args(13) = New SqlParameter("@Doi_phong", obj.Doi_phong)
            args(14) = New SqlParameter("@ID_hinh_thuc_hoc", obj.ID_hinh_thuc_hoc)
            Return UDB.ExecuteSP("sp_tkbSukiensTinChiDoiBuGio_Insert", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Builds the UPDATE as text instead of calling a procedure. With ID_nghi = 12 and ID_day_bu =
    ''' 40 the command becomes UPDATE tkbSukiensTinChiDoiBuGio SET ID_nghi_bu=40 WHERE
    ''' ID_doi_bu_gio=12, which links row 12 to row 40 through ID_nghi_bu.
    ''' </summary>
    Public Function Update_SukiensTinChiDoiBuGio(ByVal ID_nghi As Integer, ByVal ID_day_bu As Integer) As Integer
        Dim sqlUpdate As String = "UPDATE tkbSukiensTinChiDoiBuGio SET ID_nghi_bu=" & ID_day_bu.ToString & " WHERE ID_doi_bu_gio=" & ID_nghi.ToString
        Return UDB.Execute(sqlUpdate)
    End Function


    ''' <summary>
    ''' Identifies the row by the separate ID_doi_bu_gio argument. obj.ID_doi_bu_gio is never read
    ''' here, so the key that is sent can differ from the object's own value.
    ''' </summary>
    Public Function Update_SukiensTinChiDoiBuGio(ByVal obj As GarviLin.Entity.Entity.SukiensTinChiDoiBuGio, _
         ByVal ID_doi_bu_gio As Integer) As Integer
        Try
            Dim args(14) As SqlParameter
            args(0) = New SqlParameter("@ID_doi_bu_gio", ID_doi_bu_gio)
            args(1) = New SqlParameter("@ID_lop_tc", obj.ID_lop_tc)
            args(2) = New SqlParameter("@ID_phong", obj.ID_phong)
            args(3) = New SqlParameter("@ID_cb", obj.ID_cb)
            args(4) = New SqlParameter("@Ngay_doi_bu_gio", obj.Ngay_doi_bu_gio)
            args(5) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
            args(6) = New SqlParameter("@Tu_tiet", obj.Tu_tiet)
            args(7) = New SqlParameter("@Den_tiet", obj.Den_tiet)
            args(8) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            args(9) = New SqlParameter("@ID_nghi_bu", obj.ID_nghi_bu)
            args(10) = New SqlParameter("@DateModify", obj.DateModify)
            args(11) = New SqlParameter("@UserName", obj.UserName)
            args(12) = New SqlParameter("@Day_bu", obj.Day_bu)
            args(13) = New SqlParameter("@Doi_phong", obj.Doi_phong)
            args(14) = New SqlParameter("@ID_hinh_thuc_hoc", obj.ID_hinh_thuc_hoc)
            Return UDB.ExecuteSP("sp_tkbSukiensTinChiDoiBuGio_Update", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Sends only the key and returns the Integer from UDB.ExecuteSP unchanged.
    ''' </summary>
    Public Function Delete_SukiensTinChiDoiBuGio(ByVal ID_doi_bu_gio As Integer) As Integer
        Try
            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@ID_doi_bu_gio", ID_doi_bu_gio)
            Return UDB.ExecuteSP("sp_tkbSukiensTinChiDoiBuGio_Delete", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the ID_doi_bu_gio of the first row the procedure returns for this ID_lop_tc, date
    ''' and Tu_tiet to Den_tiet span, or 0 when no row comes back. Callers therefore get the
    ''' existing row's key as well as a yes/no answer.
    ''' </summary>
    Public Function CheckExist_SukiensTinChiDoiBuGio(ByVal ID_lop_tc As Integer, ByVal Ngay_doi_bu_gio As Date, ByVal Tu_tiet As Integer, ByVal Den_tiet As Integer) As Integer
        Try
            Dim args(3) As SqlParameter
            Dim dt As DataTable
            args(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            args(1) = New SqlParameter("@Ngay_doi_bu_gio", Ngay_doi_bu_gio)
            args(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            args(3) = New SqlParameter("@Den_tiet", Den_tiet)
            dt = UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_CheckExist", args)
            ' Only row 0 is read; any further matching rows are ignored.
            If dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0)("ID_doi_bu_gio"))
            End If
            Return 0
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the procedure returns any row for this ID_cb, date, Thu and Tu_tiet to
    ''' Den_tiet span, and 0 otherwise. Unlike CheckExist_SukiensTinChiDoiBuGio, it gives no row key
    ''' back.
    ''' </summary>
    Public Function CheckExist_tkbSukiensTinChiDoiBuGio_LichGiangVien(ByVal ID_cb As Integer, ByVal Ngay_doi_bu_gio As Date, ByVal Thu As Integer, ByVal Tu_tiet As Integer, ByVal Den_tiet As Integer) As Integer
        Try
            Dim args(4) As SqlParameter
            Dim dt As DataTable
            args(0) = New SqlParameter("@ID_cb", ID_cb)
            args(1) = New SqlParameter("@Ngay_doi_bu_gio", Ngay_doi_bu_gio)
            args(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            args(3) = New SqlParameter("@Den_tiet", Den_tiet)
            ' @Thu is added last, after the span fields; the next two checks build their arrays in
            ' the same order.
            args(4) = New SqlParameter("@Thu", Thu)
            dt = UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichGiangVien", args)
            If dt.Rows.Count > 0 Then
                Return 1
            End If
            Return 0
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' The same 1-or-0 check as the ID_cb version, keyed by ID_phong instead.
    ''' </summary>
    Public Function CheckExist_tkbSukiensTinChiDoiBuGio_LichPhongHoc(ByVal ID_phong As Integer, ByVal Ngay_doi_bu_gio As Date, ByVal Thu As Integer, ByVal Tu_tiet As Integer, ByVal Den_tiet As Integer) As Integer
        Try
            Dim args(4) As SqlParameter
            Dim dt As DataTable
            args(0) = New SqlParameter("@ID_phong", ID_phong)
            args(1) = New SqlParameter("@Ngay_doi_bu_gio", Ngay_doi_bu_gio)
            args(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            args(3) = New SqlParameter("@Den_tiet", Den_tiet)
            args(4) = New SqlParameter("@Thu", Thu)
            dt = UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichPhongHoc", args)
            If dt.Rows.Count > 0 Then
                Return 1
            End If
            Return 0
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' The same 1-or-0 check keyed by ID_lop_tc. It differs from CheckExist_SukiensTinChiDoiBuGio
    ''' by also sending Thu and by returning no key.
    ''' </summary>
    Public Function CheckExist_tkbSukiensTinChiDoiBuGio_LichSinhVien(ByVal ID_lop_tc As Integer, ByVal Ngay_doi_bu_gio As Date, ByVal Thu As Integer, ByVal Tu_tiet As Integer, ByVal Den_tiet As Integer) As Integer
        Try
            Dim args(4) As SqlParameter
            Dim dt As DataTable
            args(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
            args(1) = New SqlParameter("@Ngay_doi_bu_gio", Ngay_doi_bu_gio)
            args(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            args(3) = New SqlParameter("@Den_tiet", Den_tiet)
            args(4) = New SqlParameter("@Thu", Thu)
            dt = UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_CheckExist_LichSinhVien", args)
            If dt.Rows.Count > 0 Then
                Return 1
            End If
            Return 0
        Catch ex As Exception

            Throw ex

        End Try
    End Function
End Class
