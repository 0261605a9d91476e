' Stand-in for the maker's UI library GarviLin.UniLibrary (not part of the product): the report viewer.
' Declaration only, so the forms compile; a later issue fills the body.
Public Class frmReportView
    Inherits Form

    Public Overloads Sub ShowDialog(ByVal ReportName As String, ByVal Data As DataView, ByVal Title As String, ByVal SubTitle As String, ByVal Footer1 As String, ByVal Footer2 As String, ByVal Landscape As Boolean)
        Throw New NotImplementedException("Xem báo cáo chưa có trong bản này.")
    End Sub
End Class
