Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>
''' Checks that Test_DiemCongThuc evaluates a formula by putting in each symbol's Du_lieu_test value
''' from Samples, and that it returns empty text for a formula that does not parse.
''' </summary>
Public Class DiemCongThucTest
    Private Shared Function Samples() As DataView
        Dim dt As New DataTable()
        dt.Columns.Add("Ky_hieu", GetType(String))
        dt.Columns.Add("Du_lieu_test", GetType(String))
        dt.Rows.Add("DQT", "7.5")
        dt.Rows.Add("THI", "8")
        dt.Rows.Add("CC", "2")
        Return dt.DefaultView
    End Function

    <Fact>
    Public Sub Formula_OverTwoSymbols_IsEvaluatedWithTheirSampleValues()
        ' (7.5*40 + 8*60) / 100 = 7.8. The formula does not use CC.
        Dim result As String = New DiemCongThuc_BLL(1).Test_DiemCongThuc("(DQT*40 + THI*60)/100", Samples())
        Assert.Equal(7.8, CDbl(result), 6)
    End Sub

    <Fact>
    Public Sub Formula_ThatDoesNotParse_GivesEmptyText()
        Assert.Equal("", New DiemCongThuc_BLL(1).Test_DiemCongThuc("(DQT*40 + THI*60", Samples()))
    End Sub
End Class
