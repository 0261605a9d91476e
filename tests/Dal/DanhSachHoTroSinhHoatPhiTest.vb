Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Tests monthly living-cost support on a two-student fixture. The first student gets a September
''' record with an approver and an October record without one. The unapproved, full and approved
''' lists are compared, and the September record is updated by ID. Both months are then deleted by
''' student, term, year and month, and the Finally block removes the fixture.
''' </summary>
Public Class DanhSachHoTroSinhHoatPhiTest
    <Fact>
    Public Sub MonthlySupport_IsApprovedPerStudentChangedAndRemoved()
        Dim d As New SvTestData()
        Dim dal As New DanhSachHoTroSinhHoatPhi_DAL()
        Try
            ' Before any insert, both students are unapproved for September.
            Assert.Equal(2, dal.Load_DanhSachHoTroSinhHoatPhi_ChuaDuyet_List(d.dsID_lop, 1, "2021-2022", 9).Rows.Count)
            Dim obj As New DanhSachHoTroSinhHoatPhi()
            obj.ID_sv = d.ID_sv(0) : obj.Hoc_ky = 1 : obj.Nam_hoc = "2021-2022" : obj.Thang = 9
            obj.So_tien_sinh_hoat_phi = 1490000 : obj.Nhan_tien = True : obj.Nguoi_duyet = "admin"
            Assert.False(dal.CheckExist_DanhSachHoTroSinhHoatPhi(d.ID_sv(0), 1, "2021-2022", 9))
            Assert.Equal(1, dal.Insert_DanhSachHoTroSinhHoatPhi(obj))
            ' The October record differs from September only by month and the missing approver,
            ' and the approved list below holds just one row.
            obj.Thang = 10 : obj.Nguoi_duyet = Nothing
            Assert.Equal(1, dal.Insert_DanhSachHoTroSinhHoatPhi(obj))
            Assert.True(dal.CheckExist_DanhSachHoTroSinhHoatPhi(d.ID_sv(0), 1, "2021-2022", 9))
            ' With the first student's September record present, only the second student is left
            ' unapproved for that month.
            Assert.Equal(d.ID_sv(1), CInt(dal.Load_DanhSachHoTroSinhHoatPhi_ChuaDuyet_List(d.dsID_lop, 1, "2021-2022", 9).Rows(0)("ID_sv")))
            Assert.Equal(2, dal.Load_DanhSachHoTroSinhHoatPhi_List(d.dsID_lop, 1, "2021-2022").Rows.Count)
            Assert.Equal(1, dal.Load_DanhSachHoTroSinhHoatPhi_DaDuyet_List(d.dsID_lop, 1, "2021-2022").Rows.Count)
            ' The per-student load returns both months, and filtering on Thang = 9 picks
            ' September's ID.
            Dim id As Integer = CInt(dal.Load_DanhSachHoTroSinhHoatPhi(d.ID_sv(0)).Select("Thang = 9")(0)("ID_ho_tro_SHP"))
            obj.So_tien_sinh_hoat_phi = 1000000
            Assert.Equal(1, dal.Update_DanhSachHoTroSinhHoatPhi(obj, id))
            Assert.Equal(1000000.0, CDbl(dal.Load_DanhSachHoTroSinhHoatPhi(d.ID_sv(0)).Select("Thang = 9")(0)("So_tien_sinh_hoat_phi")))
            ' Deletion is addressed by student, term, year and month rather than by ID.
            Assert.Equal(1, dal.Delete_DanhSachHoTroSinhHoatPhi(d.ID_sv(0), 1, "2021-2022", 9))
            Assert.Equal(1, dal.Delete_DanhSachHoTroSinhHoatPhi(d.ID_sv(0), 1, "2021-2022", 10))
            ' With both months deleted, the per-student load is empty.
            Assert.Equal(0, dal.Load_DanhSachHoTroSinhHoatPhi(d.ID_sv(0)).Rows.Count)
        Finally
            d.Remove()
        End Try
    End Sub
End Class
