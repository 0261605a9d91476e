Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Tests trips abroad for one temporary staff member. Two trips are inserted, and existence is
''' probed by staff ID and start date. The import method adds a trip with a new start date and then
''' updates that same trip. The remaining methods list the trips, update one by ID, count them
''' across all staff and delete them.
''' </summary>
Public Class CongTacNuocNgoaiTest
    <Fact>
    Public Sub TripsAbroad_AreAddedCheckedByStartImportedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New CongTacNuocNgoai_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New CongTacNuocNgoai()
            obj.ID_can_bo = canBo : obj.Tu_ngay_cong_tac_NN = New Date(2019, i, 10) : obj.Den_ngay_cong_tac_NN = New Date(2019, i, 20)
            obj.Ly_do_cong_tac_NN = "Hội thảo " & i
            Assert.Equal(1, dal.Insert_CongTacNuocNgoai(obj))
        Next
        Dim probe As New CongTacNuocNgoai()
        probe.ID_can_bo = canBo : probe.Tu_ngay_cong_tac_NN = New Date(2019, 2, 10)
        ' The probe holds only the staff ID and a start date. 10 February matches the second
        ' inserted trip, while 10 March matches neither.
        Assert.True(dal.CheckExist_CongTacNuocNgoai(probe))
        probe.Tu_ngay_cong_tac_NN = New Date(2019, 3, 10)
        Assert.False(dal.CheckExist_CongTacNuocNgoai(probe))
        ' Import: an unknown trip is added, then the same trip is updated in place.
        probe.Ly_do_cong_tac_NN = "Tập huấn"
        ' No trip starts on 10 March, so this import call adds a third one and reports one row.
        Assert.Equal(1, dal.Update_CongTacNuocNgoai_Import(probe))
        probe.Nguon_kinh_phi_cong_tac_NN = "Đề tài"
        ' The staff ID and start date are the same again, so this call changes the row it just
        ' added instead of adding a fourth, as the count of 3 below confirms.
        Assert.Equal(1, dal.Update_CongTacNuocNgoai_Import(probe))
        Dim list As DataTable = dal.Load_CongTacNuocNgoai_List(canBo)
        Assert.Equal(3, list.Rows.Count)
        ' The new funding source appears on the third row, so the assertion depends on the list
        ' placing the March trip after the two earlier ones.
        Assert.Equal("Đề tài", list.Rows(2)("Nguon_kinh_phi_cong_tac_NN"))
        Dim id As Integer = CInt(list.Rows(0)("ID_cong_tac_NN"))
        probe.Tu_ngay_cong_tac_NN = New Date(2019, 1, 11)
        ' The probe, now dated 11 January, overwrites the first listed trip by its ID.
        Assert.Equal(1, dal.Update_CongTacNuocNgoai(probe, id))
        Assert.Equal(New Date(2019, 1, 11), CDate(dal.Load_CongTacNuocNgoai(id).Rows(0)("Tu_ngay_cong_tac_NN")))
        Assert.Equal(3, dal.Load_CongTacNuocNgoai_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_CongTacNuocNgoai(CInt(r("ID_cong_tac_NN"))))
        Next
        ' The first listed trip is gone after the delete loop, so the ID check returns False.
        Assert.False(dal.CheckExist_CongTacNuocNgoai(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
