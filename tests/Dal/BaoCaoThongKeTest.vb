Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class BaoCaoThongKeTest
    <Fact>
    Public Sub DepartmentReports_CountTheStaffOfTheDepartment()
        TestDatabase.Connect()
        ' All report checks filter by this new department id, because each report spans every
        ' department.
        Dim pb As Integer = HrTestData.NewPhongBan()
        Dim ids() As Integer = {HrTestData.NewStaff(pb), HrTestData.NewStaff(pb)}
        ' Only the first staff member gets gender 1; with the second left as HrTestData.NewStaff
        ' made it, the gender report gives the 2 / 1 / 1 split asserted below.
        Machine.UDB.Execute("UPDATE hrHoSoChinh SET ID_gioi_tinh = 1 WHERE ID_can_bo = " & ids(0))
        Dim ngoaiNgu() As String = {"Tiếng Anh B2", "Tiếng Pháp C"}
        For i As Integer = 0 To 1
            Dim ct As New HoSoChinhTri()
            ' For i = 0 the first person is a party member with the English level; for i = 1 the
            ' second is not and has the French level; both share one IT level, so the IT reports
            ' count two.
            ct.ID_can_bo = ids(i) : ct.Dang_vien = (i = 0) : ct.Trinh_do_ngoai_ngu = ngoaiNgu(i) : ct.Trinh_do_tin_hoc = "Cơ bản"
            Call New HoSoChinhTri_DAL().Insert_HoSoChinhTri(ct)
        Next
        Dim dal As New BaoCaoThongKe_DAL()
        Dim row As DataRow = dal.BaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list().Select("ID_phong_ban = " & pb)(0)
        ' The expected values are typed 2L, 1D and 1D because Tong_so comes back as a Long and the
        ' gender columns as Decimal, and Assert.Equal on boxed objects compares the types too.
        Assert.Equal(New Object() {2L, 1D, 1D}, New Object() {row("Tong_so"), row("Nam"), row("Nu")})
        Assert.Equal(1D, dal.BaoCao_PhongBan_SoLuong_TheoDangVien_Load_list().Select("ID_phong_ban = " & pb)(0)("Dang_vien_du_bi"))
        ' Both staff fall in the Tu_40_den_49 column.
        Assert.Equal(2D, dal.BaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list().Select("ID_phong_ban = " & pb)(0)("Tu_40_den_49"))
        Assert.Equal(2, dal.BaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list().Select("ID_phong_ban = " & pb).Length)
        ' The English report shows only the first person's level and the other-language report
        ' only the second's.
        Assert.Equal(ngoaiNgu(0), dal.BaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list().Select("ID_phong_ban = " & pb)(0)("Trinh_do_ngoai_ngu"))
        Assert.Equal(ngoaiNgu(1), dal.BaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list().Select("ID_phong_ban = " & pb)(0)("Trinh_do_ngoai_ngu"))
        Assert.Equal(2L, dal.BaoCao_PhongBan_SoLuong_TinHoc_Load_list().Select("ID_phong_ban = " & pb)(0)("So_luong"))
        Assert.Equal(2D, dal.BaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list().Select("ID_phong_ban = " & pb)(0)("Co_trinh_do_tin_hoc"))
        Assert.Equal(2, dal.BaoCao_DanhSach_Va_TienLuong_CongChuc_Load_list().Select("ID_phong_ban = " & pb).Length)
        ' These reports are only called to show that each returns a table without throwing; their
        ' contents are not checked.
        For Each report As Func(Of DataTable) In New Func(Of DataTable)() {AddressOf dal.BaoCao_DanhSach_PhuCap_CongChuc_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_TheoTrinhDo_DaoTao_BoiDuong_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_HocVi_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_LinhVuc_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_HocHam_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_LLCT_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_TiengDanToc_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_HangVienChuc_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_TheoDanToc_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list, AddressOf dal.BaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list,
                AddressOf dal.BaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list, AddressOf dal.BaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_list}
            Assert.NotNull(report())
        Next
        ' Each person's record is deleted before the staff member, and the department is dropped
        ' last.
        For Each id As Integer In ids
            Call New HoSoChinhTri_DAL().Delete_HoSoChinhTri(id) : HrTestData.DropStaff(id)
        Next
        HrTestData.DropPhongBan(pb)
    End Sub
End Class
