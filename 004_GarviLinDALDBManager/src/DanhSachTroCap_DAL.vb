' Wraps the sp_svDanhSachTroCap stored procedures. They copy one term's list to another term, load
' a list by term, year and class string, and check, insert, update and delete single records. A
' record is identified by student, term, school year and ID_dt_hb. Check and Delete take exactly
' these four, while Insert and Update send them together with Sotien_trocap, Sotien_trocap_hoctap,
' Phantram_trocap and Ghi_chu. Every method builds SqlParameter objects regardless of gDBType,
' passes them to UDB.SelectTableSP or UDB.ExecuteSP, and rethrows any exception.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class DanhSachTroCap_DAL

    ''' <summary>
    ''' The source and target are each a term plus school year, for example term 1 of one year
    ''' copied to term 2 of the same year; the integer returned is what UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Coppy_DanhSachDoiTuongTroCap(ByVal Hoc_ky_old As Integer, _
                                             ByVal Nam_hoc_old As String, _
                                             ByVal Hoc_ky_new As Integer, _
                                             ByVal Nam_hoc_new As String) As Integer
        Try
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky_old", Hoc_ky_old)
            arrP(1) = New SqlParameter("@Nam_hoc_old", Nam_hoc_old)
            arrP(2) = New SqlParameter("@Hoc_ky_new", Hoc_ky_new)
            arrP(3) = New SqlParameter("@Nam_hoc_new", Nam_hoc_new)
            Return UDB.ExecuteSP("sp_svDanhSachTroCap_Copy", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhSachTroCap_List(ByVal Hoc_ky As Integer, _
                                        ByVal Nam_hoc As String, _
                                        ByVal dsID_lop As String) As DataTable
        Try
            ' The class filter is one string passed whole as @dsID_lop; how it is split is up to
            ' the procedure.
            Dim arrP(2) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@dsID_lop", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachTroCap_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Check_DanhSachTroCap(ByVal obj As DanhSachTroCap) As Boolean
        Try
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(3) = New SqlParameter("@ID_dt_hb", obj.ID_dt_hb)
            ' Returns True when the check procedure returns at least one row for the four-part
            ' key, which lets callers choose between Insert and Update.
            Dim dt As DataTable = UDB.SelectTableSP("sp_svDanhSachTroCap_Check", arrP)
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DanhSachTroCap(ByVal obj As DanhSachTroCap) As Integer
        Try
            ' arrP(7) has upper bound 7, so eight parameters are filled, indices 0 through 7.
            Dim arrP(7) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(2) = New SqlParameter("@Sotien_trocap", obj.Sotien_trocap)
            arrP(3) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            arrP(5) = New SqlParameter("@ID_dt_hb", obj.ID_dt_hb)
            arrP(6) = New SqlParameter("@Sotien_trocap_hoctap", obj.Sotien_trocap_hoctap)
            arrP(7) = New SqlParameter("@Phantram_trocap", obj.Phantram_trocap)
            Return UDB.ExecuteSP("sp_svDanhSachTroCap_Insert", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_DanhSachTroCap(ByVal obj As DanhSachTroCap) As Integer
        Try
            ' The key is read from obj itself, unlike Delete, which takes separate arguments, so
            ' changing ID_sv, Hoc_ky, Nam_hoc or ID_dt_hb on obj makes this call target a
            ' different record.
            Dim arrP(7) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            arrP(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            arrP(3) = New SqlParameter("@Sotien_trocap", obj.Sotien_trocap)
            arrP(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            arrP(5) = New SqlParameter("@ID_dt_hb", obj.ID_dt_hb)
            arrP(6) = New SqlParameter("@Sotien_trocap_hoctap", obj.Sotien_trocap_hoctap)
            arrP(7) = New SqlParameter("@Phantram_trocap", obj.Phantram_trocap)
            Return UDB.ExecuteSP("sp_svDanhSachTroCap_Update", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DanhSachTroCap(ByVal ID_sv As Integer, _
                                          ByVal Hoc_ky As Integer, _
                                          ByVal Nam_hoc As String, _
                                          ByVal ID_dt_hb As Integer) As Integer
        Try
            ' These four arguments form the same key that Check_DanhSachTroCap reads from its
            ' object.
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", ID_sv)
            arrP(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(3) = New SqlParameter("@ID_dt_hb", ID_dt_hb)
            Return UDB.ExecuteSP("sp_svDanhSachTroCap_Delete", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
