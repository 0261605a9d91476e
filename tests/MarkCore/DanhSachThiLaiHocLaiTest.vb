Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>
''' Tests the resit, re-study, barred and improvement lists DiemMonHoc builds for one class, over
''' three students' course grades set up by Lists. The second test allows two resits, which shows
''' that a second failure then still counts as a resit rather than a re-study.
''' </summary>
Public Class DanhSachThiLaiHocLaiTest
    ''' <summary>Student 1 failed the course once, student 2 failed both sittings, student 3 passed but was barred this term.</summary>
    Private Shared Function Lists(ByVal data As MarkCoreData) As Lop
        data.AddCourseGrades(0, data.ID_mon, 3)
        ' The extra value gives student 1 a second failing grade, which puts the student on the
        ' re-study list instead of the resit list.
        data.AddCourseGrades(1, data.ID_mon, 3, 3.5)
        Dim passed As Integer = data.AddCourseGrades(2, data.ID_mon, 7.5)
        ' The bar is written for the passed student in term 1 of the fixture year, which is the
        ' term the barred lists query.
        GarviLin.Machine.UDB.Execute("INSERT INTO svDiemKhongThi (ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt, Ly_do_kt, Ky_hieu_khong_thi) VALUES (" &
                                     passed & ", 1, 1, '" & MarkCoreData.Nam_hoc & "', 'Nghỉ quá 20% số tiết', 'K')")
        Dim lop As New Lop()
        ' dsID_lop is a comma list of class ids; here it holds the fixture's single class.
        lop.ID_he = data.ID_he : lop.dsID_lop = data.ID_lop.ToString()
        Return lop
    End Function

    <Fact>
    Public Sub ResitReStudyAndNotEligibleLists_NameTheRightStudents()
        Dim data As New MarkCoreData()
        Try
            Dim lop As Lop = Lists(data)
            Dim dm As New DiemMonHoc(data.ID_he)
            ' True asks for the resit list and False for the re-study list, as the two calls show.
            Dim resit As DataView = dm.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(lop, True)
            Assert.Equal(data.ID_sv(0), CInt(Assert.Single(resit.Cast(Of DataRowView)())("ID_sv")))
            Dim restudy As DataView = dm.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(lop, False)
            Assert.Equal(data.ID_sv(1), CInt(Assert.Single(restudy.Cast(Of DataRowView)())("ID_sv")))
            Dim barred As DataView = dm.Load_DanhSachHocPhanKhongDuDieuKienThiChiTietNhieuMon(1, MarkCoreData.Nam_hoc, lop, 0)
            Assert.Equal(data.ID_sv(2), CInt(Assert.Single(barred.Cast(Of DataRowView)())("ID_sv")))
            ' The summary counts the one barred student as So_sv = 1 in its first row.
            Assert.Equal(1, CInt(dm.Load_DanhSachHocPhanKhongDuDieuKienThiTongHop(1, MarkCoreData.Nam_hoc, lop, 0)(0)("So_sv")))
            ' Only the student who passed may sit again to improve.
            Dim improve As DataView = dm.Load_DanhSachHocPhan_ThiCaiThien_ChiTietNhieuMon(lop, 4, 1)
            Assert.Equal(data.ID_sv(2), CInt(Assert.Single(improve.Cast(Of DataRowView)())("ID_sv")))
        Finally
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub WithTwoResitsAllowed_ASecondFailureStillGivesAResit()
        Dim data As New MarkCoreData()
        Try
            Dim lop As Lop = Lists(data)
            Dim dm As New DiemMonHoc(data.ID_he)
            ' Once two resits are allowed, student 1's second failure still qualifies for a resit,
            ' so both failures are resits and nobody re-studies.
            dm.QuyChe.So_lan_thi_lai = 2
            Dim resit As DataView = dm.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(lop, True)
            Assert.Equal(2, resit.Count)
            Assert.Equal(0, dm.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(lop, False).Count)
        Finally
            data.Remove()
        End Try
    End Sub
End Class
