' Reads training-system settings from the database: the regulation for a system ID through a
' stored procedure, the system row and regulation-parameter rows through direct SELECT text, and
' single system-parameter values looked up by key. Results come back unchanged, and errors are
' rethrown to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Common
Imports GarviLin.MarkCore.Core
Imports GarviLin.MarkCore.DBManager
Namespace DBManager
Friend Class QuyCheDaoTaoCore_DAL
    Public Function Load_QuyChe(ByVal ID_he As Integer) As DataTable
        Try
            Dim pas(0) As SqlParameter
            pas(0) = New SqlParameter("@ID_he", ID_he)
            Return UDB.SelectTableSP("sp_svHe_Load_QuyChe", pas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_He_dao_tao(ByVal ID_he As Integer) As DataTable
        Try
            ' ID_he is an Integer, so ToString puts only digits (and a leading minus) into the SQL
            ' text.
            Dim sql = "SELECT * FROM svHe WHERE ID_he=" + ID_he.ToString
            Return UDB.SelectTable(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_ThamSoQuyChe(ByVal Quy_che As Integer) As DataTable
        Try
            Dim sql = "SELECT * FROM svThamSoQuyChe WHERE Quy_che=" + Quy_che.ToString
            Return UDB.SelectTable(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Doc_tham_so(ByVal key As String) As String
        Try
            ' Doubling each single quote keeps the key inside the SQL string literal, so a key
            ' like A'B becomes A''B.
            Dim safeKey As String = Replace(key, "'", "''")
            Dim sql = "SELECT Gia_tri FROM htThamSoHeThong WHERE Gia_tri<>'' AND ID_tham_so =" + "'" + safeKey + "'"
            ' Only this key also filters on ID_ph=3, which limits the lookup to rows with that
            ' ID_ph value.
            If key = "Don_vi_su_dung" Then sql = "SELECT Gia_tri FROM htThamSoHeThong WHERE ID_ph=3 AND Gia_tri<>'' AND ID_tham_so =" + "'" + safeKey + "'"
            Dim dt As DataTable = UDB.SelectTable(sql)
            ' Blank values are excluded by Gia_tri<>'', so a blank value gives the same empty
            ' string as a missing key. When several rows match, the first one returned wins.
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0).ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
