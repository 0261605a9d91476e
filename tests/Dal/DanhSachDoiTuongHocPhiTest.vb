Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests the tuition-group list on a two-student fixture. Raw SQL adds a fee group and places the
''' second student on a second-major list. The first student gets the group for term 1 through the
''' main list, and the second through the second-major path. Term 1 is then copied to term 2, and
''' the Finally block removes everything keyed by the fixture's code even when an assertion fails.
''' </summary>
Public Class DanhSachDoiTuongHocPhiTest
    <Fact>
    Public Sub TuitionGroups_ForBothMajors_AreSetListedCopiedAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachDoiTuongHocPhi_DAL()
        ' The fixture code also serves as the school year, and the second-major list ID is the
        ' second class ID plus 900000000.
        Dim namHoc As String = d.Code, dsID_dt As String = CStr(d.ID_lop(1) + 900000000)
        Try
            UDB.Execute("INSERT INTO svDoiTuongHocPhi (Ma_doi_tuong_hoc_phi, Doi_tuong_hoc_phi) VALUES ('" & d.Code & "', 'Miễn 50%')")
            ' Only the second student is placed on this second-major list.
            UDB.Execute("INSERT INTO svDanhSachNganh2 (ID_sv, ID_dt) VALUES (" & d.ID_sv(1) & ", " & dsID_dt & ")")
            Dim nhom As Integer = CInt(dal.Load_DanhMucDoiTuongHocPhi_List().Select("Ma_doi_tuong_hoc_phi = '" & d.Code & "'")(0)("ID_doi_tuong_hoc_phi"))
            Assert.NotNull(dal.Load_DanhMucDoiTuongChinhSach_List())
            ' Before any assignment, both fixture students are listed as undetermined for term 1.
            Assert.Equal(2, dal.Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_List(1, namHoc, d.dsID_lop).Rows.Count)
            Dim obj As New DanhSachDoiTuongHocPhi()
            obj.ID_sv = d.ID_sv(0) : obj.Hoc_ky = 1 : obj.Nam_hoc = namHoc : obj.ID_lop = d.ID_lop(0) : obj.ID_doi_tuong_hoc_phi = nhom
            Assert.False(dal.CheckExist_DanhSachDoiTuongHocPhi(d.ID_sv(0), 1, namHoc))
            Assert.Equal(1, dal.Insert_DanhSachDoiTuongHocPhi(obj))
            Assert.True(dal.CheckExist_DanhSachDoiTuongHocPhi(d.ID_sv(0), 1, namHoc))
            ' A second insert for the same student, term and year must throw.
            Assert.ThrowsAny(Of Exception)(Sub() dal.Insert_DanhSachDoiTuongHocPhi(obj))
            ' Updating with the same values by the student, term and year key still reports one
            ' row.
            Assert.Equal(1, dal.Update_DanhSachDoiTuongHocPhi(obj, d.ID_sv(0), 1, namHoc))
            Assert.Equal("Miễn 50%", dal.Load_DanhSachDoiTuongHocPhi_List(1, namHoc, d.dsID_lop).Rows(0)("Doi_tuong_hoc_phi"))
            ' Once the first student is assigned, one student in the classes is still
            ' undetermined, and the second-major list shows its one unassigned student.
            Assert.Equal(1, dal.Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_List(1, namHoc, d.dsID_lop).Rows.Count)
            Assert.Equal(1, dal.Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_Nganh2_List(1, namHoc, dsID_dt).Rows.Count)
            ' No return value is checked; the second-major lists that follow verify the effect.
            dal.Update_DanhSachDoiTuongHocPhi_Nganh2(obj, d.ID_sv(1), 1, namHoc)
            Assert.Equal(0, dal.Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_Nganh2_List(1, namHoc, dsID_dt).Rows.Count)
            Assert.Equal(d.ID_sv(1), CInt(dal.Load_DanhSachDoiTuongHocPhi_Nganh2_List(1, namHoc, dsID_dt).Rows(0)("ID_sv")))
            ' The main list still shows one row after the second-major assignment.
            Assert.Equal(1, dal.Load_DanhSachDoiTuongHocPhi_List(1, namHoc, d.dsID_lop).Rows.Count)
            ' Copies term 1 of namHoc into term 2 of the same year, after which term 2 lists one
            ' row for the classes.
            dal.Coppy_DanhSachDoiTuongHocPhi(1, namHoc, 2, namHoc)
            Assert.Equal(1, dal.Load_DanhSachDoiTuongHocPhi_List(2, namHoc, d.dsID_lop).Rows.Count)
            Assert.Equal(1, dal.Delete_DanhSachDoiTuongHocPhi(d.ID_sv(0), 1, namHoc))
            Assert.False(dal.CheckExist_DanhSachDoiTuongHocPhi(d.ID_sv(0), 1, namHoc))
        Finally
            ' Cleanup deletes by the year string, which covers both the term 1 and the copied term
            ' 2 rows.
            UDB.Execute("DELETE FROM svDanhSachDoiTuongHocPhi WHERE Nam_hoc = '" & namHoc & "'")
            UDB.Execute("DELETE FROM svDanhSachNganh2 WHERE ID_sv = " & d.ID_sv(1))
            UDB.Execute("DELETE FROM svDoiTuongHocPhi WHERE Ma_doi_tuong_hoc_phi = '" & d.Code & "'")
            d.Remove()
        End Try
    End Sub
End Class
