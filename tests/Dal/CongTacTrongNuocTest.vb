Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Tests work-history entries for one temporary staff member. Two entries are inserted, and
''' existence is probed by staff ID and start date. The import method adds an entry with a new start
''' date and then updates that same entry. The remaining methods list the entries, update one by ID,
''' count them across all staff and delete them.
''' </summary>
Public Class CongTacTrongNuocTest
    <Fact>
    Public Sub WorkHistory_AreAddedCheckedByStartImportedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New CongTacTrongNuoc_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New CongTacTrongNuoc()
            obj.ID_can_bo = canBo : obj.Tu_ngay_cong_tac = New Date(2019, i, 10) : obj.Den_ngay_cong_tac = New Date(2019, i, 20)
            obj.Don_vi_cong_tac = "Đơn vị " & i
            Assert.Equal(1, dal.Insert_CongTacTrongNuoc(obj))
        Next
        Dim probe As New CongTacTrongNuoc()
        probe.ID_can_bo = canBo : probe.Tu_ngay_cong_tac = New Date(2019, 2, 10)
        ' The probe holds only the staff ID and a start date. 10 February matches the second
        ' inserted entry, while 10 March matches neither.
        Assert.True(dal.CheckExist_CongTacTrongNuoc(probe))
        probe.Tu_ngay_cong_tac = New Date(2019, 3, 10)
        Assert.False(dal.CheckExist_CongTacTrongNuoc(probe))
        ' Import: an unknown trip is added, then the same trip is updated in place.
        probe.Don_vi_cong_tac = "Sở GD"
        ' No entry starts on 10 March, so this import call adds a third one and reports one row.
        Assert.Equal(1, dal.Update_CongTacTrongNuoc_Import(probe))
        probe.Chuc_vu_cong_tac = "Trưởng phòng"
        ' The staff ID and start date are the same again, so this call changes the row just added,
        ' as the count of 3 below confirms.
        Assert.Equal(1, dal.Update_CongTacTrongNuoc_Import(probe))
        Dim list As DataTable = dal.Load_CongTacTrongNuoc_List(canBo)
        Assert.Equal(3, list.Rows.Count)
        ' The new position appears on the third row, so the assertion depends on the list placing
        ' the March entry after the two earlier ones.
        Assert.Equal("Trưởng phòng", list.Rows(2)("Chuc_vu_cong_tac"))
        Dim id As Integer = CInt(list.Rows(0)("ID_cong_tac"))
        probe.Tu_ngay_cong_tac = New Date(2019, 1, 11)
        ' The probe, now dated 11 January, overwrites the first listed entry by its ID.
        Assert.Equal(1, dal.Update_CongTacTrongNuoc(probe, id))
        Assert.Equal(New Date(2019, 1, 11), CDate(dal.Load_CongTacTrongNuoc(id).Rows(0)("Tu_ngay_cong_tac")))
        Assert.Equal(3, dal.Load_CongTacTrongNuoc_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_CongTacTrongNuoc(CInt(r("ID_cong_tac"))))
        Next
        ' The first listed entry is gone after the delete loop, so the ID check returns False.
        Assert.False(dal.CheckExist_CongTacTrongNuoc(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
