' Loads one staff member's teaching schedule for a date range, keyed by Ma_cb, Tu_ngay and
' Den_ngay, through five stored procedures. Two procedures return the TinChi and NienChe
' schedules, and three return the DoiBuGio lists (general, DayBu and DoiPhong). Each method builds
' the same three named parameters and returns the DataTable from UDB.SelectTableSP. No state is
' shared between the methods.
Imports System.Data.SqlClient

Namespace DBManager
Public Class LichGiangDayDAL
    ''' <summary>
    ''' Ma_cb goes as a String and both dates as Date values; the range is passed as given, with no
    ''' check here that Tu_ngay comes before Den_ngay.
    ''' </summary>
    Public Function Load_LichGiangTuan_GiangVien_List(ByVal Ma_cb As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            ' Bound 2 gives three slots, one per argument.
            Dim _params(2) As SqlParameter
            _params(0) = New SqlParameter("@Ma_cb", Ma_cb)
            _params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            _params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_tkbSukiensTinChi_LichGiang_Tuan_GiangVien_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This method takes the same parameters as the TinChi method above; only the NienChe procedure
    ''' name differs.
    ''' </summary>
    Public Function Load_LichGiangTuan_NienChe_GiangVien_List(ByVal Ma_cb As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim _params(2) As SqlParameter
            _params(0) = New SqlParameter("@Ma_cb", Ma_cb)
            _params(1) = New SqlParameter("@Tu_ngay", Tu_ngay)
            _params(2) = New SqlParameter("@Den_ngay", Den_ngay)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_tkbSukiensNienChe_LichGiang_Tuan_GiangVien_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_SukiensTinChiDoiBuGio_Tuan_List(ByVal Ma_cb As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim _params(2) As SqlParameter
            ' Here the dates come before Ma_cb, the reverse of the argument order; each
            ' SqlParameter carries its own name, so keep the names exact if the order is changed.
            _params(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            _params(1) = New SqlParameter("@Den_ngay", Den_ngay)
            _params(2) = New SqlParameter("@Ma_cb", Ma_cb)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_GiangVien_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_SukiensTinChiDoiBuGio_Tuan_DayBu_List(ByVal Ma_cb As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim _params(2) As SqlParameter
            ' This uses the same date-first layout as Load_SukiensTinChiDoiBuGio_Tuan_List, with
            ' the DayBu procedure.
            _params(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            _params(1) = New SqlParameter("@Den_ngay", Den_ngay)
            _params(2) = New SqlParameter("@Ma_cb", Ma_cb)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_DayBu_GiangVien_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_SukiensTinChiDoiBuGio_Tuan_DoiPhong_List(ByVal Ma_cb As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As DataTable
        Try
            Dim _params(2) As SqlParameter
            ' This again uses the date-first layout, with the DoiPhong procedure; any failure is
            ' rethrown to the caller as the same exception object.
            _params(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            _params(1) = New SqlParameter("@Den_ngay", Den_ngay)
            _params(2) = New SqlParameter("@Ma_cb", Ma_cb)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_tkbSukiensTinChiDoiBuGio_Tuan_DoiPhong_GiangVien_Load_List", _params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
