Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class HoSoNopTuyenSinhTest
    <Fact>
    Public Sub ApplicantPapers_FollowTheSystemsList_AndSharedCardsAreFound()
        TestDatabase.Connect()
        Dim dal As New HoSoNopTuyenSinh_DAL()
        ' A random number from a wide range serves as the year. The year-based list, counts and
        ' cleanup below all key on it.
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        Dim he As Integer = StudentOfficeTestData.NewProgramme()(0)
        Dim ten As String = FreshCode("Giấy ")
        ' The two kinds share a name prefix but belong to he and he + 1. The programme-filtered
        ' list must return only the first, hence the single match.
        UDB.Execute("INSERT INTO svLoaiGiayTo (Ten_giay_to, ID_he) VALUES (N'" & ten & " a', " & he & "), (N'" & ten & " b', " & he + 1 & ")")
        Dim kinds As DataRow() = dal.Load_LoaiGiayTo_List(he).Select("Ten_giay_to LIKE '" & ten & "*'")
        Assert.Equal(1, kinds.Length)
        Dim g As Integer = CInt(kinds(0)("ID_giay_to"))
        Dim cmnd As String = FreshCode("")
        ' Both applications carry the same CMND value, so a lookup from f1 by that value returns
        ' f2, the other holder.
        UDB.Execute("INSERT INTO svHoSoTuyenSinh (Ho_ten, Nam_tuyen_sinh, CMND) VALUES (N'Thí sinh A', " & nam & ", '" & cmnd & "'), (N'Thí sinh B', " & nam & ", '" & cmnd & "')")
        Dim ids As DataTable = UDB.SelectTable("SELECT ID_ho_so FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh=" & nam & " ORDER BY ID_ho_so")
        Dim f1 As Integer = CInt(ids.Rows(0)(0)), f2 As Integer = CInt(ids.Rows(1)(0))
        Assert.Equal(f2, CInt(dal.Load_HoSoNopTuyenSinh_CMND(cmnd, f1).Rows(0)("ID_ho_so")))
        Dim obj As New HoSoNopTuyenSinh()
        obj.ID_ho_so = f1 : obj.ID_giay_to = g : obj.Ghi_chu_nop = "Bản chính"
        Assert.False(dal.CheckExist_HoSoNopTuyenSinh(f1, g))
        Assert.Equal(1, dal.Insert_HoSoNopTuyenSinh(obj))
        obj.ID_ho_so = f2
        Assert.Equal(1, dal.Insert_HoSoNopTuyenSinh(obj))
        Assert.True(dal.CheckExist_HoSoNopTuyenSinh(f1, g))
        Assert.True(IsDBNull(dal.Load_HoSoNopTuyenSinh(f1).Rows(0)("Ngay_tra")))
        obj.Da_tra = True : obj.Ngay_tra = New Date(2031, 9, 10)
        ' obj's ID_ho_so is now f2, so the return date is read back from f2.
        Assert.Equal(1, dal.Update_HoSoNopTuyenSinh(obj))
        Assert.Equal(New Date(2031, 9, 10), CDate(dal.Load_HoSoNopTuyenSinh(f2).Rows(0)("Ngay_tra")))
        Assert.Equal(2, dal.Load_HoSoNopTuyenSinh_List(nam.ToString()).Rows.Count)
        Assert.Equal(1, dal.Delete_HoSoNopTuyenSinh(f1, g))
        ' f1's paper is removed by its pair key and f2's by the file ID alone, which leaves
        ' nothing for the year.
        Assert.Equal(1, dal.Delete_HoSoNop_ID_ho_so(f2))
        Assert.Equal(0, dal.Load_HoSoNopTuyenSinh_List(nam.ToString()).Rows.Count)
        ' Cleanup removes rows by year and by the name prefix, using SQL's % wildcard where the
        ' DataTable filter above used *.
        UDB.Execute("DELETE FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh=" & nam)
        UDB.Execute("DELETE FROM svLoaiGiayTo WHERE Ten_giay_to LIKE '" & ten & "%'")
    End Sub
End Class
