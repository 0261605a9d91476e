Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class BienCheHopDongTest
    <Fact>
    Public Sub Contracts_OfAStaffMember_AreAddedCheckedEndedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New BienCheHopDong_DAL()
        ' This staff member is made without a department.
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New BienCheHopDong()
            ' Contract i has type i and decision QD-i and starts on 1 January of 2018 + i, so
            ' contract 1 starts in 2019 and contract 2 in 2020, each for 12 months.
            obj.ID_can_bo = canBo : obj.ID_loai_hop_dong = i : obj.So_quyet_dinh_hop_dong = "QD-" & i
            obj.Ngay_bat_dau_hop_dong = New Date(2018 + i, 1, 1) : obj.Thoi_han_hop_dong = 12 : obj.Hieu_luc_hop_dong = True
            Assert.Equal(1, dal.Insert_BienCheHopDong(obj))
        Next
        ' The check matches type, staff, start date and decision number: the real 2020 start is
        ' found, while 2021 is not.
        Assert.True(dal.CheckExist_BienCheHopDong(2, canBo, New Date(2020, 1, 1), "QD-2"))
        Assert.False(dal.CheckExist_BienCheHopDong(2, canBo, New Date(2021, 1, 1), "QD-2"))
        Assert.True(dal.CheckExist_BienCheHopDong_SoQD(canBo, "QD-1"))
        Assert.False(dal.CheckExist_BienCheHopDong_SoQD(canBo, "QD-9"))
        ' The call changes both contracts of the staff member, so it returns 2, and row 0
        ' afterwards reads Hieu_luc_hop_dong false.
        Assert.Equal(2, dal.Update_BienCheHopDong_HieuLuc(canBo))
        Dim upd As New BienCheHopDong()
        upd.ID_can_bo = canBo : upd.ID_loai_hop_dong = 2 : upd.So_quyet_dinh_hop_dong = "QD-2"
        upd.Ngay_bat_dau_hop_dong = New Date(2020, 2, 1) : upd.Thoi_han_hop_dong = 36 : upd.Hieu_luc_hop_dong = True
        ' The contract is found by decision number and type rather than by id, and its start
        ' becomes 2020-02-01 and its term 36 months.
        Assert.Equal(1, dal.Update_BienCheHopDong_Theo_So_QuyetDinh_LoaiHopDong(upd))
        Dim dt As DataTable = dal.Load_BienCheHopDong(canBo)
        Assert.Equal(2, dt.Rows.Count)
        Assert.False(CBool(dt.Rows(0)("Hieu_luc_hop_dong")))
        Assert.Equal(36, CInt(dt.Rows(1)("Thoi_han_hop_dong")))
        upd.Ghi_chu_hop_dong = "Gia hạn"
        ' The update by id needs the id read back from row 1.
        Assert.Equal(1, dal.Update_BienCheHopDong(upd, CInt(dt.Rows(1)("ID_bien_che_hop_dong"))))
        Assert.Equal(2, dal.Load_BienCheHopDong_List().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In dt.Rows
            Assert.Equal(1, dal.Delete_BienCheHopDong(CInt(r("ID_bien_che_hop_dong"))))
        Next
        HrTestData.DropStaff(canBo)
    End Sub
End Class
