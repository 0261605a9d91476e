Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests tuition support registration on a two-student fixture. A quota type and a province are
''' inserted with the fixture code, and the province is linked to the type. The first student is
''' registered, approved, unapproved and removed, and then the link is dropped. The Finally block
''' deletes the type, the province and the fixture even if an assertion fails.
''' </summary>
Public Class DanhSachHoTroHocPhiTest
    <Fact>
    Public Sub SupportRequest_IsRegisteredApprovedUnapprovedAndRemoved_WithTheQuotaProvinces()
        Dim d As New SvTestData()
        Dim dal As New DanhSachHoTroHocPhi_DAL()
        Try
            UDB.Execute("INSERT INTO svLoaiChiTieu (Ten_loai_chi_tieu) VALUES ('" & d.Code & "')")
            UDB.Execute("INSERT INTO svTinh (ID_tinh, Ten_tinh) VALUES ('" & d.Code & "', 'Tỉnh thử')")
            Dim loai As Integer = CInt(dal.Load_DanhMucLoaiChiTieu_List().Select("Ten_loai_chi_tieu = '" & d.Code & "'")(0)("ID_loai_chi_tieu"))
            ' Assert.Single requires exactly one province row with the fixture code.
            Assert.Single(dal.Load_danh_muc_tinh().Select("ID_tinh = '" & d.Code & "'"))
            Assert.Equal(1, dal.Insert_svLoaiChiTieuTinh(loai, d.Code))
            ' The linked province's name is returned through the type's province list.
            Assert.Equal("Tỉnh thử", dal.Load_DanhMucLoaiChiTieuTinh_List(loai).Rows(0)("Ten_tinh"))
            Assert.Equal(2, dal.Load_DanhSachHoTroHocPhi_ChuaDangKy_List(d.dsID_lop).Rows.Count)
            Dim obj As New DanhSachHoTroHocPhi()
            obj.ID_sv = d.ID_sv(0) : obj.ID_loai_chi_tieu = loai : obj.Nguoi_dang_ky = "test" : obj.Thu_tu_uu_tien = 1
            Assert.Equal(1, dal.Insert_DanhSachHoTroHocPhi(obj))
            ' The check is True with 1 as its second argument and False with 2, so that argument
            ' has to match the stored registration.
            Assert.True(dal.CheckExist_DanhSachHoTroHocPhi(d.ID_sv(0), 1))
            Assert.False(dal.CheckExist_DanhSachHoTroHocPhi(d.ID_sv(0), 2))
            ' After the registration, one of the two fixture students is still unregistered.
            Assert.Equal(1, dal.Load_DanhSachHoTroHocPhi_ChuaDangKy_List(d.dsID_lop).Rows.Count)
            Assert.Equal(1, dal.Load_DanhSachHoTroHocPhi_List_TongSV(d.dsID_lop))
            ' An empty class-ID string gives a count of 0.
            Assert.Equal(0, dal.Load_DanhSachHoTroHocPhi_List_TongSV(""))
            ' The list filtered with 2 is empty at this point.
            Assert.Equal(0, dal.Load_DanhSachHoTroHocPhi_List(d.dsID_lop, 2).Rows.Count)
            obj.Hoc_ky = 1 : obj.Nam_hoc = "2021-2022" : obj.Trang_thai = 1 : obj.So_quyet_dinh = "QD-" & d.Code
            obj.Ngay_quyet_dinh = New Date(2021, 10, 1) : obj.Nguoi_duyet = "admin"
            ' Approval writes the term, year, status 1, decision number, date and approver, and is
            ' addressed by student ID and the same second argument as the check.
            Assert.Equal(1, dal.Update_DanhSachHoTroHocPhi_Duyet(obj, d.ID_sv(0), 1))
            Assert.Equal(1, CInt(dal.Load_DanhSachHoTroHocPhi_List(d.dsID_lop, 1).Rows(0)("Trang_thai")))
            Assert.Equal(1, dal.Update_DanhSachHoTroHocPhi_HuyDuyet(d.ID_sv(0), 1))
            ' After unapproval the status is read through the _All list and is back to 0.
            Assert.Equal(0, CInt(dal.Load_DanhSachHoTroHocPhi_List_All(d.dsID_lop).Rows(0)("Trang_thai")))
            Assert.Equal(1, dal.Delete_DanhSachHoTroHocPhi(d.ID_sv(0), 1))
            Assert.False(dal.CheckExist_DanhSachHoTroHocPhi(d.ID_sv(0), 1))
            ' The province link is removed by type and province code before the Finally cleanup
            ' deletes both.
            Assert.Equal(1, dal.Delete_svLoaiChiTieuTinh(loai, d.Code))
        Finally
            UDB.Execute("DELETE FROM svLoaiChiTieu WHERE Ten_loai_chi_tieu = '" & d.Code & "'")
            UDB.Execute("DELETE FROM svTinh WHERE ID_tinh = '" & d.Code & "'")
            d.Remove()
        End Try
    End Sub
End Class
