Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class XetLenLuongTest
    ''' <summary>Raises under review: add two rounds, a round that exists, load, list by department, edit, remove.</summary>
    <Fact>
    Public Sub XetLenLuong_ManagesTheReviews()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim dal As New XetLenLuong_DAL()
        ' Round 1 for June 2026 raises staff on grade 7 from step 2 (2.67) to step 3 (3.0).
        Dim dot1 As New XetLenLuong With {.ID_can_bo = cb, .ID_ngach_luong = 7, .Bac_luong_cu = 2, .He_so_luong_cu = 2.67, .Bac_luong_moi = 3, .He_so_luong_moi = 3.0, .Nam_xet = 2026, .Thang_xet = 6, .Dot_xet = 1}
        ' The existence check takes the whole object, not a row ID.
        Assert.False(dal.CheckExist_XetLenLuong(dot1))
        Assert.Equal(1, dal.Insert_XetLenLuong(dot1))
        ' Round 2 for December 2026 covers steps 3 to 4 without coefficients.
        Assert.Equal(1, dal.Insert_XetLenLuong(New XetLenLuong With {.ID_can_bo = cb, .ID_ngach_luong = 7, .Bac_luong_cu = 3, .Bac_luong_moi = 4, .Nam_xet = 2026, .Thang_xet = 12, .Dot_xet = 2}))
        Assert.True(dal.CheckExist_XetLenLuong(dot1))
        Assert.Equal(2, dal.Load_XetLenLuong(cb).Rows.Count)
        ' The list takes a department ID string and returns both rounds.
        Assert.Equal(2, dal.Load_XetLenLuong_List(pb.ToString()).Rows.Count)
        dot1.He_so_luong_moi = 3.33
        ' The update is keyed by the fields already on dot1 and changes the new coefficient to
        ' 3.33.
        Assert.Equal(1, dal.Update_XetLenLuong(dot1))
        ' Rows(0) is expected to be round 1.
        Assert.Equal(3.33, CDbl(dal.Load_XetLenLuong(cb).Rows(0)("He_so_luong_moi")))
        ' Deletion is keyed by the object too, so round 2 is deleted through an object holding
        ' only its key fields.
        Assert.Equal(1, dal.Delete_XetLenLuong(dot1))
        Assert.False(dal.CheckExist_XetLenLuong(dot1))
        Assert.Equal(1, dal.Delete_XetLenLuong(New XetLenLuong With {.ID_can_bo = cb, .ID_ngach_luong = 7, .Nam_xet = 2026, .Thang_xet = 12, .Dot_xet = 2}))
        DropPhongBan(pb)
    End Sub
End Class
