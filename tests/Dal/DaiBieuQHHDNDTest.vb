Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Covers delegate term records of one temporary staff member. Two terms are added and counted both
''' in the per-member list and in the all-staff list filtered by staff ID. The second listed term is
''' checked and updated, and both terms are deleted before the staff record is dropped.
''' </summary>
Public Class DaiBieuQHHDNDTest
    <Fact>
    Public Sub Memberships_OfAStaffMember_AreAddedListedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DaiBieuQHHDND_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For Each nhiemKy As String In {"2016-2021", "2021-2026"}
            Dim obj As New DaiBieuQHHDND()
            obj.ID_can_bo = canBo : obj.Nhiem_ky = nhiemKy : obj.Loai_hinh_dai_bieu = True
            ' The start year is parsed from the first four characters of the term, so "2016-2021"
            ' starts on 1 May 2016.
            obj.Tu_ngay_dai_bieu_QH = New Date(CInt(nhiemKy.Substring(0, 4)), 5, 1)
            Assert.Equal(1, dal.Insert_DaiBieuQHHDND(obj))
        Next
        Dim list As DataTable = dal.Load_DaiBieuQHHDND_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        Assert.Equal(2, dal.Load_DaiBieuQHHDND_List_All().Select("ID_can_bo = " & canBo).Length)
        Dim id As Integer = CInt(list.Rows(1)("ID_dai_bieu_QH"))
        Assert.True(dal.CheckExist_DaiBieuQHHDND(id))
        Dim upd As New DaiBieuQHHDND()
        upd.ID_can_bo = canBo : upd.Nhiem_ky = "2021-2026" : upd.Loai_hinh_dai_bieu = False : upd.Ghi_chu_dai_bieu_QH = "HĐND tỉnh"
        Assert.Equal(1, dal.Update_DaiBieuQHHDND(upd, id))
        ' Loai_hinh_dai_bieu goes from True at insert to False, which shows the update writes that
        ' flag.
        Assert.False(CBool(dal.Load_DaiBieuQHHDND(id).Rows(0)("Loai_hinh_dai_bieu")))
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_DaiBieuQHHDND(CInt(r("ID_dai_bieu_QH"))))
        Next
        ' After the delete loop, the updated term no longer exists.
        Assert.False(dal.CheckExist_DaiBieuQHHDND(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
