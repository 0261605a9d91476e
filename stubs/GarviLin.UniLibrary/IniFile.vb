' Stand-in for the maker's UI library GarviLin.UniLibrary (not part of the product): a plain INI reader.
Public Class IniFile
    Private mPath As String

    Public Sub New(ByVal Path As String)
        mPath = Path
    End Sub

    ''' <summary>The value of Key in [Section]; "" when the file, section or key is missing.</summary>
    Public Function ReadValue(ByVal Section As String, ByVal Key As String) As String
        If Not System.IO.File.Exists(mPath) Then Return ""
        Dim inSection As Boolean = False
        For Each line As String In System.IO.File.ReadAllLines(mPath)
            Dim s As String = line.Trim()
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                inSection = String.Equals(s.Substring(1, s.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso s.Contains("=") AndAlso Not s.StartsWith(";") Then
                If String.Equals(s.Substring(0, s.IndexOf("=")).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return s.Substring(s.IndexOf("=") + 1).Trim()
            End If
        Next
        Return ""
    End Function
End Class
