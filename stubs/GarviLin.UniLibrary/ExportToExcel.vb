' Stand-in for the maker's UI library (not part of the product): Excel import and export over EPPlus.
Imports System.IO
Imports System.Windows.Forms
Imports OfficeOpenXml

Public Class ExportToExcel
    ''' <summary>A row per sheet of the workbook: SheetName (shown) and SheetName1 (value).</summary>
    Public Function GetSheetNameTable(ByVal FileName As String) As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("SheetName", GetType(String))
        dt.Columns.Add("SheetName1", GetType(String))
        Using package As New ExcelPackage(New FileInfo(FileName))
            For Each sheet As ExcelWorksheet In package.Workbook.Worksheets
                dt.Rows.Add(sheet.Name, sheet.Name)
            Next
        End Using
        Return dt
    End Function

    ''' <summary>The sheet as a table whose columns are the names in HeaderRow; the rows below it are the data.</summary>
    Public Function GetDataTable(ByVal FileName As String, ByVal SheetName As String, ByVal HeaderRow As Integer) As DataTable
        Dim dt As New DataTable()
        Using package As New ExcelPackage(New FileInfo(FileName))
            Dim sheet As ExcelWorksheet = package.Workbook.Worksheets(SheetName)
            If sheet.Dimension Is Nothing Then Return dt
            Dim lastCol As Integer = sheet.Dimension.End.Column
            For col As Integer = 1 To lastCol
                Dim name As String = Convert.ToString(sheet.Cells(HeaderRow, col).Value).Trim()
                If name = "" Then name = "Column" & col
                dt.Columns.Add(name, GetType(String))
            Next
            For row As Integer = HeaderRow + 1 To sheet.Dimension.End.Row
                Dim values(lastCol - 1) As Object
                For col As Integer = 1 To lastCol
                    values(col - 1) = Convert.ToString(sheet.Cells(row, col).Value)
                Next
                dt.Rows.Add(values)
            Next
        End Using
        Return dt
    End Function

    ''' <summary>The grid's visible columns (headers, then rows) into an .xlsx the user names, from StartRow/StartColumn.</summary>
    Public Sub ExportFromDataGridViewToExcel(ByVal grd As DataGridView, ByVal Header As Object, ByVal StartRow As Integer, ByVal StartColumn As Integer, ByVal FontName As String, ByVal FontSize As Single)
        Dim dlg As New SaveFileDialog()
        dlg.Filter = "Excel|*.xlsx"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim columns As New List(Of DataGridViewColumn)
        For Each col As DataGridViewColumn In grd.Columns
            If col.Visible Then columns.Add(col)
        Next
        columns.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        Using package As New ExcelPackage()
            Dim sheet As ExcelWorksheet = package.Workbook.Worksheets.Add("Sheet1")
            For c As Integer = 0 To columns.Count - 1
                sheet.Cells(StartRow, StartColumn + c).Value = columns(c).HeaderText
            Next
            Dim r As Integer = StartRow
            For Each row As DataGridViewRow In grd.Rows
                If row.IsNewRow Then Continue For
                r += 1
                For c As Integer = 0 To columns.Count - 1
                    Dim value As Object = row.Cells(columns(c).Index).Value
                    sheet.Cells(r, StartColumn + c).Value = If(IsDBNull(value), Nothing, value)
                Next
            Next
            With sheet.Cells(StartRow, StartColumn, r, StartColumn + Math.Max(columns.Count - 1, 0)).Style.Font
                .Name = FontName
                .Size = FontSize
            End With
            package.SaveAs(New FileInfo(dlg.FileName))
        End Using
    End Sub
End Class
