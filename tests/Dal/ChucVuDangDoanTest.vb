Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Covers party and union roles tied to one staff member. A temporary staff record is created and
''' two roles with different date ranges and role types are added. The roles are then listed for
''' that member, checked, updated, counted in the unfiltered list and deleted, and the staff record
''' is dropped last.
''' </summary>
Public Class ChucVuDangDoanTest
    <Fact>
    Public Sub PartyRoles_OfAStaffMember_AreAddedListedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New ChucVuDangDoan_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        For i As Integer = 1 To 2
            Dim obj As New ChucVuDangDoan()
            obj.ID_can_bo = canBo : obj.Tu_ngay_dang_doan = New Date(2010 + i, 1, 1) : obj.Den_ngay_dang_doan = New Date(2012 + i, 1, 1)
            ' (i = 1) makes the first role's Loai_dam_nhiem_dang_doan True and the second's False.
            obj.Co_quan_don_vi_dang_doan = "Chi bộ " & i : obj.Loai_dam_nhiem_dang_doan = (i = 1)
            Assert.Equal(1, dal.Insert_ChucVuDangDoan(obj))
        Next
        Dim list As DataTable = dal.Load_ChucVuDangDoan_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' The role in the second row of the per-member list is the one checked, updated and probed
        ' after deletion.
        Dim id As Integer = CInt(list.Rows(1)("ID_chuc_vu_dang_doan"))
        Assert.True(dal.CheckExist_ChucVuDangDoan(id))
        Dim upd As New ChucVuDangDoan()
        upd.ID_can_bo = canBo : upd.Tu_ngay_dang_doan = New Date(2012, 1, 1) : upd.Ghi_chu_dang_doan = "Bí thư"
        Assert.Equal(1, dal.Update_ChucVuDangDoan(upd, id))
        Assert.Equal("Bí thư", dal.Load_ChucVuDangDoan(id).Rows(0)("Ghi_chu_dang_doan"))
        ' The unfiltered list covers every staff member, so it is narrowed to this staff ID and
        ' must still hold exactly the two roles.
        Assert.Equal(2, dal.Load_ChucVuDangDoan_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_ChucVuDangDoan(CInt(r("ID_chuc_vu_dang_doan"))))
        Next
        Assert.False(dal.CheckExist_ChucVuDangDoan(id))
        HrTestData.DropStaff(canBo)
    End Sub
End Class
