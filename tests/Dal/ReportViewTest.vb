Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Checks the note cycle of ReportView_DAL for a freshly named report: import an original note,
''' back it up, save an edit, then undo back to the original.
''' </summary>
Public Class ReportViewTest
    <Fact>
    Public Sub ReportNotes_AreSavedBackedUpAndRestored()
        TestDatabase.Connect()
        Dim dal As New ReportView_DAL()
        Dim name As String = FreshCode("rpt")
        ' A fresh name means no note row exists yet.
        Assert.Equal(0, dal.Load_Report_Note(name).Rows.Count)
        Assert.True(dal.Import_Report_Note(name, "Ghi chú gốc"))
        Assert.True(dal.Backup_Report_Note(name))
        Assert.True(dal.Save_Report_Note(name, "Ghi chú sửa"))
        Dim dt As DataTable = dal.Load_Report_Note(name)
        Assert.Equal("Ghi chú sửa", dt.Rows(0)("ReportNote").ToString())
        ' Saving stamps ModifyDate.
        Assert.False(IsDBNull(dt.Rows(0)("ModifyDate")))
        ' Undo restores the text kept by the backup, not the saved edit.
        Assert.True(dal.Undo_Report_Note_Goc(name))
        Assert.Equal("Ghi chú gốc", dal.Load_Report_Note(name).Rows(0)("ReportNote").ToString())
        ' DeleteReport's "DELETE htBaoCao WHERE ..." is SQL Server syntax that MariaDB rejects, so the row goes here.
        UDB.Execute("DELETE FROM htBaoCao WHERE ReportName='" & name & "'")
    End Sub
End Class
