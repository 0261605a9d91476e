Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class ChiTieuTuyenSinhTest
    <Fact>
    Public Sub Quotas_PerYearSystemAndMajor_CountTheirRegistrations()
        TestDatabase.Connect()
        Dim dal As New ChiTieuTuyenSinh_DAL()
        ' A random year far outside real ones keeps this quota, its applicants and its
        ' combinations apart, so row 0 of each year-filtered load is this run's.
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        ' Index 0 of the programme is used as the system id and index 2 as the major id.
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim obj As New ChiTieuTuyenSinh()
        obj.Nam_tuyen_sinh = nam : obj.ID_he = prog(0) : obj.ID_nganh = prog(2) : obj.Chi_tieu_tuyen_sinh = 120 : obj.Diem_san_xet_tuyen = 15
        Assert.False(dal.CheckExits_ChiTieuTuyenSinh(prog(0), prog(2), nam))
        Assert.Equal(1, dal.Insert_ChiTieuTuyenSinh(obj))
        Assert.True(dal.CheckExits_ChiTieuTuyenSinh(prog(0), prog(2), nam))
        obj.ID_chi_tieu_tuyen_sinh = CInt(dal.Load_ChiTieuTuyenSinh_Load_List(nam).Rows(0)("ID_chi_tieu_tuyen_sinh"))
        obj.Chi_tieu_tuyen_sinh = 150
        Assert.Equal(1, dal.Update_ChiTieuTuyenSinh(obj))
        Assert.Equal(150, CInt(dal.Load_ChiTieuTuyenSinh_Load(obj.ID_chi_tieu_tuyen_sinh).Rows(0)("Chi_tieu_tuyen_sinh")))
        ' Two applicants register for the major; one is admitted in round 1.
        UDB.Execute("INSERT INTO svHoSoTuyenSinh (Ho_ten, Nam_tuyen_sinh, Trung_tuyen, id_he_nhap_hoc, ID_nganh_nhap_hoc, Dot_xet) VALUES (N'A', " & nam & ", 1, " & prog(0) & ", " & prog(2) & ", 1), (N'B', " & nam & ", 0, NULL, NULL, NULL)")
        ' Every applicant of this year registers for the major, so two registrations exist.
        UDB.Execute("INSERT INTO svTuyenSinhDangKyXetTuyen (ID_ho_so, ID_nganh_tuyen_sinh) SELECT ID_ho_so, " & prog(2) & " FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh=" & nam)
        Dim sum As DataRow = dal.Load_ChiTieuTuyenSinh_Load_List(prog(0), nam, 1).Rows(0)
        Assert.Equal(2, CInt(sum("So_dang_ky")))
        Assert.Equal(1, CInt(sum("So_trung_tuyen")))
        ' Round 2 counts no admission, as A's Dot_xet is 1.
        Assert.Equal(0, CInt(dal.Load_ChiTieuTuyenSinh_Load_List(prog(0), nam, 2).Rows(0)("So_trung_tuyen")))
        ' The combination is inserted through another DAL and read back through this one by major
        ' and year.
        Assert.Equal(1, New TuyenSinhToHopXetTuyen_DAL().Insert_TuyenSinhToHopXetTuyen(ToHop(nam, prog(2))))
        Dim th As Integer = CInt(dal.Load_TuyenSinhToHopXetTuyen_Load_List(prog(2), nam).Rows(0)("ID_to_hop_xet_tuyen"))
        ' Sets the combination's score offset to 0.25, which the next line reads back.
        Assert.Equal(1, dal.Update_TuyenSinhToHopXetTuyen_DiemChenh(th, 0.25))
        Assert.Equal(0.25, CDbl(dal.Load_TuyenSinhToHopXetTuyen_Load_List(prog(2), nam).Rows(0)("Diem_chenh_to_hop")))
        ' Registrations are deleted before the applicants they join to, because the delete finds
        ' them through svHoSoTuyenSinh.Nam_tuyen_sinh.
        UDB.Execute("DELETE d FROM svTuyenSinhDangKyXetTuyen d INNER JOIN svHoSoTuyenSinh h ON h.ID_ho_so=d.ID_ho_so WHERE h.Nam_tuyen_sinh=" & nam)
        UDB.Execute("DELETE FROM svHoSoTuyenSinh WHERE Nam_tuyen_sinh=" & nam)
        UDB.Execute("DELETE FROM svTuyenSinhToHopXetTuyen WHERE Nam_tuyen_sinh=" & nam)
        Assert.Equal(1, dal.Delete_ChiTieuTuyenSinh(obj.ID_chi_tieu_tuyen_sinh))
        Assert.False(dal.CheckExits_ChiTieuTuyenSinh(prog(0), prog(2), nam))
    End Sub

    ''' <summary>
    ''' Builds a combination of three subjects weighted 2, 1 and 1, with the code A00 unless another
    ''' is given; it is Friend Shared so that other tests can reuse it.
    ''' </summary>
    Friend Shared Function ToHop(ByVal nam As Integer, ByVal nganh As Integer, Optional ByVal ma As String = "A00") As TuyenSinhToHopXetTuyen
        Dim obj As New TuyenSinhToHopXetTuyen()
        obj.Nam_tuyen_sinh = nam : obj.ID_nganh_tuyen_sinh = nganh : obj.Ma_to_hop = ma : obj.Ten_to_hop_xet_tuyen = "Toán, Lý, Hoá"
        obj.M1 = "Toán" : obj.HS1 = 2 : obj.M2 = "Lý" : obj.HS2 = 1 : obj.M3 = "Hoá" : obj.HS3 = 1
        Return obj
    End Function
End Class
