Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class XetPhuCapThamNienNgheTest
    ''' <summary>Seniority reviews: staff due for the next step, save two reviews, a round that exists, load, list, edit, remove.</summary>
    <Fact>
    Public Sub XetPhuCapThamNienNghe_ReviewsTheAllowance()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim tn As New PhuCapThamNien_DAL()
        ' The first staff member has held coefficient 12 since 2020-02-01. The second starts today
        ' at 5.
        tn.Insert_PhuCapThamNien(New PhuCapThamNien With {.ID_can_bo = cb, .ID_chuc_danh = 3, .He_so_phu_cap_tham_nien = 12, .Ngay_huong_phu_cap_tham_nien = #2/1/2020#})
        tn.Insert_PhuCapThamNien(New PhuCapThamNien With {.ID_can_bo = cb2, .ID_chuc_danh = 3, .He_so_phu_cap_tham_nien = 5, .Ngay_huong_phu_cap_tham_nien = Date.Today})
        Dim dal As New XetPhuCapThamNienNghe_DAL()
        ' Only the first staff member is due for title 3. The second started today and is not yet
        ' due.
        Dim den As DataTable = dal.Load_DanhSachXetPhuCapThamNienNghe_List(pb.ToString(), 3)
        Assert.Equal(1, den.Rows.Count)
        ' The new coefficient is one step above the stored 12, giving 13.
        Assert.Equal(13, CDbl(den.Rows(0)("He_so_phu_cap_tham_nien_moi")))
        ' A review is identified by staff, title, round, month and year.
        Assert.False(dal.CheckExist_XetPhuCapThamNienNghe(cb, 3, 1, 2, 2021))
        ' The first review stores the move from 12 to 13. The second stores no coefficients.
        Assert.Equal(1, dal.Insert_XetPhuCapThamNienNghe(New XetPhuCapThamNienNghe With {.ID_can_bo = cb, .ID_chuc_danh = 3, .Dot_xet_phu_cap_tham_nien_nghe = 1, .Thang_xet_phu_cap_tham_nien_nghe = 2, .Nam_xet_phu_cap_tham_nien_nghe = 2021, .He_so_phu_cap_tham_nien_cu = 12, .He_so_phu_cap_tham_nien_moi = 13}))
        Assert.Equal(1, dal.Insert_XetPhuCapThamNienNghe(New XetPhuCapThamNienNghe With {.ID_can_bo = cb2, .ID_chuc_danh = 3, .Dot_xet_phu_cap_tham_nien_nghe = 1, .Thang_xet_phu_cap_tham_nien_nghe = 2, .Nam_xet_phu_cap_tham_nien_nghe = 2021}))
        Assert.True(dal.CheckExist_XetPhuCapThamNienNghe(cb, 3, 1, 2, 2021))
        ' Both reviews appear in the department's reviewed list.
        Dim da As DataTable = dal.Load_DanhSachDaXetPhuCapThamNienNghe_List(pb.ToString())
        Assert.Equal(2, da.Rows.Count)
        Dim id As Integer = CInt(da.Select("ID_can_bo = " & cb)(0)("ID_xet_phu_cap_tham_nien_nghe"))
        ' The update carries its ID in the object and sets the reason, which the reload reads
        ' back.
        Assert.Equal(1, dal.Update_XetPhuCapThamNienNghe(New XetPhuCapThamNienNghe With {.ID_xet_phu_cap_tham_nien_nghe = id, .ID_can_bo = cb, .ID_chuc_danh = 3, .Dot_xet_phu_cap_tham_nien_nghe = 1, .Thang_xet_phu_cap_tham_nien_nghe = 2, .Nam_xet_phu_cap_tham_nien_nghe = 2021, .Ly_do_xet_phu_cap_tham_nien_nghe = "Du 1 nam"}))
        Assert.Equal("Du 1 nam", CStr(dal.Load_XetPhuCapThamNienNghe(id).Rows(0)("Ly_do_xet_phu_cap_tham_nien_nghe")))
        Assert.Equal(1, dal.Delete_XetPhuCapThamNienNghe(id))
        Assert.Equal(1, dal.Delete_XetPhuCapThamNienNghe(CInt(da.Select("ID_can_bo = " & cb2)(0)("ID_xet_phu_cap_tham_nien_nghe"))))
        ' Allowance rows are removed per staff member before the department is dropped.
        tn.Delete_PhuCapThamNien_TheoCanBo(cb) : tn.Delete_PhuCapThamNien_TheoCanBo(cb2)
        DropPhongBan(pb)
    End Sub
End Class
