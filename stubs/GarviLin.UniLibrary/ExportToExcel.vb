' Stand-in for the maker's UI library GarviLin.UniLibrary (not part of the product): Excel import and
' export. Declarations only, so the forms compile; a later issue fills the bodies.
Public Class ExportToExcel
    Public Sub ExportFromDataGridViewToExcel(ByVal grd As DataGridView, ByVal Header As Object, ByVal StartRow As Integer, ByVal StartColumn As Integer, ByVal FontName As String, ByVal FontSize As Integer)
        Throw New NotImplementedException("Xuất Excel chưa có trong bản này.")
    End Sub

    Public Function GetSheetNameTable(ByVal FileName As String) As DataTable
        Throw New NotImplementedException("Đọc Excel chưa có trong bản này.")
    End Function

    Public Function GetDataTable(ByVal FileName As String, ByVal SheetName As String, ByVal HeaderRow As Integer) As DataTable
        Throw New NotImplementedException("Đọc Excel chưa có trong bản này.")
    End Function
End Class
