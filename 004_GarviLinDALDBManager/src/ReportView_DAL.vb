' Reads and writes per-report note text in the htBaoCao table, keyed by ReportName. Only
' Load_Report_Note chooses SqlParameter or OracleParameter by gDBType. The write methods build SQL
' Server text with N'' literals and getDate(). Backup_Report_Note copies ReportNote into
' ReportNoteGoc and Undo_Report_Note_Goc copies it back, so an undo restores whatever the last
' backup held.
Imports GarviLin.Machine

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class ReportView_DAL

#Region "--../Load List../--"
    Public Function Load_Report_Note(ByVal ReportName As String) As DataTable
        Try
            ' SQL Server names the parameter with @ and Oracle with :, so each branch builds its
            ' own array for the same procedure.
            If gDBType = DBTypes.sqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ReportName", ReportName)
                Return UDB.SelectTableSP("sp_htBaoCao_Load", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ReportName", ReportName)
                Return UDB.SelectTableSP("sp_htBaoCao_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Save_Report_Note(ByVal ReportName As String, _
                                     ByVal ReportNote As String) As Boolean
        Try
            ' ModifyDate takes the server clock, and quotes in both values are doubled. True is
            ' returned once Execute returns, whether or not any row matched.
            Dim sql As String = "UPDATE htBaoCao SET ModifyDate=getDate(), ReportNote=N'" & Replace(ReportNote, "'", "''") & "' WHERE ReportName=N'" & Replace(ReportName, "'", "''") & "'"
            UDB.Execute(sql)

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DeleteReport(ByVal ReportName As String) As Boolean
        Try
            ' SQL Server accepts DELETE without FROM; every row with this ReportName is removed.
            Dim sql As String = "DELETE htBaoCao WHERE ReportName=N'" & Replace(ReportName, "'", "''") & "'"
            UDB.Execute(sql)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Import_Report_Note(ByVal ReportName As String, _
                                       ByVal ReportNote As String) As Boolean
        Try
            ' Only ReportName and ReportNote are set; ReportNoteGoc and ModifyDate are not given
            ' here.
            Dim sql As String = "INSERT INTO htBaoCao(ReportName, ReportNote) VALUES(N'" & Replace(ReportName, "'", "''") & "',N'" & Replace(ReportNote, "'", "''") & "')"
            UDB.Execute(sql)

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Undo_Report_Note_Goc(ByVal ReportName As String) As Boolean
        Try
            Dim sql As String = "UPDATE htBaoCao SET ReportNote=ReportNoteGoc WHERE ReportName=N'" & Replace(ReportName, "'", "''") & "'"
            UDB.Execute(sql)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Backup_Report_Note(ByVal ReportName As String) As Boolean
        Try
            Dim sql As String = "UPDATE htBaoCao SET ReportNoteGoc=ReportNote WHERE ReportName=N'" & Replace(ReportName, "'", "''") & "'"
            UDB.Execute(sql)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
