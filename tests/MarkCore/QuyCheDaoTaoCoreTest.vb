Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>
''' Checks that QuyCheDaoTaoCore loads per-system rules from svHe and applies their rounding and
''' pass marks.
''' </summary>
Public Class QuyCheDaoTaoCoreTest
    <Fact>
    Public Sub TwoSystems_LoadTheirRuleSets_AndRoundTheirOwnWay()
        ' UDB must be connected before the svHe inserts.
        Call New GarviLin.MarkCore.DBManager.Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        ' The two systems get this code plus "1" and plus "2", so both can be found and removed.
        Dim code As String = "Q" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim credit As Integer = MarkCoreData.NewId("INSERT INTO svHe (Ma_he, Ten_he, Quy_che, Ten_bac_dao_tao) VALUES ('" & code & "1', 'Tín chỉ', 43, 'Đại học')")
        Dim yearly As Integer = MarkCoreData.NewId("INSERT INTO svHe (Ma_he, Ten_he, Quy_che, Ten_bac_dao_tao) VALUES ('" & code & "2', 'Niên chế', 25, 'Cao đẳng')")
        Try
            Dim qc43 As New QuyCheDaoTaoCore(credit)
            Dim qc25 As New QuyCheDaoTaoCore(yearly)
            Assert.Equal(43, qc43.Quy_che)
            Assert.Equal("Đại học", qc43.Bac_dao_tao)
            ' Pass marks differ by rule set: 4 under 43 and 5 under 25.
            Assert.Equal(4.0, qc43.Diem_hoc_phan_dat)
            Assert.Equal(5.0, qc25.Diem_hoc_phan_dat)
            ' Rule set 43 keeps one decimal, rule set 25 rounds exam and component marks to whole marks.
            Assert.Equal(6.8, qc43.DiemThi_lam_tron(6.75))
            ' 6.5 rounds half up to the whole mark 7.
            Assert.Equal(7.0, qc25.DiemThi_lam_tron(6.5))
            ' One decimal under 43: 6.45 gives 6.5, while rule set 25 gives 6.
            Assert.Equal(6.5, qc43.DiemThanhPhan_lam_tron(6.45))
            Assert.Equal(6.0, qc25.DiemThanhPhan_lam_tron(6.45))
        Finally
            ' Runs even when an assertion fails, so the two systems never stay behind.
            UDB.Execute("DELETE FROM svHe WHERE ID_he IN (" & credit & ", " & yearly & ")")
        End Try
    End Sub

    <Fact>
    Public Sub Averages_AreCutDownOrRoundedHalfUp_AndHalfMarksGoToTheNearestHalf()
        ' Built without a system id; these rounding helpers need no database row.
        Dim qc As New QuyCheDaoTaoCore()
        ' Cuts to two decimals: 6.789 gives 6.78, not 6.79.
        Assert.Equal(6.78, qc.DiemTBCHT_lay_den(6.789))
        ' 1.15 * 100 is 114.999... in binary; the cut keeps 1.15.
        Assert.Equal(1.15, qc.DiemTBCHT_lay_den(1.15))
        ' Rounds half up: 6.785 gives 6.79.
        Assert.Equal(6.79, qc.DiemTBCHT_lam_tron(6.785))
        ' Goes to the nearest half mark: 7.24 gives 7.0, 7.74 gives 7.5, and 7.75 reaches 8.0.
        Assert.Equal(7.0, qc.LamTron_25(7.24))
        Assert.Equal(7.5, qc.LamTron_25(7.74))
        Assert.Equal(8.0, qc.LamTron_25(7.75))
    End Sub

    <Fact>
    Public Sub ASystemWithoutRow_GivesRuleSetZero_WithEveryLoadedParameterZero()
        Call New GarviLin.MarkCore.DBManager.Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        ' No svHe row has id -1.
        Dim qc As New QuyCheDaoTaoCore(-1)
        Assert.Equal(0, qc.Quy_che)
        Assert.Equal(0.0, qc.Diem_hoc_phan_dat)
        Assert.Equal(0.0, qc.So_lan_thi_lai)
    End Sub
End Class
