Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class BoNhiemChucVuTest
    ''' <summary>
    ''' Every appointment built here is in force, has an allowance of 0.4 and has no end date unless
    ''' the caller sets one.
    ''' </summary>
    Private Shared Function Appointment(ByVal canBo As Integer, ByVal soQD As String, ByVal kiemNhiem As Boolean, ByVal tu As Date) As BoNhiemChucVu
        Dim obj As New BoNhiemChucVu()
        obj.ID_can_bo = canBo : obj.So_quyet_dinh_bo_nhiem = soQD : obj.Kiem_nhiem = kiemNhiem
        obj.Tu_ngay_bo_nhiem = tu : obj.Trang_thai_hieu_luc = True : obj.He_so_phu_cap_chuc_vu = 0.4
        Return obj
    End Function

    <Fact>
    Public Sub Appointments_MainAndConcurrent_AreListedCheckedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New BoNhiemChucVu_DAL()
        Dim canBo As Integer = HrTestData.NewStaff()
        ' BN-1 is the main post from 2020, and BN-2 is a concurrent post from 2021.
        Assert.Equal(1, dal.Insert_BoNhiemChucVu(Appointment(canBo, "BN-1", False, New Date(2020, 1, 1))))
        Assert.Equal(1, dal.Insert_BoNhiemChucVu(Appointment(canBo, "BN-2", True, New Date(2021, 1, 1))))
        Assert.True(dal.CheckExist_BoNhiemChucVu("BN-1", canBo))
        Assert.False(dal.CheckExist_BoNhiemChucVu("BN-3", canBo))
        ' A new main post on a day the first one still runs meets it; a concurrent post does not.
        Assert.True(dal.CheckExist_BoNhiemChucVu_HienTai(canBo, New Date(2022, 1, 1), "BN-3", False))
        ' On 2019-01-01, before BN-1 starts, there is no clash.
        Assert.False(dal.CheckExist_BoNhiemChucVu_HienTai(canBo, New Date(2019, 1, 1), "BN-3", False))
        Dim list As DataTable = dal.Load_BoNhiemChucVu_List(canBo)
        Assert.Equal(2, list.Rows.Count)
        ' Row 0 is the main appointment, BN-1.
        Dim idChinh As Integer = CInt(list.Rows(0)("ID_bo_nhiem_chuc_vu"))
        Assert.True(dal.CheckExist_BoNhiemChucVu_HieuLuc(canBo, idChinh))
        Assert.Equal(2, dal.Load_BoNhiemChucVu_HienTai_List(canBo).Rows.Count)
        ' One of the two appointments is listed as main, while the list excluding dismissals keeps
        ' both.
        Assert.Equal(1, dal.Load_BoNhiemChucVu_Chinh_List(canBo).Rows.Count)
        Assert.Equal(2, dal.Load_BoNhiemChucVu_Chinh_NotIn_MienNhiem_List(canBo).Rows.Count)
        ' The object is rebuilt with BN-2's decision number, since the update finds the row by
        ' that number; the update gives it an end date of 2021-12-31.
        Dim ended As BoNhiemChucVu = Appointment(canBo, "BN-2", True, New Date(2021, 1, 1))
        ended.Den_ngay_bo_nhiem = New Date(2021, 12, 31)
        Assert.Equal(1, dal.Update_BoNhiemChucVu_Theo_SoQuyetDinh(ended))
        ' The Oracle branch updates the same appointment.
        GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.Oracle9i
        ' gDBType is global, so the Finally block puts SQLServer back even if the assert fails;
        ' otherwise later tests would run the Oracle branch.
        Try
            Assert.Equal(1, dal.Update_BoNhiemChucVu_Theo_SoQuyetDinh(ended))
        Finally
            GarviLin.DAL.gDBType = GarviLin.DAL.DatabaseType.SQLServer
        End Try
        ' With its end in 2021, BN-2 leaves the current list and one appointment remains.
        Assert.Equal(1, dal.Load_BoNhiemChucVu_HienTai_List(canBo).Rows.Count)
        ended.Ghi_chu_chuc_vu = "Hết nhiệm kỳ"
        ' The update by id needs the id of row 1, BN-2.
        Assert.Equal(1, dal.Update_BoNhiemChucVu(ended, CInt(list.Rows(1)("ID_bo_nhiem_chuc_vu"))))
        Assert.Equal("Hết nhiệm kỳ", dal.Load_BoNhiemChucVu(CInt(list.Rows(1)("ID_bo_nhiem_chuc_vu"))).Rows(0)("Ghi_chu_chuc_vu"))
        Assert.Equal(2, dal.Load_BoNhiemChucVu_List_All().Select("ID_can_bo = " & canBo).Length)
        For Each r As DataRow In list.Rows
            Assert.Equal(1, dal.Delete_BoNhiemChucVu(CInt(r("ID_bo_nhiem_chuc_vu"))))
        Next
        HrTestData.DropStaff(canBo)
    End Sub
End Class
