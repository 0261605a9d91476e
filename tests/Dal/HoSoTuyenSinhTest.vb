Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class HoSoTuyenSinhTest
    ''' <summary>
    ''' File builds an applicant for the given year, name and CMND. It sets a FreshCode file code, a
    ''' set birth date and current intake and audit stamps, and callers adjust the rest.
    ''' </summary>
    Private Shared Function File(ByVal nam As Integer, ByVal ten As String, ByVal cmnd As String) As HoSoTuyenSinh
        Dim obj As New HoSoTuyenSinh()
        obj.Ma_ho_so = FreshCode("HS") : obj.Ho_ten = ten : obj.Ngay_sinh = New Date(2012, 3, 4) : obj.CMND = cmnd
        obj.Nam_tuyen_sinh = nam : obj.Ngay_tiep_nhan = Date.Today : obj.CreateDate = Date.Now : obj.ModifyDate = Date.Now
        Return obj
    End Function

    <Fact>
    Public Sub Applicants_AreScoredAcceptedAndTransferredIntoStudentRecords()
        TestDatabase.Connect()
        Dim dal As New HoSoTuyenSinh_DAL()
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Assert.Equal(1, dal.Insert_HoSoTuyenSinh(File(nam, "Hà Văn Bắc", FreshCode(""))))
        Assert.Equal(1, dal.Insert_HoSoTuyenSinh(File(nam, "Giang Thị Cúc", "")))
        Dim list As DataTable = dal.Load_HoSoTuyenSinh_List(nam)
        Assert.Equal(2, list.Rows.Count)
        Dim f1 As Integer = CInt(list.Select("Ho_ten = 'Hà Văn Bắc'")(0)("ID_ho_so"))
        Dim f2 As Integer = CInt(list.Select("Ho_ten = 'Giang Thị Cúc'")(0)("ID_ho_so"))
        Assert.True(dal.CheckExist_HoSoTuyenSinh(f1))
        ' The update object is rebuilt by File with an empty CMND and a note, and the key argument
        ' writes it onto f1.
        Dim upd As HoSoTuyenSinh = File(nam, "Hà Văn Bắc", "") : upd.Ghi_chu_tuyen_sinh = "Đủ hồ sơ"
        Assert.Equal(1, dal.Update_HoSoTuyenSinh(upd, f1))
        ' Each applicant registers one choice of the programme's major.
        For Each f As Integer In {f1, f2}
            ' Each row is choice 1 in round 1 for prog(2). The round number matters when round 1
            ' is cancelled below.
            UDB.Execute("INSERT INTO svTuyenSinhDangKyXetTuyen (ID_ho_so, Nguyen_vong, ID_nganh_tuyen_sinh, Dot_xet) VALUES (" & f & ", 1, " & prog(2) & ", 1)")
        Next
        Dim reg As DataTable = dal.Load_TuyenSinhDangKyXetTuyen_List(nam)
        Assert.Equal(2, reg.Rows.Count)
        Dim r1 As Integer = CInt(reg.Select("ID_ho_so = " & f1)(0)("ID_tuyen_sinh_dang_ky_xet_tuyen"))
        ' diem carries the three scores and the total. Update_TuyenSinhDangKyXetTuyen_KetQuaDiem
        ' writes them to registration r1 (f1's), after which exactly one registration shows the
        ' total 24.5.
        Dim diem As HoSoTuyenSinh = File(nam, "", "") : diem.Diem1 = 8 : diem.Diem2 = 7 : diem.Diem3 = 9 : diem.Tong_diem_xet_tuyen = 24.5
        Assert.Equal(1, dal.Update_TuyenSinhDangKyXetTuyen_KetQuaDiem(diem, r1))
        Assert.Equal(1, dal.Load_HoSoTuyenSinh_XetTuyen_NguyenVong_DangKy(nam).Select("Tong_diem_xet_tuyen = 24.5").Length)
        ' The applicants are accepted by different routes: f1 through its registration ID under
        ' prog(0), f2 directly with two numeric arguments of 1. Both then show as accepted into
        ' major prog(2).
        dal.Update_HoSoTuyenSinh_ThiSinh_TrungTuyen_ID(prog(0), r1.ToString())
        dal.Update_Approved_HoSoTuyenSinh(f2, 1, 1)
        Assert.Equal(2, dal.Load_HoSoTuyenSinh_List(nam).Select("Trung_tuyen = True AND ID_nganh_nhap_hoc = " & prog(2)).Length)
        ' Cancelling round 1 of the system clears only f1, whose acceptance came with its round.
        Assert.Equal(1, dal.HuyKetQua_HoSoTuyenSinh_ThiSinh_TrungTuyen(nam, prog(0), 1))
        ' Only f2, still accepted, has its fee marked paid, and the transfer then moves exactly
        ' that applicant into student records.
        Assert.Equal(1, dal.Update_HoSoTuyenSinh_NopLePhi(f2, True))
        Dim moved As DataTable = dal.Transfer_HoSoTuyenSinh(nam)
        Assert.Equal(1, moved.Rows.Count)
        Assert.Equal("Giang Thị Cúc", moved.Rows(0)("Ho_ten").ToString())
        ' A second transfer for the year returns nothing, so a moved applicant is not moved twice.
        Assert.Equal(0, dal.Transfer_HoSoTuyenSinh(nam).Rows.Count)
        Assert.Equal(nam, CInt(dal.GET_LIST_YEAR().Select("Nam_tuyen_sinh = " & nam)(0)(0)))
        ' The student row created by the transfer is deleted directly, before the applicant files.
        UDB.Execute("DELETE FROM svHoSoSinhVien WHERE ID_sv=" & CInt(moved.Rows(0)("ID_sv")))
        Assert.True(dal.Delete_HoSoTuyenSinh(f1) > 0)
        Assert.True(dal.Delete_HoSoTuyenSinh(f2) > 0)
        Assert.False(dal.CheckExist_HoSoTuyenSinh(f1))
        ' Deleting the applicant files also clears their registrations, as the empty registration
        ' list for the year shows.
        Assert.Equal(0, dal.Load_TuyenSinhDangKyXetTuyen_List(nam).Rows.Count)
    End Sub

    <Fact>
    Public Sub AdmissionMethods_AreKeyedByYearSystemAndSpecialisation()
        TestDatabase.Connect()
        Dim dal As New HoSoTuyenSinh_DAL()
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        ' Methods are keyed by year, system and specialisation, so (1, 2) and (1, 3) under the
        ' same year are two separate rows.
        Assert.False(dal.CheckExist_svXetTuyenSinh(nam, 1, 2))
        Assert.Equal(1, dal.Insert_XetTuyenSinh(nam, 1, 2, "Xét học bạ", 18))
        Assert.Equal(1, dal.Insert_XetTuyenSinh(nam, 1, 3, "Thi tuyển", 15))
        Assert.True(dal.CheckExist_svXetTuyenSinh(nam, 1, 2))
        ' Only the (1, 2) key is updated. Sorting the year's rows by specialisation puts it first,
        ' which is why rows(0) holds the new method.
        Assert.Equal(1, dal.Update_XetTuyenSinh(nam, 1, 2, "Xét điểm thi", 20))
        Dim rows As DataRow() = dal.Load_XetTuyenSinh_List().Select("Nam_tuyen_sinh = " & nam, "ID_chuyen_nganh")
        Assert.Equal(2, rows.Length)
        Assert.Equal("Xét điểm thi", rows(0)("Hinh_thuc_xet_tuyen").ToString())
        UDB.Execute("DELETE FROM svXetTuyenSinh WHERE Nam_tuyen_sinh=" & nam)
    End Sub
End Class
