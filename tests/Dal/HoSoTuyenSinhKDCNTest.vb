Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class HoSoTuyenSinhKDCNTest
    <Fact>
    Public Sub DeskFiles_AreNumberedCheckedEnrolledAndTransferred()
        TestDatabase.Connect()
        Dim dal As New HoSoTuyenSinhKDCN_DAL()
        Dim nam As Integer = New Random().Next(100000, 2000000000)
        ' Get_so_ho_so_sinh_ma_vach returns one row of file number and barcode per requested
        ' count, two here. For example, if these rows carry 5 and 6, a later request for one
        ' returns 7.
        Dim so As DataTable = dal.Get_so_ho_so_sinh_ma_vach(nam, 2)
        Assert.Equal(2, so.Rows.Count)
        Dim cmnd As String = FreshCode("")
        Dim ma As String = FreshCode("SV")
        Assert.False(dal.Load_HoSoTuyenSinh_KDCN_CMND_Exits(cmnd))
        For i As Integer = 0 To 1
            Dim obj As New HoSoTuyenSinhKDCN()
            obj.Ma_ho_so = FreshCode("HS") : obj.Ho_ten = "Thí sinh " & i : obj.Ngay_sinh = New Date(2012, 1, 1)
            obj.So_ho_so = so.Rows(i)("So_ho_so").ToString() : obj.Ma_vach = so.Rows(i)("Ma_vach").ToString()
            ' Only the first file gets the CMND value and the second's is empty, so the
            ' identity-card checks turn on file 0 alone.
            obj.Nam_tuyen_sinh = nam : obj.CMND = If(i = 0, cmnd, "") : obj.CreateUserName = "admin"
            Assert.Equal(1, dal.Insert_HoSoTuyenSinh_KDCN(obj))
        Next
        Assert.True(dal.Load_HoSoTuyenSinh_KDCN_CMND_Exits(cmnd))
        Assert.True(dal.CheckExist_CMND_HoSoTuyenSinh(cmnd))
        Dim list As DataTable = dal.Load_HoSoTuyenSinh_KDCN_List(nam)
        Assert.Equal(2, list.Rows.Count)
        ' The next numbers follow the ones already given.
        Assert.Equal(CInt(so.Rows(1)("So_ho_so")) + 1, CInt(dal.Get_so_ho_so_sinh_ma_vach(nam, 1).Rows(0)("So_ho_so")))
        Dim id As Integer = CInt(list.Select("Ho_ten = 'Thí sinh 0'")(0)("ID_ho_so"))
        Dim upd As New HoSoTuyenSinhKDCN()
        ' upd reuses file 0's number and card but sets a student code. No file holds that code
        ' before the update, and one does after it.
        upd.ID_ho_so = id : upd.Ma_ho_so = "X" : upd.Ho_ten = "Thí sinh 0" : upd.Nam_tuyen_sinh = nam : upd.CMND = cmnd
        upd.So_ho_so = so.Rows(0)("So_ho_so").ToString() : upd.Ma_sinh_vien = ma : upd.ModifyUserName = "admin"
        Assert.False(dal.Load_HoSoTuyenSinh_KDCN_CheckExits(ma))
        Assert.Equal(1, dal.Update_HoSoTuyenSinh_KDCN(upd))
        Assert.True(dal.Load_HoSoTuyenSinh_KDCN_CheckExits(ma))
        upd.Dia_diem_nhap_hoc = "Hội trường A" : upd.Thoi_gian_nhap_hoc = "8h 05/9"
        ' Update_HoSoTuyenSinh_NhapHoc stores the enrolment place and time from the same object,
        ' and the load by ID and year reads the place back.
        Assert.Equal(1, dal.Update_HoSoTuyenSinh_NhapHoc(upd))
        Assert.Equal("Hội trường A", dal.Load_HoSoTuyenSinh_KDCN_Load(id, nam).Rows(0)("Dia_diem_nhap_hoc").ToString())
        ' The statistics for today's range count both files inserted during this run.
        Assert.Equal(2, CInt(dal.ThongKe_HoSoTuyenSinh_KDCN(nam, Date.Today, Date.Today).Rows(0)("So_ho_so")))
        ' The withdrawn file leaves the identity-card check; the student code makes the other one enrolled.
        Dim other As Integer = CInt(list.Select("Ho_ten = 'Thí sinh 1'")(0)("ID_ho_so"))
        ' The withdrawal flag is set on file 1 only, and the date argument is Nothing.
        Assert.Equal(1, dal.Update_HoSoTuyenSinh_RutHoSo(True, other, Nothing, nam))
        ' Transferring by file number moves file 0 into student records. The new row carries the
        ' student code and a student ID, which the receipt checks and cleanup use.
        Dim moved As DataTable = dal.Transfer_HoSoTuyenSinh_KDCN_SoHS(nam, so.Rows(0)("So_ho_so").ToString())
        Assert.Equal(ma, moved.Rows(0)("Ma_sv").ToString())
        ' With file 0 already moved and file 1 withdrawn, a year-wide transfer finds no rows.
        Assert.Equal(0, dal.Transfer_HoSoTuyenSinh_KDCN(nam).Rows.Count)
        Assert.False(dal.CheckExist_DaDongTienNhapHoc(ma))
        ' A receipt row for the moved student's ID turns the paid-enrolment check from False to
        ' True. The receipt and the student row are removed before the files.
        UDB.Execute("INSERT INTO svBienLaiThu (ID_sv, Ngay_thu) VALUES (" & CInt(moved.Rows(0)("ID_sv")) & ", NOW())")
        Assert.True(dal.CheckExist_DaDongTienNhapHoc(ma))
        UDB.Execute("DELETE FROM svBienLaiThu WHERE ID_sv=" & CInt(moved.Rows(0)("ID_sv")))
        UDB.Execute("DELETE FROM svHoSoSinhVien WHERE ID_sv=" & CInt(moved.Rows(0)("ID_sv")))
        Assert.Equal(1, dal.Delete_HoSoTuyenSinh_KDCN(id))
        Assert.Equal(1, dal.Delete_HoSoTuyenSinh_KDCN(other))
        Assert.False(dal.CheckExist_CMND_HoSoTuyenSinh(cmnd))
    End Sub

    <Fact>
    Public Sub EnrolmentPlaces_AreAddedAndChanged()
        TestDatabase.Connect()
        Dim dal As New HoSoTuyenSinhKDCN_DAL()
        Dim name As String = FreshCode("Cơ sở ")
        ' A FreshCode place name lets the new row be found in the list. Its ID drives the update
        ' and the direct delete at the end.
        Assert.Equal(1, dal.Insert_DiaDiemNhapHoc_KDCN(name, "Số 1 Đại Cồ Việt", "7h30"))
        Dim id As Integer = CInt(dal.Load_DiaDiemNhapHoc_KDCN_List().Select("Dia_diem_nhap_hoc = '" & name & "'")(0)("ID_dia_diem_nhap_hoc"))
        Assert.Equal(1, dal.Update_DiaDiemNhapHoc_KDCN(id, name, "Số 2 Đại Cồ Việt", "8h00"))
        Assert.Equal("8h00", dal.Load_DiaDiemNhapHoc_KDCN_List().Select("ID_dia_diem_nhap_hoc = " & id)(0)("Thoi_gian_nhap_hoc").ToString())
        ' GET_MA_HO_SO only needs to return a positive file code, and its exact value is not
        ' checked.
        Assert.True(CInt(dal.GET_MA_HO_SO().Rows(0)("Ma_ho_so")) > 0)
        UDB.Execute("DELETE FROM svDiaDiemNhapHoc WHERE ID_dia_diem_nhap_hoc=" & id)
    End Sub
End Class
