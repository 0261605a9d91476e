Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class DanhSachNganh2Test
    <Fact>
    Public Sub SecondMajorStudents_AreEnrolledMovedStoppedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DanhSachNganh2_DAL()
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim lop As Integer = StudentOfficeTestData.NewLop(prog)
        Dim sv As Integer = StudentOfficeTestData.NewStudent(lop, "Trịnh Văn Vũ")
        ' Two programmes of the specialisation, for the 2030 and 2031 cohorts.
        For Each k As Integer In {2030, 2031}
            ' The programme rows take prog(0) as ID_he, prog(2) as ID_nganh and prog(3) as
            ' ID_chuyen_nganh, with k as Khoa_hoc.
            UDB.Execute("INSERT INTO svChuongTrinhDaoTao (ID_he, Khoa_hoc, ID_nganh, ID_chuyen_nganh, Ten_chuong_trinh) VALUES (" &
                        prog(0) & "," & k & "," & prog(2) & "," & prog(3) & ", N'Chương trình " & k & "')")
        Next
        ' Get_IDDT takes the same values in the order specialisation, cohort, ID_he, and so finds
        ' one programme per cohort.
        Dim dt1 As Integer = CInt(dal.Get_IDDT(prog(3), 2030, prog(0)).Rows(0)("ID_dt"))
        Dim dt2 As Integer = CInt(dal.Get_IDDT(prog(3), 2031, prog(0)).Rows(0)("ID_dt"))
        ' With an empty first argument and this major and specialisation, both new programmes are
        ' listed.
        Assert.Equal(2, dal.Load_ChuongTrinhNganh2_List("", prog(2), prog(3)).Rows.Count)
        Dim obj As New DanhSachNganh2()
        obj.ID_sv = sv : obj.ID_dt2 = dt1 : obj.Hoc_ky = 1 : obj.Nam_hoc = "2030-2031" : obj.So_qd = "7/QĐ" : obj.Ngay_qd = New Date(2030, 9, 1)
        Assert.Equal(1, dal.Insert_svDanhSachNganh2(obj))
        Dim listed As DataTable = dal.Load_DanhSachSinhVienNganh2_List(dt1)
        Assert.Equal(1, listed.Rows.Count)
        ' The value saved as So_qd comes back in the column So_QD.
        Assert.Equal("7/QĐ", listed.Rows(0)("So_QD").ToString())
        Assert.Equal("2030-2031", listed.Rows(0)("Nam_hoc").ToString())
        ' The student is moved from dt1 to dt2 with cohort 2031, so dt1's list becomes empty.
        Assert.True(dal.Update_ID_dt2(sv, dt1, dt2, 2031))
        Assert.Equal(0, dal.Load_DanhSachSinhVienNganh2_List(dt1).Rows.Count)
        ' The flag is set on the row now keyed by the student and dt2; one row is expected to
        ' change.
        Assert.Equal(1, dal.Update_SinhVienNganh2_NgungHoc(sv, dt2, True))
        obj.ID_dt2 = dt2 : obj.Noi_dung = "Chuyển khoá"
        ' The object now carries dt2, and dt2 is also passed as the key, so the new Noi_dung lands
        ' on the moved row.
        Assert.Equal(1, dal.Update_DanhSachNganh2(obj, dt2))
        ' The list of all second-major students is filtered to this student to read the note back.
        Dim row As DataRow = dal.Load_DanhSachSinhVienNganh2_List_All().Select("ID_sv = " & sv)(0)
        Assert.Equal("Chuyển khoá", row("Noi_dung").ToString())
        Assert.Equal(1, dal.Update_SinhVienNganh2_ThoiHoc(sv, dt2, True))
        ' After removal, dt2 has no students left either.
        Assert.Equal(1, dal.Delete_svDanhSachNganh2(sv, dt2))
        Assert.Equal(0, dal.Load_DanhSachSinhVienNganh2_List(dt2).Rows.Count)
    End Sub

    <Fact>
    Public Sub OnlineSignUpPeriods_AreOpenedClosedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DanhSachNganh2_DAL()
        ' FreshCode gives a per-run year string, and the random loai keeps this period apart in
        ' the list queries.
        Dim nam As String = FreshCode("")
        Dim loai As Integer = New Random().Next(1000000, 2000000000)
        ' The period is created for term 1 with Cho_dang_ky True, as the next line checks.
        Assert.Equal(1, dal.Insert_DanhSachNganh2QuyDinhDangKy(1, nam, New Date(2030, 9, 1), New Date(2030, 9, 30), 2028, 2030, True, loai))
        Assert.True(CBool(dal.Load_DanhSachNganh2QuyDinhDangKy_List(loai).Rows(0)("Cho_dang_ky")))
        ' Opening another term of the same year shuts this period.
        dal.Update_DanhSachNganh2QuyDinhDangKy_TrangThai(2, nam)
        ' The list is read by loai, and the term-1 period is now closed.
        Assert.False(CBool(dal.Load_DanhSachNganh2QuyDinhDangKy_List(loai).Rows(0)("Cho_dang_ky")))
        ' The delete uses the same term, year and loai it was created with, after which the list
        ' is empty.
        Assert.Equal(1, dal.Delete_DanhSachNganh2QuyDinhDangKy(1, nam, loai))
        Assert.Equal(0, dal.Load_DanhSachNganh2QuyDinhDangKy_List(loai).Rows.Count)
    End Sub
End Class
