Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class KeKhaiCongViecGiangDayTest
    ''' <summary>
    ''' Entry fills a teaching entry for term 1, faculty 3 and work kind 1, with periods equal to
    ''' hours and class and shift coefficients of 1. Only the year, lecturer, class and theory and
    ''' practice hours vary.
    ''' </summary>
    Private Shared Function Entry(ByVal nam As String, ByVal gv As Integer, ByVal lop As Integer, ByVal lt As Integer, ByVal th As Integer) As KeKhaiCongViecGiangDay
        Dim obj As New KeKhaiCongViecGiangDay()
        obj.Hoc_ky = 1 : obj.Nam_hoc = nam : obj.ID_khoa = 3 : obj.ID_cong_viec = 1 : obj.ID_gv = gv : obj.ID_lop = lop
        obj.Ten_mon = "Vật lý" : obj.So_tiet_LT = lt : obj.So_gio_LT = lt : obj.So_tiet_TH = th : obj.So_gio_TH = th
        obj.He_so_lop = 1 : obj.He_so_ca = 1
        Return obj
    End Function

    <Fact>
    Public Sub TeachingHours_AreTotalledAndPaidPerLecturer()
        TestDatabase.Connect()
        Dim dal As New KeKhaiCongViecGiangDay_DAL()
        Dim nam As String = FreshCode("")
        ' The key here is term, year, class and work kind. The call returns the row's ID, or 0
        ' before anything is inserted.
        Assert.Equal(0, dal.CheckExist_KeKhaiCongViecGiangDay(1, nam, 100, 1))
        ' Lecturer 7 teaches class 100 (30 theory hours) and class 101 (15 theory, 10 practice).
        ' Lecturer 8 teaches class 102 (20 practice hours).
        Assert.Equal(1, dal.Insert_KeKhaiCongViecGiangDay(Entry(nam, 7, 100, 30, 0)))
        Assert.Equal(1, dal.Insert_KeKhaiCongViecGiangDay(Entry(nam, 7, 101, 15, 10)))
        Assert.Equal(1, dal.Insert_KeKhaiCongViecGiangDay(Entry(nam, 8, 102, 0, 20)))
        Dim id As Integer = dal.CheckExist_KeKhaiCongViecGiangDay(1, nam, 100, 1)
        Dim lt As DataTable = dal.TongHopGioGiangDayLyThuyetKhoa(1, nam, 3)
        Assert.Equal(1, lt.Rows.Count)
        ' The theory summary for faculty 3 is one row holding 30 + 15 = 45 hours.
        Assert.Equal(45.0, CDbl(lt.Rows(0)("So_gio_LT")))
        ' Practice hours come from both lecturers, and two summary rows are expected.
        Assert.Equal(2, dal.TongHopGioGiangDayThucHanhKhoa(1, nam, 3).Rows.Count)
        ' Pay is the sum of the amounts saved on lecturer 7's entries (5 400 000 on 30 hours at 100 000; 1 500 000 without a rate).
        Dim upd As KeKhaiCongViecGiangDay = Entry(nam, 7, 100, 30, 0)
        ' The saved amount is not rebuilt from the rate: 30 hours at 100 000 would be 3 000 000,
        ' yet the pay total counts 5 400 000.
        upd.Don_gia = 100000 : upd.Thanh_tien = 5400000
        Assert.Equal(1, dal.Update_KeKhaiCongViecGiangDay(upd, id))
        Dim upd2 As KeKhaiCongViecGiangDay = Entry(nam, 7, 101, 15, 10)
        upd2.Thanh_tien = 1500000
        ' The second entry's ID is fetched by its own key, class 101.
        Assert.Equal(1, dal.Update_KeKhaiCongViecGiangDay(upd2, dal.CheckExist_KeKhaiCongViecGiangDay(1, nam, 101, 1)))
        Dim pay As DataTable = dal.Load_ThanhToanGiangDayGiangVien(1, nam, 3)
        Assert.Equal(6900000, CInt(pay.Select("ID_gv = 7")(0)("Thanh_tien")))
        ' The practice and theory updates each take the row ID separately, and both act on the
        ' class-100 entry.
        upd.So_tiet_TH = 5 : upd.So_nhom = 2 : upd.So_gio_TH = 5
        Assert.Equal(1, dal.Update_KeKhaiCongViecGiangDayThucHanh(upd, id))
        upd.So_gio_LT = 20 : upd.He_so_lop = 1.2
        Assert.Equal(1, dal.Update_KeKhaiCongViecGiangDayLyThuyet(upd, id))
        ' With class 100 now at 20 theory hours, the total becomes 20 + 15 = 35.
        Assert.Equal(35.0, CDbl(dal.TongHopGioGiangDayLyThuyetKhoa(1, nam, 3).Rows(0)("So_gio_LT")))
        Dim rows As DataTable = dal.Load_KeKhaiCongViecGiangDay(1, nam, 3)
        Assert.Equal(3, rows.Rows.Count)
        Assert.Equal(3, dal.Load_KeKhaiCongViecGiangDay_List().Select("Nam_hoc = '" & nam & "'").Length)
        Assert.Equal(0, dal.Load_CaHoc(0).Rows.Count)
        ' Only loading is checked for the coefficient tables, since this test puts no rows in
        ' them.
        Assert.NotNull(dal.Load_HeSoLop())
        Assert.NotNull(dal.Load_HeSoNgoaiGio())
        ' The term-1 list for the year and faculty 3 holds all three entries, so this loop removes
        ' everything the test made.
        For Each r As DataRow In rows.Rows
            Assert.Equal(1, dal.Delete_KeKhaiCongViecGiangDay(CInt(r("ID_cv_gd"))))
        Next
    End Sub

    <Fact>
    Public Sub Rates_AreKeyedByTermRankAndClassType_AndCopiedToANewTerm()
        TestDatabase.Connect()
        Dim dal As New KeKhaiCongViecGiangDay_DAL()
        ' Two fresh years serve as the source and the target of the copy.
        Dim nam As String = FreshCode("") : Dim nam2 As String = FreshCode("")
        Dim obj As New KeKhaiDonGia()
        obj.Hoc_ky = 1 : obj.Nam_hoc = nam : obj.ID_hoc_ham = 1 : obj.ID_loai_lop = 2 : obj.Don_gia = 90000 : obj.Don_gia_thuc_hanh = 60000
        ' Rates are keyed by term, year, academic rank and class type. The same term and year with
        ' rank 2 stays absent.
        Assert.False(dal.CheckExist_DonGia(1, nam, 1, 2))
        Assert.Equal(1, dal.Insert_DonGia(obj))
        Assert.True(dal.CheckExist_DonGia(1, nam, 1, 2))
        Assert.False(dal.CheckExist_DonGia(1, nam, 2, 2))
        ' The rate's ID is read back onto obj before the update, which also receives the full key.
        obj.ID_don_gia = CInt(dal.Load_DonGia().Select("Nam_hoc = '" & nam & "'")(0)("ID_don_gia")) : obj.Don_gia = 95000
        Assert.Equal(1, dal.Update_DonGia(obj, 1, nam, 1, 2))
        ' Copying term 1 of the first year to term 2 of the second copies one rate, carrying the
        ' updated 95 000.
        Assert.Equal(1, dal.Copy_DonGia(1, nam, 2, nam2))
        Assert.Equal(95000, CInt(dal.Load_DonGia().Select("Nam_hoc = '" & nam2 & "'")(0)("Don_gia")))
        ' A second copy to the same target returns 0, as the rate already exists there.
        Assert.Equal(0, dal.Copy_DonGia(1, nam, 2, nam2))
        Assert.Equal(1, dal.Delete_DonGia(1, nam, 1, 2))
        Assert.Equal(1, dal.Delete_DonGia(2, nam2, 1, 2))
        Assert.False(dal.CheckExist_DonGia(2, nam2, 1, 2))
    End Sub
End Class
