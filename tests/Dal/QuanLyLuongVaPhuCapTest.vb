Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests QuanLyLuongVaPhuCap_DAL on two staff members with salary rows and one position allowance.
''' It runs a base-salary recompute, then checks the per-department, all-department and per-staff
''' overviews, with the recomputed amounts checked by value.
''' </summary>
Public Class QuanLyLuongVaPhuCapTest
    ''' <summary>A new base salary recomputes every salary amount; the overview gives salary and allowances per staff member.</summary>
    <Fact>
    Public Sub QuanLyLuongVaPhuCap_RecomputesAndLists()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim cb2 As Integer = NewStaff(pb, "Tran Thi B")
        Dim luong As New Luong_DAL()
        luong.Insert_Luong(New Luong With {.ID_can_bo = cb, .Bac_luong = 3, .He_so_luong = 3.0, .Phan_tram_huong_luong = 100, .Phan_tram_vuot_khung = 5})
        luong.Insert_Luong(New Luong With {.ID_can_bo = cb2, .Bac_luong = 1, .He_so_luong = 2.0, .Phan_tram_huong_luong = 85})
        ' Chuc_vu = 1 marks this allowance type as a position allowance, which the overview
        ' reports in Phu_cap_chuc_vu.
        Dim lpc As Integer = CInt(UDB.SelectTable("INSERT INTO hrLoaiPhuCap (Ma_phu_cap, Ten_phu_cap, Chuc_vu) VALUES ('" & FreshCode("A") & "', 'Chuc vu', 1); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim pc As New PhuCap_DAL()
        pc.Insert_PhuCap(New PhuCap With {.ID_can_bo = cb, .ID_loai_phu_cap = lpc, .He_so_phu_cap = 0.3})
        Dim dal As New QuanLyLuongVaPhuCap_DAL()
        ' The count can exceed 2 when the database holds other salary rows.
        Assert.True(dal.Luong_Update_Theo_Luong_Coban(1000000, "admin") >= 2)
        Dim dt As DataTable = dal.Load_QuanLyLuongVaPhuCap_List(pb.ToString())
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(0.3, CDbl(dt.Select("ID_can_bo = " & cb)(0)("Phu_cap_chuc_vu")), 6)
        ' For cb2, 2.0 × 1,000,000 × 85% gives 1,700,000.
        Assert.Equal(1700000, CInt(dt.Select("ID_can_bo = " & cb2)(0)("So_tien_luong")))
        ' An empty department filter lists every department, with pb's two rows among them.
        Assert.Equal(2, dal.Load_QuanLyLuongVaPhuCap_List("").Select("ID_phong_ban = " & pb).Length)
        ' For cb, 3.0 × 1,000,000 × (100% + 5% above the scale) gives 3,150,000.
        Assert.Equal(3150000, CInt(dal.Load_QuanLyLuongVaPhuCap_CanBo(cb).Rows(0)("So_tien_luong")))
        ' The allowance's id is not kept from the insert, so it is read back through Load_PhuCap.
        pc.Delete_PhuCap(CInt(pc.Load_PhuCap(cb).Rows(0)("ID_phu_cap")))
        luong.Delete_Luong(cb) : luong.Delete_Luong(cb2)
        UDB.Execute("DELETE FROM hrLoaiPhuCap WHERE ID_loai_phu_cap = " & lpc)
        DropPhongBan(pb)
    End Sub
End Class
