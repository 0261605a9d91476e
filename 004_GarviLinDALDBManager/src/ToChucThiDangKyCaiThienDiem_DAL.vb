' Wraps the stored procedures and SQL text for two tables: rows keyed by ID_sv, Hoc_ky, Nam_hoc
' and ID_mon, and rows keyed by Hoc_ky and Nam_hoc alone. Each method checks gDBType. When it is
' 0, the method builds a SqlParameter array with @ names and passes it, with a procedure name, to
' UDB.SelectTableSP or UDB.ExecuteSP, then returns that call's table or integer. Only
' Delete_ToChucThiDangKyCaiThienDiem and Update_ToChucThiDangKyCaiThienDiem also build
' OracleParameter arrays with colon names. The class holds no fields, so the methods share no
' state and need no call order.
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Public Class ToChucThiDangKyCaiThienDiem_DAL

    ''' <summary>
    ''' The constructor does nothing, so an instance needs no setup before any method is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ' ToChucThiDangKyCaiThienDiem
    Public Function Load_DanhsachDangKyCaiThienDiem(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String, ByVal ID_mon As Integer) As DataTable

        ' dsID_lop is sent as one unchanged string value, so whatever list it carries must already
        ' be in the form the procedure reads; the DataTable comes straight from UDB.SelectTableSP.
        If gDBType = 0 Then
            Dim prmArr(3) As SqlParameter
            prmArr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            prmArr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            prmArr(2) = New SqlParameter("@dsID_lop", dsID_lop)
            prmArr(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svToChucThiDangKyCaiThienDiem_TheoMon_Load", prmArr)
        Else

        End If
    End Function

    Public Function Insert_ToChucThiDangKyCaiThienDiem(ByVal obj As ToChucThiDangKyCaiThienDiem) As Integer
        Try
            If gDBType = 0 Then
                ' The seven values are read from obj; bound 6 gives indexes 0 to 6, so sending
                ' another field means raising the bound as well as adding an entry.
                Dim prmArr(6) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                prmArr(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                prmArr(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                prmArr(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                prmArr(4) = New SqlParameter("@Duyet", obj.Duyet)
                prmArr(5) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
                prmArr(6) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)

                ' The Integer returned is whatever UDB.ExecuteSP gives back; this method adds no
                ' check of its own on it.
                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Insert", prmArr)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_ToChucThiDangKyCaiThienDiem(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer) As Integer
        Try
            ' Both branches call the same procedure with the same four key values, the SQL branch
            ' with @ names and the Oracle branch with colon names, so renaming a parameter means
            ' changing it in both.
            If gDBType = 0 Then
                Dim prmArr(3) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_sv", ID_sv)
                prmArr(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                prmArr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                prmArr(3) = New SqlParameter("@ID_mon", ID_mon)
                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Delete", prmArr)
            Else
                Dim prmArr(3) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_sv", ID_sv)
                prmArr(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                prmArr(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                prmArr(3) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Delete", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_ToChucThiDangKyCaiThienDiem(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim prmArr(3) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_sv", ID_sv)
                prmArr(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                prmArr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                prmArr(3) = New SqlParameter("@ID_mon", ID_mon)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svToChucThiDangKyCaiThienDiem_CheckExist", prmArr)
                ' Only the row count is judged: a result with 1 or more rows gives True and an
                ' empty one gives False; no column is read.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Duyet_ToChucThiDangKyCaiThienDiem(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal UserName As String, ByVal Trang_thai As Boolean) As Integer
        Try
            ' No entity object is taken here: the four key values plus UserName and the Boolean
            ' Trang_thai go one by one, six entries in a bound-5 array.
            If gDBType = 0 Then
                Dim prmArr(5) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_sv", ID_sv)
                prmArr(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                prmArr(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                prmArr(3) = New SqlParameter("@ID_mon", ID_mon)
                prmArr(4) = New SqlParameter("@UserName", UserName)
                prmArr(5) = New SqlParameter("@Trang_thai", Trang_thai)

                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Duyet", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_ToChucThiDangKyCaiThienDiem(ByVal obj As ToChucThiDangKyCaiThienDiem) As Integer
        Try
            ' The key plus Duyet and Ghi_chu are sent; Hoc_ky_thi and Nam_hoc_thi, which Insert
            ' sends, are not passed, so this method cannot change them.
            If gDBType = 0 Then
                Dim prmArr(5) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                prmArr(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                prmArr(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                prmArr(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                prmArr(4) = New SqlParameter("@Duyet", obj.Duyet)
                prmArr(5) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)

                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Update", prmArr)
            Else
                ' Same six values in the same order as the SQL branch, only with colon-prefixed
                ' names.
                Dim prmArr(5) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_sv", obj.ID_sv)
                prmArr(1) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                prmArr(2) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                prmArr(3) = New OracleParameter(":ID_mon", obj.ID_mon)
                prmArr(4) = New OracleParameter(":Duyet", obj.Duyet)
                prmArr(5) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)

                Return UDB.ExecuteSP("sp_svToChucThiDangKyCaiThienDiem_Update", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' ToChucThiQuyDinhDangKy

    Public Function Insert_ToChucThiQuyDinhDangKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Cho_dang_ky As Boolean) As Integer
        Try
            ' Tu_ngay and Den_ngay go to the procedure as given; nothing here checks that Tu_ngay
            ' comes before Den_ngay.
            If gDBType = 0 Then
                Dim prmArr(4) As SqlParameter
                prmArr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                prmArr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                prmArr(2) = New SqlParameter("@Tu_ngay", Tu_ngay)
                prmArr(3) = New SqlParameter("@Den_ngay", Den_ngay)
                prmArr(4) = New SqlParameter("@Cho_dang_ky", Cho_dang_ky)

                Return UDB.ExecuteSP("sp_svToChucThiQuyDinhDangKy_Insert", prmArr)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_ToChucThiQuyDinhDangKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            ' The key is Hoc_ky and Nam_hoc only, the same pair Insert_ToChucThiQuyDinhDangKy
            ' sends first, in a bound-1 array of two entries.
            If gDBType = 0 Then
                Dim prmArr(1) As SqlParameter
                prmArr(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                prmArr(1) = New SqlParameter("@Nam_hoc", Nam_hoc)

                Return UDB.ExecuteSP("sp_svToChucThiQuyDinhDangKy_Delete", prmArr)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_ToChucThiQuyDinhDangKy_TrangThai(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = 0 Then
                Dim strSQL As String
                ' Hoc_ky is an Integer, so its text is digits only. Nam_hoc is put inside
                ' quotes with each ' doubled, so a quote in the value cannot end the literal.
                ' Every row where Hoc_ky or Nam_hoc differs from the arguments gets
                ' Cho_dang_ky=0. For example, with Hoc_ky 2, a row with Hoc_ky 2 from another
                ' Nam_hoc is closed too.
                strSQL = "UPDATE svToChucThiQuyDinhDangKy SET Cho_dang_ky=0 WHERE Hoc_ky<>" & Hoc_ky.ToString & " OR Nam_hoc<>'" & Replace(Nam_hoc, "'", "''") & "'"
                ' The statement is plain SQL text rather than a procedure, so it goes through
                ' UDB.Execute, and its Integer result is returned unchanged.
                Return UDB.Execute(strSQL)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_ToChucThiQuyDinhDangKy_List() As DataTable
        Try
            If gDBType = 0 Then
                ' There is no WHERE clause, so every row and column comes back, including rows set
                ' to Cho_dang_ky=0 by Update_ToChucThiQuyDinhDangKy_TrangThai.
                Return UDB.SelectTable("SELECT * FROM svToChucThiQuyDinhDangKy")
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
