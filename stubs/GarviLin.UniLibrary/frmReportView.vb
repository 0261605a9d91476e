' Stand-in for the maker's report viewer (not part of the product): the report renderer is not rebuilt;
' this window shows the report's title, subtitle and rows.
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmReportView
    Inherits Form

    Public Overloads Function ShowDialog(ByVal ReportName As String, ByVal Data As DataView, ByVal Title As String, ByVal SubTitle As String,
                                         ByVal Param1 As String, ByVal Param2 As String, ByVal Landscape As Boolean) As DialogResult
        Text = ReportName
        Size = New Size(900, 600)
        Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = Data}
        Dim lblSubTitle As New Label With {.Dock = DockStyle.Top, .Text = SubTitle, .TextAlign = ContentAlignment.MiddleCenter, .Height = 24}
        Dim lblTitle As New Label With {.Dock = DockStyle.Top, .Text = Title, .TextAlign = ContentAlignment.MiddleCenter, .Height = 32,
                                        .Font = New Font(Font.FontFamily, 14, FontStyle.Bold)}
        Controls.Add(grid)
        Controls.Add(lblSubTitle)
        Controls.Add(lblTitle)
        Return MyBase.ShowDialog()
    End Function
End Class
