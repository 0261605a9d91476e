Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class MucHocPhiTinChiHocPhanTest
    <Fact>
    Public Sub CourseFees_AreAddedCheckedChangedCopiedAndRemoved()
        ' d.Code is reused as Nam_hoc, so the Finally block can delete every fee row this test
        ' writes with one filter on that value.
        Dim d As New SvTestData()
        Dim dal As New MucHocPhiTinChiHocPhan_DAL()
        Dim namHoc As String = d.Code
        ' Try/Finally makes the cleanup run even when an assertion fails partway through.
        Try
            Assert.Single(dal.Load_DanhMucHeDaoTao_List().Select("ID_he = " & d.ID_he))
            Assert.Equal(2, dal.Load_DanhMucKhoaHoc_List(d.ID_he).Rows.Count)
            ' The fee type is inserted with raw SQL using d.Code as its code, then its ID is found
            ' through the DAL list by that code.
            UDB.Execute("INSERT INTO svDoiTuongHocPhi (Ma_doi_tuong_hoc_phi, Doi_tuong_hoc_phi) VALUES ('" & d.Code & "', 'Chính quy')")
            Dim dt As Integer = CInt(dal.Load_DanhMucDoiTuongHocPhi_List().Select("Ma_doi_tuong_hoc_phi = '" & d.Code & "'")(0)("ID_doi_tuong_hoc_phi"))
            For mon As Integer = 1 To 2
                Dim obj As New MucHocPhiTinChiHocPhan()
                obj.Hoc_ky = 1 : obj.Nam_hoc = namHoc : obj.ID_he = d.ID_he : obj.Dot = 1 : obj.ID_doi_tuong_hoc_phi = dt
                obj.ID_mon = mon : obj.So_tien_hoc_di = 350000 : obj.So_tien_hoc_lai = 400000
                ' The key arguments go in the order semester, year, system, round, fee type,
                ' course. Update and Delete take the same order.
                Assert.False(dal.CheckExist_MucHocPhiTinChiHocPhan(1, namHoc, d.ID_he, 1, dt, mon))
                Assert.Equal(1, dal.Insert_MucHocPhiTinChiHocPhan(obj))
            Next
            Assert.True(dal.CheckExist_MucHocPhiTinChiHocPhan(1, namHoc, d.ID_he, 1, dt, 2))
            Dim upd As New MucHocPhiTinChiHocPhan()
            upd.So_tien_hoc_di = 380000 : upd.So_tien_hoc_lai = 420000
            ' upd carries only the two amounts; the row to change is chosen by the key arguments.
            Assert.Equal(1, dal.Update_MucHocPhiTinChiHocPhan(upd, 1, namHoc, d.ID_he, 1, dt, 2))
            ' The list takes a different order: semester, year, round, system, fee type. Here 1 is
            ' the round and d.ID_he the system.
            Assert.Equal(380000, CInt(dal.Load_MucHocPhiTinChiHocPhan_List(1, namHoc, 1, d.ID_he, dt).Select("ID_mon = 2")(0)("So_tien_hoc_di")))
            ' Semester 1 is copied to semester 2 of the same year. Both rows appear under round 1
            ' and none under round 2, so the round is kept.
            dal.Coppy_MucHocPhiTinChiHocPhan(1, namHoc, 2, namHoc)
            Assert.Equal(2, dal.Load_MucHocPhiTinChiHocPhan_List(2, namHoc, 1, d.ID_he, dt).Rows.Count)
            Assert.Equal(0, dal.Load_MucHocPhiTinChiHocPhan_List(2, namHoc, 2, d.ID_he, dt).Rows.Count)
            Assert.Equal(1, dal.Delete_MucHocPhiTinChiHocPhan(1, namHoc, d.ID_he, 1, dt, 1))
            Assert.False(dal.CheckExist_MucHocPhiTinChiHocPhan(1, namHoc, d.ID_he, 1, dt, 1))
        Finally
            ' Deleting by Nam_hoc removes the semester 1 rows and the copied semester 2 rows
            ' together.
            UDB.Execute("DELETE FROM svMucHocPhiTinChiHocPhan WHERE Nam_hoc = '" & namHoc & "'")
            UDB.Execute("DELETE FROM svDoiTuongHocPhi WHERE Ma_doi_tuong_hoc_phi = '" & d.Code & "'")
            d.Remove()
        End Try
    End Sub
End Class
