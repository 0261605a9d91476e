Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class DanhSachHocBongTest
    <Fact>
    Public Sub GrantedScholarships_AreListedPerMethodAndStudent_AndOneIsTakenBack()
        Dim d As New SvTestData()
        ' phanBo is declared outside the Try so the Finally block can use it. If setup fails
        ' before it is read, it keeps its default of 0, and the cleanup then deletes by ID_phan_bo
        ' 0.
        Dim phanBo As Integer
        Try
            UDB.Execute("INSERT INTO svXepLoaiHocBong (ID_he, Ten_xep_loai) VALUES (" & d.ID_he & ", 'Giỏi')")
            ' The insert returns no key, so the new classification is read back as the highest
            ' ID_xep_loai_hb for this ID_he.
            Dim xepLoai As Integer = CInt(UDB.SelectTable("SELECT MAX(ID_xep_loai_hb) FROM svXepLoaiHocBong WHERE ID_he = " & d.ID_he).Rows(0)(0))
            UDB.Execute("INSERT INTO svPhanBoHocBong (Hoc_ky, Nam_hoc, Ten_phan_bo, ID_khoa) VALUES (1, '2021-2022', '" & d.Code & "', " & d.ID_khoa & ")")
            ' The allocation is found again by the name just written, d.Code, which comes from the
            ' per-test data.
            phanBo = CInt(UDB.SelectTable("SELECT ID_phan_bo FROM svPhanBoHocBong WHERE Ten_phan_bo = '" & d.Code & "'").Rows(0)(0))
            For i As Integer = 0 To 1
                ' Both students get an award with Phuong_an_xet 1 and Hoc_ky 1, under the new
                ' allocation and classification; these are the values the list queries below
                ' filter on.
                UDB.Execute("INSERT INTO svDanhSachHocBong (ID_phan_bo, ID_sv, Phuong_an_xet, ID_xep_loai_hb, Diem_TBC, So_tien, Hoc_ky, Nam_hoc) VALUES (" &
                    phanBo & ", " & d.ID_sv(i) & ", 1, " & xepLoai & ", 8.5, 2000000, 1, '2021-2022')")
            Next
            Dim dal As New DanhSachHocBong_DAL()
            Assert.Equal("Giỏi", dal.Load_DanhMucXepLoaiHb(d.ID_he).Rows(0)("Ten_xep_loai"))
            Dim lop As New GarviLin.MarkCore.Entity.Lop()
            lop.ID_he = d.ID_he : lop.ID_khoa = d.ID_khoa : lop.dsID_lop = d.dsID_lop
            ' The first argument selects the term and the third the method: term 1 with method 1
            ' matches both inserted rows.
            Assert.Equal(2, dal.Load_DanhSachSV_DaXet_HocBong(1, "2021-2022", 1, lop).Rows.Count)
            ' Method 2 matches no row, because every award here was saved with Phuong_an_xet 1.
            Assert.Equal(0, dal.Load_DanhSachSV_DaXet_HocBong(1, "2021-2022", 2, lop).Rows.Count)
            ' Term 2 matches nothing, because both awards are in term 1.
            Assert.Equal(0, dal.Load_DanhSachSV_DaXet_HocBong(2, "2021-2022", 1, lop).Rows.Count)
            Assert.Equal("Giỏi", dal.Load_HocBongSinhVien(d.ID_sv(0)).Rows(0)("Ten_xep_loai"))
            ' Method 2 matches no award of this student, so nothing is deleted and the call
            ' returns 0.
            Assert.Equal(0, dal.Delete_DanhSachHocBong_SinhVien(phanBo, d.ID_sv(0), 2))
            ' With method 1 only the first student's row goes, so the list below drops from 2 rows
            ' to 1.
            Assert.Equal(1, dal.Delete_DanhSachHocBong_SinhVien(phanBo, d.ID_sv(0), 1))
            Assert.Equal(0, dal.Load_HocBongSinhVien(d.ID_sv(0)).Rows.Count)
            Assert.Equal(1, dal.Load_DanhSachSV_DaXet_HocBong(1, "2021-2022", 1, lop).Rows.Count)
        Finally
            ' Award rows are removed before the allocation and classification they point to, and
            ' the shared test data goes last through d.Remove.
            UDB.Execute("DELETE FROM svDanhSachHocBong WHERE ID_phan_bo = " & phanBo)
            UDB.Execute("DELETE FROM svPhanBoHocBong WHERE ID_phan_bo = " & phanBo)
            UDB.Execute("DELETE FROM svXepLoaiHocBong WHERE ID_he = " & d.ID_he)
            d.Remove()
        End Try
    End Sub

    ''' <summary>The review (MarkCore XetHocBong) saves awards with ID_phan_bo 0 and their own term, year and amounts.</summary>
    <Fact>
    Public Sub AwardsSavedByTheReview_WithoutAnAllocation_AreListedWithTheirAmounts()
        Dim d As New SvTestData()
        Try
            For i As Integer = 0 To 1
                ' For i = 0 the row gets So_tien 2500000 and HB_HT 2000000; for i = 1 it gets
                ' So_tien 3500000 and HB_HT 3000000. Both rows get HB_CS 500000, term 2, method 1.
                UDB.Execute("INSERT INTO svDanhSachHocBong (ID_phan_bo, ID_sv, Phuong_an_xet, So_tien, Hoc_ky, Nam_hoc, HB_HT, HB_CS) VALUES (0, " &
                    d.ID_sv(i) & ", 1, " & (2500000 + i * 1000000) & ", 2, '2021-2022', " & (2000000 + i * 1000000) & ", 500000)")
            Next
            Dim dal As New DanhSachHocBong_DAL()
            Dim lop As New GarviLin.MarkCore.Entity.Lop()
            lop.ID_he = d.ID_he : lop.ID_khoa = d.ID_khoa : lop.dsID_lop = d.dsID_lop
            ' Term 2 with method 1 lists both awards, even though no svPhanBoHocBong row exists
            ' for them.
            Dim ds As DataTable = dal.Load_DanhSachSV_DaXet_HocBong(2, "2021-2022", 1, lop)
            Assert.Equal(2, ds.Rows.Count)
            ' 3000000 is the HB_HT of the i = 1 row, found by the second student's ID.
            Assert.Equal(3000000D, CDec(ds.Select("ID_sv = " & d.ID_sv(1))(0)("HB_HT")))
            ' This reads the first student's award, so the expected HB_CS is the shared 500000 and
            ' the term is 2.
            Dim hb As DataRow = dal.Load_HocBongSinhVien(d.ID_sv(0)).Rows(0)
            Assert.Equal(2, CInt(hb("Hoc_ky")))
            Assert.Equal(500000D, CDec(hb("HB_CS")))
        Finally
            ' Other awards can also carry ID_phan_bo 0, so the delete is limited to this test's
            ' two students.
            UDB.Execute("DELETE FROM svDanhSachHocBong WHERE ID_phan_bo = 0 AND ID_sv IN (" & d.ID_sv(0) & ", " & d.ID_sv(1) & ")")
            d.Remove()
        End Try
    End Sub
End Class
