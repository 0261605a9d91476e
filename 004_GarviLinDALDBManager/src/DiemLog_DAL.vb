' Fetches DataTables by calling stored procedures through SelectTableSP, which comes from the
' imported GarviLin.Machine.UDB members and uses whatever connection UDB was given beforehand.
' Each method builds a fixed SqlParameter array from its arguments, names one procedure, and
' returns the resulting table as is. The six log lookups take the same three inputs and differ
' only in the procedure called. The SYNEVEL loaders come in pairs: one filtered by four integer
' keys, and a _Nganh2 twin filtered by a single ID_dt.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine.UDB



''' <summary>
''' Holds no state, so once the connection exists the methods can be called independently and in any
''' order.
''' </summary>
Public Class DiemLog_DAL

    ''' <summary>
    ''' Reads sp_svDiemThiThem_Log. dsID_lop is sent as one string value, so any list format inside
    ''' it is interpreted by the procedure, not here.
    ''' </summary>
    Public Function TraCuuDiemThiThem(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            ' In VB the bound is the last index, so P(2) gives three slots, 0 to 2, one per
            ' argument.
            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            ' Each @ name must match a parameter name the procedure declares, so renaming one here
            ' without changing the procedure breaks the call.
            Return SelectTableSP("sp_svDiemThiThem_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same inputs as TraCuuDiemThiThem, but reads sp_svDiemThiSua_Log.
    ''' </summary>
    Public Function TraCuuDiemThiSua(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            Return SelectTableSP("sp_svDiemThiSua_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same pattern again, against sp_svDiemThiXoa_Log.
    ''' </summary>
    Public Function TraCuuDiemThiXoa(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            Return SelectTableSP("sp_svDiemThiXoa_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same three parameters, but reads sp_svDiemThanhPhanThem_Log instead of the DiemThi
    ''' procedures.
    ''' </summary>
    Public Function TraCuuDiemThanhPhanThem(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            Return SelectTableSP("sp_svDiemThanhPhanThem_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads sp_svDiemThanhPhanSua_Log with the same parameters.
    ''' </summary>
    Public Function TraCuuDiemThanhPhanSua(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            Return SelectTableSP("sp_svDiemThanhPhanSua_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads sp_svDiemThanhPhanXoa_Log with the same parameters.
    ''' </summary>
    Public Function TraCuuDiemThanhPhanXoa(ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal Ma_sv As String) As DataTable
        Try

            Dim P(2) As SqlParameter
            P(0) = New SqlParameter("@ID_mon", ID_mon)
            P(1) = New SqlParameter("@dsID_lop", dsID_lop)
            P(2) = New SqlParameter("@Ma_sv", Ma_sv)

            Return SelectTableSP("sp_svDiemThanhPhanXoa_Log", P)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters by four integer keys and always sends all four, so the procedure, not this method,
    ''' decides what a value such as zero means.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_ThanPhanDiem(ByVal ID_he As Integer, ByVal ID_khoa As Integer, ByVal Khoa_hoc As Integer, _
                                                    ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            ' P(3) gives four slots, indices 0 to 3.
            Dim P(3) As SqlParameter
            P(0) = New SqlParameter("@ID_he", ID_he)
            P(1) = New SqlParameter("@ID_khoa", ID_khoa)
            P(2) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            P(3) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem", P)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Alternative to the four-key loader that passes only ID_dt to a separate _Nganh2 procedure.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_ThanPhanDiem_Nganh2(ByVal ID_dt As Integer) As DataTable
        Try
            ' P(0) is a one-element array, not an empty one.
            Dim P(0) As SqlParameter
            P(0) = New SqlParameter("@ID_dt", ID_dt)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_ThanPhanDiem_Nganh2", P)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Same four keys as the ThanPhanDiem loader, passed to sp_DuLieuDiemSYNEVEL_Load_MonHoc.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_MonHoc(ByVal ID_he As Integer, ByVal ID_khoa As Integer, ByVal Khoa_hoc As Integer, _
                                              ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim P(3) As SqlParameter
            P(0) = New SqlParameter("@ID_he", ID_he)
            P(1) = New SqlParameter("@ID_khoa", ID_khoa)
            P(2) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            P(3) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_MonHoc", P)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Single-key twin of DuLieuDiemSYNEVEL_Load_MonHoc.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_MonHoc_Nganh2(ByVal ID_dt As Integer) As DataTable
        Try

            Dim P(0) As SqlParameter
            P(0) = New SqlParameter("@ID_dt", ID_dt)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_MonHoc_Nganh2", P)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Same four keys, passed to sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_DiemChiTiet(ByVal ID_he As Integer, ByVal ID_khoa As Integer, ByVal Khoa_hoc As Integer, _
                                              ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim P(3) As SqlParameter
            P(0) = New SqlParameter("@ID_he", ID_he)
            P(1) = New SqlParameter("@ID_khoa", ID_khoa)
            P(2) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            P(3) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet", P)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Single-key twin of DuLieuDiemSYNEVEL_Load_DiemChiTiet. Like the other _Nganh2 methods, it
    ''' builds a one-element array.
    ''' </summary>
    Public Function DuLieuDiemSYNEVEL_Load_DiemChiTiet_Nganh2(ByVal ID_dt As Integer) As DataTable
        Try

            Dim P(0) As SqlParameter
            P(0) = New SqlParameter("@ID_dt", ID_dt)
            Return SelectTableSP("sp_DuLieuDiemSYNEVEL_Load_DiemChiTiet_Nganh2", P)
        Catch ex As Exception
            Throw ex
        End Try

    End Function


End Class
