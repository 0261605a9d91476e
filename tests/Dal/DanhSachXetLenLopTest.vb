Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class DanhSachXetLenLopTest
    <Fact>
    Public Sub Decision_WithAWithdrawalAndAClassChange_IsAddedListedChangedAndRemoved()
        Dim d As New SvTestData()
        Try
            Dim dal As New DanhSachXetLenLop_DAL()
            Dim qd As New DanhSachXetLenLop()
            ' The decision number is d.Code, so the check by number is false until this run
            ' inserts it.
            qd.Hoc_ky = 1 : qd.Nam_hoc = "2021-2022" : qd.So_qd = d.Code : qd.Ngay_qd = New Date(2021, 12, 1)
            qd.Loai_qd = 1 : qd.Ly_do = "Thôi học" : qd.UserName = "test"
            Assert.False(dal.Check_QuyetDinhThoiHoc(d.Code))
            ' The insert returns the new decision ID, which keys the detail rows below.
            qd.ID_qd = dal.Insert_QuyetDinhThoiHoc(qd)
            Assert.True(qd.ID_qd > 0)
            Assert.True(dal.Check_QuyetDinhThoiHoc(d.Code))
            qd.ID_sv = d.ID_sv(0) : qd.ID_lop_cu = d.ID_lop(0)
            ' The first student is attached as a withdrawal from the first class.
            Assert.Equal(1, dal.Insert_QuyetDinhThoiHocChiTiet(qd, True, False, False))
            ' The same object is reused for the second student with Loai_qd 2, moving from the
            ' second class to the first.
            qd.ID_sv = d.ID_sv(1) : qd.ID_lop_cu = d.ID_lop(1) : qd.ID_lop_moi = d.ID_lop(0) : qd.Loai_qd = 2
            Assert.Equal(1, dal.Insert_QuyetDinhChuyenLopChiTiet(qd))
            Assert.True(dal.Check_QuyetDinhThoiHocChiTiet(d.ID_sv(1), qd.ID_qd))
            ' Adding the same student to the same decision again is expected to throw.
            Assert.ThrowsAny(Of Exception)(Sub() dal.Insert_QuyetDinhChuyenLopChiTiet(qd))
            Dim dt As DataTable = dal.Load_QuyetDinhThoiHoc_List(d.dsID_lop)
            Assert.Equal(2, dt.Rows.Count)
            ' The test expects the first class's name to be d.Code followed by "0".
            Assert.Equal(d.Code & "0", dt.Select("ID_sv = " & d.ID_sv(1))(0)("Ten_lop_moi"))
            qd.Ly_do = "Đã sửa"
            Assert.Equal(1, dal.Update_QuyetDinhThoiHoc(qd, qd.ID_qd))
            qd.ID_lop_moi = d.ID_lop(1)
            ' The move target changes to the second class, for this decision and student.
            Assert.Equal(1, dal.Update_QuyetDinhThoiHocChiTiet(qd, qd.ID_qd, d.ID_sv(1)))
            ' Only the first student's detail row is deleted.
            Assert.Equal(1, dal.Delete_QuyetDinhThoiHocChiTiet(qd.ID_qd, d.ID_sv(0), d.ID_lop(0), 1))
            Assert.False(dal.Check_QuyetDinhThoiHocChiTiet(d.ID_sv(0), qd.ID_qd))
            ' Once the decision itself is deleted, neither the check nor the class list finds it.
            dal.Delete_QuyetDinhThoiHoc(qd.ID_qd)
            Assert.False(dal.Check_QuyetDinhThoiHoc(d.Code))
            Assert.Equal(0, dal.Load_QuyetDinhThoiHoc_List(d.dsID_lop).Rows.Count)
        Finally
            d.Remove()
        End Try
    End Sub
End Class
