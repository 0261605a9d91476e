Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Files two online service requests for a fresh student that differ only in service type.
''' Processing details are recorded on the first request and both are deleted. IDs are found by
''' filtering the full list on the student.
''' </summary>
Public Class DangKyDichVuOnlineTest
    <Fact>
    Public Sub ServiceRequests_AreFiledProcessedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New DangKyDichVuOnline_DAL()
        Dim sv As Integer = StudentOfficeTestData.NewStudent(StudentOfficeTestData.NewLop(), "Quách Văn Xuân")
        Dim obj As New DangKyDichVuOnline()
        obj.ID_sv = sv : obj.ID_loai_dich_vu = 1 : obj.Ngay_dang_ky = New Date(2030, 10, 1) : obj.Ghi_chu_dich_vu = "Giấy xác nhận"
        Assert.Equal(1, dal.Insert_DangKyDichVuOnline(obj))
        obj.ID_loai_dich_vu = 2
        Assert.Equal(1, dal.Insert_DangKyDichVuOnline(obj))
        ' Sorting on service type makes rows(0) the type-1 request.
        Dim rows As DataRow() = dal.Load_DangKyDichVuOnline_List().Select("ID_sv = " & sv, "ID_loai_dich_vu")
        Assert.Equal(2, rows.Length)
        Dim id As Integer = CInt(rows(0)("ID_dang_ky_dich_vu"))
        ' The type is set back to 1 so the update keeps that request's type while adding the
        ' status, handler, date and result flag.
        obj.ID_loai_dich_vu = 1 : obj.Trang_thai_xu_ly = 2 : obj.Nguoi_xu_ly = "admin" : obj.Ngay_xu_ly = New Date(2030, 10, 3) : obj.Nhan_ket_qua = True
        Assert.Equal(1, dal.Update_DangKyDichVuOnline(obj, id))
        ' No per-ID load is used here; the row is read back by filtering the full list on its ID.
        Dim row As DataRow = dal.Load_DangKyDichVuOnline_List().Select("ID_dang_ky_dich_vu = " & id)(0)
        Assert.True(CBool(row("Nhan_ket_qua")))
        Assert.Equal("admin", row("Nguoi_xu_ly").ToString())
        For Each r As DataRow In rows
            Assert.Equal(1, dal.Delete_DangKyDichVuOnline(CInt(r("ID_dang_ky_dich_vu"))))
        Next
    End Sub
End Class
