Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class ThamSoHeThongTest
    <Fact>
    Public Sub Settings_AreReadPerModuleAndUpdated_AndBackupsRecorded()
        TestDatabase.Connect()
        Dim dal As New ThamSoHeThong_DAL()
        Dim key As String = FreshCode("TS")
        ' A random ID_ph between 1,000,000 and 1,999,999,999 keeps this test's settings apart. The
        ' last line deletes them by that value.
        Dim ph As Integer = New Random().Next(1000000, 2000000000)
        ' The first setting has an empty value and Active 0. The second, key&"B", has the value
        ' "5".
        UDB.Execute("INSERT INTO htThamSoHeThong (ID_ph, ID_tham_so, Gia_tri, Nhom_tham_so, Active) VALUES (" & ph & ",'" & key & "','', N'Nhóm A', 0)")
        UDB.Execute("INSERT INTO htThamSoHeThong (ID_ph, ID_tham_so, Gia_tri, Nhom_tham_so) VALUES (" & ph & ",'" & key & "B','5', N'Nhóm A')")
        ' An empty value reads as a missing one.
        Assert.Equal("", dal.Doc_tham_so(key, ph))
        ' The one-argument overload finds the setting without being given the ID_ph.
        Assert.Equal("5", dal.Doc_tham_so(key & "B"))
        Assert.False(dal.Doc_tham_so_Active(key))
        ' Updating by key alone changes one row, and the next read with ph shows "7".
        Assert.Equal(1, dal.Update_ThamSoHeThong(key, "7", "admin"))
        Assert.Equal("7", dal.Doc_tham_so(key, ph))
        ' The filter argument is a leading space followed by ph, passed in exactly that form.
        Assert.Equal(2, dal.Load_ThamSoHeThong_List(" " & ph).Rows.Count)
        Assert.Equal(1, dal.Load_NhomThamSoHeThong(ph.ToString()).Rows.Count)
        Assert.Equal(2, dal.Load_ThamSoHeThong().Select("ID_ph = " & ph).Length)
        ' The history is counted first, so the test only expects one more entry and does not
        ' depend on earlier backups.
        Dim before As Integer = dal.Load_Database_Backups_History("garvilin").Rows.Count
        dal.SaoLuuDuLieu("garvilin", "bk_" & key, "/tmp/" & key & ".bak")
        Assert.Equal(before + 1, dal.Load_Database_Backups_History("garvilin").Rows.Count)
        Assert.Equal("/tmp/" & key & ".bak", dal.Load_Database_Backups_History("garvilin").Select("Backup_name = 'bk_" & key & "'")(0)("File_name"))
        ' Passing Nothing as the first argument still returns the history, which is now longer
        ' than before.
        Assert.True(dal.Load_LichSu_SaoLuu(Nothing, "garvilin").Rows.Count > before)
        ' Only the settings are removed here; the backup history entry stays.
        UDB.Execute("DELETE FROM htThamSoHeThong WHERE ID_ph=" & ph)
    End Sub
End Class
