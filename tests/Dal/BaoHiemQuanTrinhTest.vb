Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class BaoHiemQuanTrinhTest
    ''' <summary>
    ''' Every period built here has event type 1 and the same amount and rates; only the staff
    ''' member and the dates differ.
    ''' </summary>
    Private Shared Function Period(ByVal canBo As Integer, ByVal tu As Date, ByVal den As Date) As BaoHiemQuanTrinh
        Dim obj As New BaoHiemQuanTrinh()
        obj.ID_can_bo = canBo : obj.ID_loai_phat_sinh = 1 : obj.Tu_ngay_bao_hiem = tu : obj.Den_ngay_bao_hiem = den
        obj.So_tien_dong_bao_hiem = 500000 : obj.Ty_le_dong_BHXH = 8 : obj.Ty_le_dong_BHYT = 1.5 : obj.He_so_luong_dong_bhxh = 2.34
        Return obj
    End Function

    <Fact>
    Public Sub InsurancePeriods_ClosedThenOpen_DriveTheChecksAndTheCurrentList()
        TestDatabase.Connect()
        Dim dal As New BaoHiemQuanTrinh_DAL()
        Dim pb As Integer = HrTestData.NewPhongBan()
        Dim canBo As Integer = HrTestData.NewStaff(pb)
        ' The first period is closed, running from 2015-01-01 to 2019-12-31.
        dal.Insert_BaoHiemQuanTrinh(Period(canBo, New Date(2015, 1, 1), New Date(2019, 12, 31)))
        Assert.False(dal.CheckExist_BaoHiemQuanTrinh_ChuaKetThuc(canBo, 1))
        ' 2019-06-01 lies inside the closed period and gives true; 2020-01-01, the day after it
        ' ends, gives false.
        Assert.True(dal.CheckExist_BaoHiemQuanTrinh_NamNgoaiThoiGianDongGanNhat(canBo, 1, New Date(2019, 6, 1)))
        Assert.False(dal.CheckExist_BaoHiemQuanTrinh_NamNgoaiThoiGianDongGanNhat(canBo, 1, New Date(2020, 1, 1)))
        ' A period overlapping the closed one is found; one after it is not.
        Assert.True(dal.CheckExist_BaoHiemQuanTrinh_LoaiPhatSinh(Period(canBo, New Date(2019, 1, 1), New Date(2020, 6, 1))))
        ' Nothing as the end date leaves the period open; it starts the day after the closed one
        ' ends, so it overlaps nothing and the check gives false.
        Dim open As BaoHiemQuanTrinh = Period(canBo, New Date(2020, 1, 1), Nothing)
        Assert.False(dal.CheckExist_BaoHiemQuanTrinh_LoaiPhatSinh(open))
        dal.Insert_BaoHiemQuanTrinh(open)
        Assert.True(dal.CheckExist_BaoHiemQuanTrinh_ChuaKetThuc(canBo, 1))
        Dim list As DataTable = dal.Load_BaoHiemQuanTrinh_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' Row 1 is the open period, as the current list later returns this same id.
        Dim id As Integer = CInt(list.Rows(1)("ID_bao_hiem"))
        open.Dien_giai_bao_hiem = "Tăng lương"
        Assert.Equal(1, dal.Update_BaoHiemQuanTrinh(open, id))
        open.So_tien_dong_bao_hiem = 600000
        ' The import update takes no id, yet the read-back shows the new amount of 600000 on row
        ' id.
        Assert.Equal(1, dal.Update_BaoHiemQuanTrinh_Import(open))
        Assert.Equal(600000, CInt(dal.Load_BaoHiemQuanTrinh(id).Rows(0)("So_tien_dong_bao_hiem")))
        ' The current list is asked for by department id as a string, and its first row is the
        ' open period, not the closed one.
        Dim current As DataTable = dal.Load_DanhSachBaoHiemHienTai_List(pb.ToString())
        Assert.Equal(id, CInt(current.Rows(0)("ID_bao_hiem")))
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_BaoHiemQuanTrinh(CInt(r("ID_bao_hiem"))))
        Next
        HrTestData.DropStaff(canBo) : HrTestData.DropPhongBan(pb)
    End Sub
End Class
