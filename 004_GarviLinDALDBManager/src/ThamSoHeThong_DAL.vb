' Reads and maintains the rows of table htThamSoHeThong and runs backup-related stored procedures,
' all through the shared UDB helper. The single-value lookups build SQL text themselves: they
' double apostrophes in the key and reformat integer IDs before inlining them. The list loads,
' backups and updates pass their values as SqlParameter objects to named stored procedures.
' Several methods act only when gDBType is 0; for any other value they run nothing and fall
' through to the return type's default. Exceptions raised by the data layer reach the caller.
Imports System.Data.SqlClient
Imports GarviLin.entity
Imports GarviLin.Machine
Public Class ThamSoHeThong_DAL
    ''' <summary>
    ''' Returns the first non-empty Gia_tri for key within one ID_ph. An empty string means either
    ''' no row matched or only rows with empty values matched. With several matches, the first row
    ''' the database hands back wins, since there is no ORDER BY.
    ''' </summary>
    Public Function Doc_tham_so(ByVal key As String, ByVal ID_ph As Integer) As String
        Try
            ' Doubling each apostrophe keeps the key inside its quoted literal, so a'b becomes
            ' 'a''b'. ID_ph is an Integer, so ToString can only add digits and a sign.
            Dim strSQL As String = "SELECT Gia_tri" & " FROM htThamSoHeThong" & " WHERE Gia_tri<>''" & " AND ID_tham_so ='" & Replace(key, "'", "''") & "'" & " AND ID_ph=" & ID_ph.ToString
            Dim dt As DataTable = UDB.SelectTable(strSQL)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0).ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as the overload above but across every ID_ph. When the key exists under several
    ''' ID_ph values, the query does not decide which one is returned.
    ''' </summary>
    Public Function Doc_tham_so(ByVal key As String) As String
        Try
            Dim strSQL As String = "SELECT Gia_tri" & " FROM htThamSoHeThong" & " WHERE Gia_tri<>''" & " AND ID_tham_so ='" & Replace(key, "'", "''") & "'"
            Dim dt As DataTable = UDB.SelectTable(strSQL)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0).ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads the Active flag whether or not Gia_tri is empty. A key with no row counts as active
    ''' (True). A DBNull Active value makes CBool throw InvalidCastException, which propagates.
    ''' </summary>
    Public Function Doc_tham_so_Active(ByVal key As String) As Boolean
        Try
            Dim strSQL As String = "SELECT Active" & " FROM htThamSoHeThong" & " WHERE ID_tham_so ='" & Replace(key, "'", "''") & "'"
            Dim dt As DataTable = UDB.SelectTable(strSQL)
            If dt.Rows.Count > 0 Then
                Return CBool(dt.Rows(0).Item(0))
            Else
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_ThamSoHeThong() As DataTable
        Try
            Return UDB.SelectTableSP("sp_ThamSoHeThong_Load")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_ph is a comma-separated list such as "1, 2". Danh_sach_ID normalizes it before it goes
    ''' into the IN clause, so a malformed list raises ArgumentException before any SQL is sent.
    ''' </summary>
    Public Function Load_ThamSoHeThong_List(ByVal ID_ph As String) As DataTable
        Try
            Return UDB.SelectTable("SELECT * FROM htThamSoHeThong WHERE ID_ph IN(" & Danh_sach_ID(ID_ph) & ")")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Checks and rewrites each comma-separated item as a plain invariant integer, so " 3,+4"
    ''' becomes "3,4". NumberStyles.Integer allows surrounding whitespace and a leading sign. An
    ''' empty input, or an empty item as in "1,,2", fails TryParse and throws.
    ''' </summary>
    Private Function Danh_sach_ID(ByVal ID_ph As String) As String
        Dim parts() As String = ID_ph.Split(","c)
        For i As Integer = 0 To parts.Length - 1
            Dim n As Integer
            If Not Integer.TryParse(parts(i), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, n) Then
                Throw New ArgumentException("ID_ph")
            End If
            parts(i) = n.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", parts)
    End Function
    ''' <summary>
    ''' Lists the distinct parameter groups for one ID_ph and repeats the group name as a second
    ''' column, Nhom_tham_so1. Integer.Parse throws FormatException on non-numeric input before any
    ''' query runs. When gDBType is not 0 the function returns Nothing.
    ''' </summary>
    Public Function Load_NhomThamSoHeThong(ByVal ID_ph As String) As DataTable
        Try
            If gDBType = 0 Then
                Return UDB.SelectTable("SELECT DISTINCT Nhom_tham_so, Nhom_tham_so AS Nhom_tham_so1" & " FROM htThamSoHeThong WHERE ID_ph=" & Integer.Parse(ID_ph, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_LichSu_SaoLuu(ByVal Server_name As String, ByVal Database_name As String) As DataTable
        Try
            If gDBType = 0 Then
                ' Both names are sent as parameters rather than inlined; param(1) declares two
                ' slots.
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@Server_name", Server_name)
                param(1) = New SqlParameter("@Database_name", Database_name)

                Return UDB.SelectTableSP("sp_htLichSu_SaoLuu_Load_List", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_Database_Backups_History(ByVal Database_name As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@Database_name", Database_name)

                Return UDB.SelectTableSP("sp_htDatabase_Backups_History", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever ExecuteSP reports for sp_htSaoLuuDuLieu. When gDBType is not 0 nothing runs
    ''' and 0 is returned.
    ''' </summary>
    Public Function SaoLuuDuLieu(ByVal Database_name As String, ByVal Backup_name As String, ByVal File_name As String) As Integer
        Try
            If gDBType = 0 Then
                Dim param(2) As SqlParameter
                param(0) = New SqlParameter("@Database_name", Database_name)
                param(1) = New SqlParameter("@Backup_name", Backup_name)
                param(2) = New SqlParameter("@File_name", File_name)
                Return UDB.ExecuteSP("sp_htSaoLuuDuLieu", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Writes Gia_tri for ID_tham_so along with the acting UserName. Unlike the scoped read above,
    ''' no ID_ph is sent.
    ''' </summary>
    Public Function Update_ThamSoHeThong(ByVal ID_tham_so As String, ByVal Gia_tri As String, ByVal UserName As String) As Integer
        Try
            If gDBType = 0 Then
                Dim param(2) As SqlParameter
                param(0) = New SqlParameter("@ID_tham_so", ID_tham_so)
                param(1) = New SqlParameter("@Gia_tri", Gia_tri)
                param(2) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_htThamSoHeThong_Update_User", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
