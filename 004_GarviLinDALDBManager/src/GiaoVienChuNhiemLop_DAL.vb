' Wraps stored procedures for GiaoVienChuNhiemLop records in two variants. The plain one is
' addressed by ID_lop alone. The _CDHH one also carries Tu_ngay, Den_ngay and Con_hieu_luc, and
' updates and deletes its rows by ID_chu_nhiem_lop. Each pair of methods builds matching
' SqlParameter arrays and sends them to UDB.SelectTableSP or UDB.ExecuteSP. The CheckExit methods
' return True when their procedure returns any row. Load_GiaoVienChuNhiemLop_ID_lop turns the
' first row's ID_cb into an Integer, with 0 standing for none.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class GiaoVienChuNhiemLop_DAL

    ''' <summary>
    ''' dsID_lop is one string, so several class ids must be joined into it by the caller.
    ''' </summary>
    Public Function Load_GiaoVienChuNhiemLop_List(ByVal dsID_lop As String) As DataTable
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svGiaoVienChuNhiemLop_Load_List", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the same single string as Load_GiaoVienChuNhiemLop_List, but reads the _CDHH rows
    ''' through their own procedure.
    ''' </summary>
    Public Function Load_GiaoVienChuNhiemLop_CDHH_List(ByVal dsID_lop As String) As DataTable
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svGiaoVienChuNhiemLop_CDHH_Load_List", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CheckExit_GiaoVienChuNhiemLop(ByVal ID_lop As Integer) As Boolean
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", ID_lop)
            Dim tb As DataTable = UDB.SelectTableSP("sp_svGiaoVienChuNhiemLop_CheckExist", sqlParam)
            If (tb.Rows.Count > 0) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Con_hieu_luc is sent along with ID_lop, so a class can give True for one flag value and
    ''' False for the other.
    ''' </summary>
    Public Function CheckExit_GiaoVienChuNhiemLop_CDHH(ByVal ID_lop As Integer, ByVal Con_hieu_luc As Boolean) As Boolean
        Try
            Dim sqlParam(1) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", ID_lop)
            sqlParam(1) = New SqlParameter("@Con_hieu_luc", Con_hieu_luc)
            Dim tb As DataTable = UDB.SelectTableSP("sp_svGiaoVienChuNhiemLop_CDHH_CheckExist", sqlParam)
            If (tb.Rows.Count > 0) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the first row's ID_cb, or 0 in two cases: when no row comes back, and when that
    ''' cell's text is empty.
    ''' </summary>
    Public Function Load_GiaoVienChuNhiemLop_ID_lop(ByVal ID_lop As Integer) As Integer
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", ID_lop)
            Dim tb As DataTable = UDB.SelectTableSP("sp_svGiaoVienChuNhiemLop_Load_ID_lop", sqlParam)
            If (tb.Rows.Count > 0) Then
                ' A DBNull cell gives "" from ToString, so a null ID_cb returns 0 instead of
                ' failing in CType; a value like 12 becomes 12, while non-numeric text would throw
                ' in CType.
                If (Not tb.Rows(0)("ID_cb").ToString = "") Then
                    Return CType(tb.Rows(0)("ID_cb"), Integer)
                End If
                Return 0
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends five values from obj, including ID_lop and ID_cb, with no dates or Con_hieu_luc,
    ''' unlike the _CDHH insert.
    ''' </summary>
    Public Function Insert_GiaoVienChuNhiemLop(ByVal obj As GiaoVienChuNhiemLop) As Integer
        Try
            Dim sqlParam(4) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", obj.ID_lop)
            sqlParam(1) = New SqlParameter("@Giao_vien_chu_nhiem", obj.Giao_vien_chu_nhiem)
            sqlParam(2) = New SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
            sqlParam(3) = New SqlParameter("@Ghi_chu_chu_nhiem", obj.Ghi_chu_chu_nhiem)
            sqlParam(4) = New SqlParameter("@ID_cb", obj.ID_cb)
            Return UDB.ExecuteSP("sp_svGiaoVienChuNhiemLop_Insert", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds Tu_ngay, Den_ngay and Con_hieu_luc to the five plain values; ID_chu_nhiem_lop is not
    ''' sent, and only the _CDHH update and delete use it.
    ''' </summary>
    Public Function Insert_GiaoVienChuNhiemLop_CDHH(ByVal obj As GiaoVienChuNhiemLop) As Integer
        Try
            Dim sqlParam(7) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", obj.ID_lop)
            sqlParam(1) = New SqlParameter("@Giao_vien_chu_nhiem", obj.Giao_vien_chu_nhiem)
            sqlParam(2) = New SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
            sqlParam(3) = New SqlParameter("@Ghi_chu_chu_nhiem", obj.Ghi_chu_chu_nhiem)
            sqlParam(4) = New SqlParameter("@ID_cb", obj.ID_cb)
            sqlParam(5) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
            sqlParam(6) = New SqlParameter("@Den_ngay", obj.Den_ngay)
            sqlParam(7) = New SqlParameter("@Con_hieu_luc", obj.Con_hieu_luc)
            Return UDB.ExecuteSP("sp_svGiaoVienChuNhiemLop_CDHH_Insert", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row is chosen by the ID_lop argument, and obj.ID_lop is ignored; the other four values
    ''' come from obj.
    ''' </summary>
    Public Function Update_GiaoVienChuNhiemLop(ByVal obj As GiaoVienChuNhiemLop, ByVal ID_lop As Integer) As Integer
        Try
            Dim sqlParam(4) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", ID_lop)
            sqlParam(1) = New SqlParameter("@Giao_vien_chu_nhiem", obj.Giao_vien_chu_nhiem)
            sqlParam(2) = New SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
            sqlParam(3) = New SqlParameter("@Ghi_chu_chu_nhiem", obj.Ghi_chu_chu_nhiem)
            sqlParam(4) = New SqlParameter("@ID_cb", obj.ID_cb)
            Return UDB.ExecuteSP("sp_svGiaoVienChuNhiemLop_Update", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Everything comes from obj, including ID_chu_nhiem_lop, which selects the row, so obj must
    ''' carry that id before the call.
    ''' </summary>
    Public Function Update_GiaoVienChuNhiemLop_CDHH(ByVal obj As GiaoVienChuNhiemLop) As Integer
        Try
            Dim sqlParam(8) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_lop", obj.ID_lop)
            sqlParam(1) = New SqlParameter("@Giao_vien_chu_nhiem", obj.Giao_vien_chu_nhiem)
            sqlParam(2) = New SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
            sqlParam(3) = New SqlParameter("@Ghi_chu_chu_nhiem", obj.Ghi_chu_chu_nhiem)
            sqlParam(4) = New SqlParameter("@ID_cb", obj.ID_cb)
            sqlParam(5) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
            sqlParam(6) = New SqlParameter("@Den_ngay", obj.Den_ngay)
            sqlParam(7) = New SqlParameter("@Con_hieu_luc", obj.Con_hieu_luc)
            sqlParam(8) = New SqlParameter("@ID_chu_nhiem_lop", obj.ID_chu_nhiem_lop)
            Return UDB.ExecuteSP("sp_svGiaoVienChuNhiemLop_CDHH_Update", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This class offers a delete only for _CDHH rows, keyed by ID_chu_nhiem_lop; plain rows have
    ''' no delete method here.
    ''' </summary>
    Public Function Delete_GiaoVienChuNhiemLop_CDHH(ByVal ID_chu_nhiem_lop As Integer) As Integer
        Try
            Dim sqlParam(0) As SqlParameter
            sqlParam(0) = New SqlParameter("@ID_chu_nhiem_lop", ID_chu_nhiem_lop)
            Return UDB.ExecuteSP("sp_svGiaoVienChuNhiemLop_CDHH_Delete", sqlParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
