Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LuongThangTest
    ''' <summary>The month's pay: staff not yet worked out, save one, it moves to the worked-out list, a month that exists, edit, remove.</summary>
    <Fact>
    Public Sub LuongThang_WorksOutTheMonth()
        ' The connection is opened first because every DAL object created below works against the
        ' database this call sets up.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        ' The second staff member gets no Luong row, yet the test still expects two rows from the
        ' query below.
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim luong As New Luong_DAL()
        luong.Insert_Luong(New Luong With {.ID_can_bo = cb, .Bac_luong = 3, .He_so_luong = 3.0, .Phan_tram_huong_luong = 100})
        Dim dal As New LuongThang_DAL()
        Dim chua As DataTable = dal.Load_LuongVaPhuCap_ChuaXet_TheoThang_List(pb.ToString(), 5, 2026)
        Assert.Equal(2, chua.Rows.Count)
        ' The coefficient 3.0 read back is the one saved with Insert_Luong for cb just above.
        Assert.Equal(3.0, CDbl(chua.Select("ID_can_bo = " & cb)(0)("He_so_luong")))
        Assert.False(dal.CheckExist_LuongThang(cb, 5, 2026))
        ' The test works out Tong_luong_thang itself and passes it in: 3.0 × 2,340,000 =
        ' 7,020,000.
        Dim lt As New LuongThang With {.ID_can_bo = cb, .ID_phong_ban_luong_thang = pb, .Thang_tinh_luong = 5, .Nam_tinh_luong = 2026, .He_so_luong_thang = 3.0, .Luong_co_so_thang = 2340000, .Tong_luong_thang = 7020000}
        Assert.Equal(1, dal.Insert_LuongThang(lt))
        Assert.True(dal.CheckExist_LuongThang(cb, 5, 2026))
        ' Once cb has a saved month, the list for May 2026 drops from two rows to one.
        Assert.Equal(1, dal.Load_LuongVaPhuCap_ChuaXet_TheoThang_List(pb.ToString(), 5, 2026).Rows.Count)
        Dim da As DataTable = dal.Load_LuongThang_DaXet_List(pb.ToString(), 5, 2026)
        Assert.Equal(1, da.Rows.Count)
        ' Insert_LuongThang returns a row count, not the new key, so the ID needed by Update and
        ' Delete is read from the worked-out list.
        lt.ID_luong_thang = CInt(da.Rows(0)("ID_luong_thang"))
        lt.Tong_luong_thuc_linh_thang = 6300000
        Assert.Equal(1, dal.Update_LuongThang(lt))
        Assert.Equal(6300000, CDbl(dal.Load_LuongThang_DaXet_List_All(pb.ToString()).Rows(0)("Tong_luong_thuc_linh_thang")))
        Assert.Equal(1, dal.Delete_LuongThang(lt.ID_luong_thang))
        Assert.False(dal.CheckExist_LuongThang(cb, 5, 2026))
        ' The pay record is removed before the department is dropped.
        luong.Delete_Luong(cb)
        DropPhongBan(pb)
    End Sub
End Class
