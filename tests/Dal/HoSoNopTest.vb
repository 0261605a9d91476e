Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class HoSoNopTest
    <Fact>
    Public Sub StudentPapers_AreHandedInReturnedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HoSoNop_DAL()
        Dim lop As Integer = StudentOfficeTestData.NewLop()
        Dim sv As Integer = StudentOfficeTestData.NewStudent(lop, "Nông Văn Đức")
        Dim ten As String = FreshCode("Giấy ")
        ' Two paper kinds share a FreshCode prefix with suffixes 1 and 2, so sorting the LIKE
        ' match by name gives g1 then g2.
        UDB.Execute("INSERT INTO svLoaiGiayTo (Ten_giay_to) VALUES (N'" & ten & " 1'), (N'" & ten & " 2')")
        Dim kinds As DataRow() = dal.Load_LoaiGiayTo_List().Select("Ten_giay_to LIKE '" & ten & "*'", "Ten_giay_to")
        Dim g1 As Integer = CInt(kinds(0)("ID_giay_to")), g2 As Integer = CInt(kinds(1)("ID_giay_to"))
        Dim obj As New HoSoNop()
        obj.ID_sv = sv : obj.ID_giay_to = g1 : obj.Nguoi_nhan = "Cán bộ A"
        Assert.False(dal.CheckExist_HoSoNop(sv, g1))
        ' The Boolean argument is the only difference between the two inserts. The g1 row,
        ' inserted with True, is the one checked for Da_nop below.
        Assert.Equal(1, dal.Insert_HoSoNop(obj, True))
        obj.ID_giay_to = g2
        Assert.Equal(1, dal.Insert_HoSoNop(obj, False))
        Assert.True(dal.CheckExist_HoSoNop(sv, g1))
        Assert.True(CBool(dal.Load_TableHoSoNop(sv).Select("ID_giay_to = " & g1)(0)("Da_nop")))
        Assert.Equal(2, dal.Load_HoSoNop_List(lop.ToString()).Rows.Count)
        obj.Ghi_chu_nop = "Bản sao" : obj.Da_tra = True : obj.Nguoi_tra = "Cán bộ B"
        ' obj still points at g2 here, so both the update and the return-paper call act on the
        ' second paper.
        Assert.Equal(1, dal.Update_HoSoNop(obj, True))
        Assert.Equal(1, dal.Update_HoSoNop_TraGiayTo(obj))
        Dim row As DataRow = dal.Load_HoSoNop_SinhVien_List(sv).Select("ID_giay_to = " & g2)(0)
        Assert.True(CBool(row("Da_tra")))
        ' Ngay_tra is never set on obj, yet the row has a value after the return-paper update.
        Assert.False(IsDBNull(row("Ngay_tra")))
        Assert.Equal(1, dal.Delete_HoSoNop_ALLEREX(sv, g2, "Nộp online"))
        Assert.False(CBool(dal.Load_HoSoGiayToNop_Online(sv).Select("ID_giay_to = " & g2)(0)("Nop_truc_tiep")))
        Assert.Equal(1, dal.Delete_HoSoNop(sv, g1))
        ' The one-argument delete takes all remaining papers of the student, here the g2 row left
        ' after g1's own delete.
        Assert.Equal(1, dal.Delete_HoSoNop(sv))
        Assert.Equal(0, dal.Load_HoSoNop_SinhVien_List(sv).Rows.Count)
        UDB.Execute("DELETE FROM svLoaiGiayTo WHERE ID_giay_to IN (" & g1 & "," & g2 & ")")
    End Sub
End Class
