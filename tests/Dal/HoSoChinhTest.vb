Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class HoSoChinhTest
    <Fact>
    Public Sub StaffRecords_AreAddedCheckedChangedMovedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New HoSoChinh_DAL()
        ' Staff start in pb1, and id1 is later transferred to pb2. The appointment listing and the
        ' final cleanup depend on that move.
        Dim pb1 As Integer = HrTestData.NewPhongBan(), pb2 As Integer = HrTestData.NewPhongBan()
        Dim id1 As Integer = HrTestData.NewStaff(pb1), id2 As Integer = HrTestData.NewStaff(pb1)
        Dim obj As New HoSoChinh()
        ' obj starts from the staff code already stored for id1, so the later updates and loads
        ' keyed by that code hit the same record.
        obj.Ma_can_bo = CStr(dal.Load_HoSoChinh(id1).Rows(0)("Ma_can_bo"))
        Assert.Equal(2, dal.Load_HoSoChinh_List(pb1.ToString()).Rows.Count)
        Assert.Equal(2, dal.Load_SinhNhat_TrongThang_List(pb1.ToString()).Rows.Count)
        ' The code is taken by the first record: a check from any other record finds it, its own does not.
        Assert.True(dal.CheckExist_MaCanBo(obj.Ma_can_bo, id2))
        Assert.False(dal.CheckExist_MaCanBo(obj.Ma_can_bo, id1))
        Assert.True(dal.Import_CheckExist_MaCanBo(obj.Ma_can_bo))
        Assert.False(dal.Import_CheckExist_MaCanBo(obj.Ma_can_bo & "x"))
        obj.ID_can_bo = id1 : obj.ID_phong_ban = pb1 : obj.Ho_ten = "Phạm Thị Hoa" : obj.ID_gioi_tinh = 1 : obj.Email = "hoa@example.edu"
        Assert.Equal(1, dal.Update_HoSoChinh(obj, id1))
        Assert.Equal("Phạm Thị Hoa", dal.Load_HoSoChinh_HoTen(id1).Rows(0)("Ho_ten"))
        obj.Dien_thoai_di_dong = "0912345678"
        ' Update_HoSoChinh_TheoMa finds the row by obj.Ma_can_bo rather than by ID, so the code
        ' read earlier must still belong to id1.
        Assert.Equal(1, dal.Update_HoSoChinh_TheoMa(obj))
        Assert.Equal(1, dal.Update_HoSoChinh_KeKhaiTaiSan(id1, True, "Đã kê khai"))
        Assert.Equal(1, dal.Update_TaiKhoanDangNhap(id1, "hoa.pt", "secret"))
        Dim qd As New QuyetDinh()
        qd.ID_can_bo = id1 : qd.ID_phong_ban_moi = pb2 : qd.ID_trang_thai_lam_viec_moi = 2
        ' The transfer and work-status updates both read the QuyetDinh object. The transfer moves
        ' id1 from pb1 to pb2, and the row read below confirms it.
        Assert.Equal(1, dal.Update_HoSoChinh_ThuyenChuyen(qd))
        Assert.Equal(1, dal.Update_HoSoChinh_TrangThaiLamViec(qd))
        ' One reload by staff code checks the results of four separate updates at once: phone,
        ' department, asset flag and login name.
        Dim row As DataRow = dal.Load_HoSoChinh_TheoMa(obj.Ma_can_bo).Rows(0)
        Assert.Equal("0912345678", row("Dien_thoai_di_dong"))
        Assert.Equal(pb2, CInt(row("ID_phong_ban")))
        Assert.True(CBool(row("Ke_khai_tai_san")))
        Assert.Equal("hoa.pt", row("UserName"))
        Assert.Equal("Phạm Thị Hoa", dal.Load_HoSoChinh_Print_Mau2C(id1).Rows(0)("Ho_ten"))
        Dim bn As New BoNhiemChucVu()
        bn.ID_can_bo = id1 : bn.So_quyet_dinh_bo_nhiem = "BN-HS" : bn.Tu_ngay_bo_nhiem = New Date(2020, 1, 1) : bn.Trang_thai_hieu_luc = True
        Call New BoNhiemChucVu_DAL().Insert_BoNhiemChucVu(bn)
        ' After the transfer, the appointment listing for pb2 shows exactly the one active
        ' appointment added for id1. Its ID is used to remove it before the staff rows are
        ' deleted.
        Dim posts As DataTable = dal.Load_HoSoChinh_BoNhiemChucVu_List(pb2.ToString())
        Assert.Equal(1, posts.Rows.Count)
        Assert.Equal(1, New BoNhiemChucVu_DAL().Delete_BoNhiemChucVu(CInt(posts.Rows(0)("ID_bo_nhiem_chuc_vu"))))
        Assert.Equal(1, dal.Delete_HoSoChinh(id1))
        Assert.Equal(1, dal.Delete_HoSoChinh(id2))
        Assert.Equal(0, dal.Load_HoSoChinh_List(pb1.ToString()).Rows.Count)
        ' The departments are dropped last, after the staff rows that referred to them are gone.
        HrTestData.DropPhongBan(pb1) : HrTestData.DropPhongBan(pb2)
    End Sub
End Class
