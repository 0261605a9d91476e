' Reads and updates tkbDoiBuGio rows through SQL Server stored procedures. Each method builds its
' SqlParameter array only when the shared gDBType setting is 0. It then passes the array to
' SelectTableSP for lists or ExecuteSP for updates, and returns that helper's result unchanged.
' Any exception is caught and rethrown, so failures reach the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
Imports System.Data
Imports System.Data.OracleClient
Public Class DoiBuGio_DAL

    Public Function Load_DoiBuGio_List(ByVal ID_khoa As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(0) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_khoa", ID_khoa)
                dtb = SelectTableSP("sp_tkbDoiBuGio_Load_List", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' parms(3) sizes the array at four slots, indexes 0 to 3, one per filter. ID_lops travels as
    ''' one string value exactly as given.
    ''' </summary>
    Public Function Load_DoiBuGio_List_All(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_lops As String, ByVal ID_bm As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(3) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                parms(3) = New SqlClient.SqlParameter("@ID_bm", ID_bm)
                dtb = SelectTableSP("sp_tkbDoiBuGio_Load_List_All_TKB", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Update bng tkbDoiBuGio
    ''' </summary>
    Public Function Update_DoiBuGio_Duyet_HuyDuyet(ByVal ID_doi_gio As Integer, ByVal Duyet As Integer, ByVal Ly_do_huy_duyet As String, ByVal User_duyet As String, ByVal Ngay_duyet As DateTime) As Integer
        ' One call serves both approving and cancelling approval. Duyet, the reason text, the user
        ' and the timestamp all go to sp_tkbDoiBuGio_Duyet_Update, and the integer from ExecuteSP
        ' is returned as is.
        Dim id As Integer
        Dim parms(4) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_doi_gio", ID_doi_gio)
                parms(1) = New SqlClient.SqlParameter("@Duyet", Duyet)
                parms(2) = New SqlClient.SqlParameter("@Ly_do_huy_duyet", Ly_do_huy_duyet)
                parms(3) = New SqlClient.SqlParameter("@User_duyet", User_duyet)
                parms(4) = New SqlClient.SqlParameter("@Ngay_duyet", Ngay_duyet)
                id = ExecuteSP("sp_tkbDoiBuGio_Duyet_Update", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sets the Da_chuyen_TKB flag for one ID_doi_gio; the Boolean is handed to SqlParameter
    ''' directly, so its SQL type is inferred from the value.
    ''' </summary>
    Public Function Update_DoiBuGio_DaChuyenTKB(ByVal ID_doi_gio As Integer, ByVal Da_chuyen_TKB As Boolean) As Integer
        Dim id As Integer
        Dim parms(1) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_doi_gio", ID_doi_gio)
                parms(1) = New SqlClient.SqlParameter("@Da_chuyen_TKB", Da_chuyen_TKB)
                id = ExecuteSP("sp_tkbDoiBuGio_DaChuyenTKB_Update", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
