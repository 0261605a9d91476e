Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class DotTuyenSinhDangKyTest
    <Fact>
    Public Sub SignUpRounds_AreKeyedByYearRoundAndMethod()
        TestDatabase.Connect()
        Dim dal As New TuyenSinhDotDangky_DAL()
        ' A random year keeps the filtered list to this run's rounds.
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        Dim obj As New TuyenSinhDotDangky()
        ' Rounds are keyed by year, round and method. The same year and round with method 3 is
        ' checked as absent below.
        obj.Nam_tuyen_sinh = nam : obj.Dot_tuyen_sinh = 1 : obj.ID_phuong_thuc_xet_tuyen = 2
        obj.Tu_ngay = New Date(2031, 3, 1) : obj.Den_ngay = New Date(2031, 4, 1)
        Assert.False(dal.CheckExist_TuyenSinhDotDangky(nam, 1, 2))
        Assert.Equal(1, dal.Insert_TuyenSinhDotDangky(obj))
        ' Reusing obj with round 2 adds a second row.
        obj.Dot_tuyen_sinh = 2
        Assert.Equal(1, dal.Insert_TuyenSinhDotDangky(obj))
        Assert.True(dal.CheckExist_TuyenSinhDotDangky(nam, 1, 2))
        Assert.False(dal.CheckExist_TuyenSinhDotDangky(nam, 1, 3))
        ' The rows are sorted by Dot_tuyen_sinh, so rows(1) is round 2.
        Dim rows As DataRow() = dal.Load_TuyenSinhDotDangky_List().Select("Nam_tuyen_sinh = " & nam, "Dot_tuyen_sinh")
        Assert.Equal(2, rows.Length)
        obj.ID_dot_dang_ky = CInt(rows(1)("ID_dot_dang_ky")) : obj.Den_ngay = New Date(2031, 5, 1)
        ' The update carries new key values (round 3, method 2) for the round 2 row picked by id.
        ' Afterwards that key exists.
        Assert.Equal(1, dal.Update_TuyenSinhDotDangky(obj, nam, 3, 2))
        Assert.True(dal.CheckExist_TuyenSinhDotDangky(nam, 3, 2))
        Assert.Equal(1, dal.Delete_TuyenSinhDotDangky(nam, 1, 2))
        ' Deleting by the new key (round 3) removes the moved row, so the year has no rounds left.
        Assert.Equal(1, dal.Delete_TuyenSinhDotDangky(nam, 3, 2))
        Assert.Equal(0, dal.Load_TuyenSinhDotDangky_List().Select("Nam_tuyen_sinh = " & nam).Length)
    End Sub

    <Fact>
    Public Sub SubjectCombinations_AreCheckedForCopyingAndForUse()
        TestDatabase.Connect()
        Dim dal As New TuyenSinhToHopXetTuyen_DAL()
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        ' A random major id keeps the per-major checks to this test's rows.
        Dim nganh As Integer = New Random().Next(1000000, 2000000000)
        Assert.False(dal.CheckExist_ToHopXetTuyen_SaoChep(nam))
        Assert.Equal(1, dal.Insert_TuyenSinhToHopXetTuyen(ChiTieuTuyenSinhTest.ToHop(nam, nganh)))
        ' The second combination carries code "D01"; the first uses ToHop's default.
        Assert.Equal(1, dal.Insert_TuyenSinhToHopXetTuyen(ChiTieuTuyenSinhTest.ToHop(nam, nganh, "D01")))
        ' CheckExist_ToHopXetTuyen_SaoChep is true once the year has any combination, and false
        ' again once all are deleted.
        Assert.True(dal.CheckExist_ToHopXetTuyen_SaoChep(nam))
        Assert.True(dal.CheckExist_TuyenSinhToHopXetTuyen(nganh, nam, "D01"))
        Assert.False(dal.CheckExist_TuyenSinhToHopXetTuyen(nganh, nam, "C00"))
        ' An empty filter with sort "Ma_to_hop" orders all of the year's rows by code.
        Dim rows As DataRow() = dal.Load_TuyenSinhToHopXetTuyen_List(nam).Select("", "Ma_to_hop")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_to_hop_xet_tuyen"))
        Dim upd As TuyenSinhToHopXetTuyen = ChiTieuTuyenSinhTest.ToHop(nam, nganh) : upd.HS1 = 1
        Assert.Equal(1, dal.Update_TuyenSinhToHopXetTuyen(upd, id))
        ' The last argument, 20, reads back as Diem_xet_tuyen_HB.
        Assert.Equal(1, dal.Update_ToHopXetTuyen_DiemXetTuyen(id, 16, 20))
        Assert.Equal(20.0, CDbl(dal.Load_TuyenSinhToHopXetTuyen_List_All().Select("ID_to_hop_xet_tuyen = " & id)(0)("Diem_xet_tuyen_HB")))
        ' A combination an applicant registered with is in use.
        Assert.False(dal.CheckExist_ToHopXetTuyen_TuyenSinh(id))
        ' A registration row with ID_ho_so 0 that points at id is enough for the combination to
        ' count as in use.
        UDB.Execute("INSERT INTO svTuyenSinhDangKyXetTuyen (ID_ho_so, ID_nganh_tuyen_sinh, ID_to_hop_xet_tuyen) VALUES (0, " & nganh & ", " & id & ")")
        Assert.True(dal.CheckExist_ToHopXetTuyen_TuyenSinh(id))
        ' The registration row is removed first, before the combinations are deleted.
        UDB.Execute("DELETE FROM svTuyenSinhDangKyXetTuyen WHERE ID_to_hop_xet_tuyen=" & id)
        For Each r As DataRow In rows
            Assert.Equal(1, dal.Delete_TuyenSinhToHopXetTuyen(CInt(r("ID_to_hop_xet_tuyen"))))
        Next
        Assert.False(dal.CheckExist_ToHopXetTuyen_SaoChep(nam))
    End Sub
End Class
