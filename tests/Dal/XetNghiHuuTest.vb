Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class XetNghiHuuTest
    ''' <summary>Retirement reviews: the staff to consider, their insurance time (also QuanLyNghiHuu_DAL), save two reviews,
    ''' a round that exists, reviewed staff leave the list, edit, remove.</summary>
    <Fact>
    Public Sub XetNghiHuu_ReviewsTheRetirements()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        ' The two staff have birth dates 1962-03-01 and 1968-05-01.
        Dim cb As Integer = NewStaff(pb, "Nguyen Van A", "1962-03-01")
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B", "1968-05-01")
        ' Two insurance periods for the first staff member: 1990-01 to 2000-01 is 120 months, and
        ' 2001-01 to 2011-07 is 126 months.
        UDB.Execute("INSERT INTO hrBaoHiemQuanTrinh (ID_can_bo, Tu_ngay_bao_hiem, Den_ngay_bao_hiem) VALUES (" & cb & ", '1990-01-01', '2000-01-01'), (" & cb & ", '2001-01-01', '2011-07-01')")
        Dim dal As New XetNghiHuu_DAL()
        Dim ds As DataTable = dal.LietKe_DanhSachCanBo_XetNghiHuu_Load_List(pb.ToString())
        Assert.Equal(2, ds.Rows.Count)
        ' Both staff are listed, and rows(0) is the first staff member.
        Assert.Equal(cb, CInt(ds.Rows(0)("ID_can_bo")))
        Dim bh As DataTable = dal.TongHopThoiGianDongBaoHiem_Load_List(pb.ToString())
        ' 120 + 126 = 246 months in total.
        Assert.Equal(246, CInt(bh.Rows(0)("Tong_so_thang")))
        ' 246 months is 20.5 years, reported as 20 whole years.
        Assert.Equal(20, CInt(New QuanLyNghiHuu_DAL().Load_TongThoiGianDongBaoHiem_Load_List(pb).Rows(0)("So_nam")))
        ' Review round 1 for March 2022 at age 60, expected to retire on 2022-03-01.
        Dim xet As New XetNghiHuu With {.ID_can_bo = cb, .Nam_xet_nghi_huu = 2022, .Thang_xet_nghi_huu = 3, .Dot_xet_nghi_huu = 1, .Tuoi_xet_nghi_huu = 60, .Ngay_du_kien_nghi_huu = #3/1/2022#, .Ngay_xet_nghi_huu = #1/1/2022#, .ID_phong_ban_xet_nghi_huu = pb}
        Assert.False(dal.CheckExist_XetNghiHuu(cb, 2022, 3, 1))
        Assert.Equal(1, dal.Insert_XetNghiHuu(xet))
        Assert.Equal(1, dal.Insert_XetNghiHuu(New XetNghiHuu With {.ID_can_bo = cb2, .Nam_xet_nghi_huu = 2022, .Thang_xet_nghi_huu = 3, .Dot_xet_nghi_huu = 1, .Ngay_du_kien_nghi_huu = #5/1/2023#, .Ngay_xet_nghi_huu = #1/1/2022#}))
        Assert.True(dal.CheckExist_XetNghiHuu(cb, 2022, 3, 1))
        ' Once reviewed, neither staff member appears on the list of staff to consider.
        Assert.Equal(0, dal.LietKe_DanhSachCanBo_XetNghiHuu_Load_List(pb.ToString()).Rows.Count)
        Dim da As DataTable = dal.Load_XetNghiHuu_DanhSachDaXet_List(pb.ToString())
        Assert.Equal(2, da.Rows.Count)
        xet.Ly_do_xet_nghi_huu = "Du tuoi"
        ' The update is keyed by the fields on xet and sets the reason.
        Assert.Equal(1, dal.Update_XetNghiHuu(xet))
        ' The review ID is taken from the reviewed list, filtered by staff.
        Dim id As Integer = CInt(da.Select("ID_can_bo = " & cb)(0)("ID_xet_nghi_huu"))
        Assert.Equal("Du tuoi", CStr(dal.Load_XetNghiHuu(id).Rows(0)("Ly_do_xet_nghi_huu")))
        Assert.Equal(1, dal.Delete_XetNghiHuu(id))
        Assert.Equal(1, dal.Delete_XetNghiHuu(CInt(da.Select("ID_can_bo = " & cb2)(0)("ID_xet_nghi_huu"))))
        ' After the deletes the round no longer exists. Insurance rows and the department go last.
        Assert.False(dal.CheckExist_XetNghiHuu(cb, 2022, 3, 1))
        UDB.Execute("DELETE FROM hrBaoHiemQuanTrinh WHERE ID_can_bo = " & cb)
        DropPhongBan(pb)
    End Sub
End Class
