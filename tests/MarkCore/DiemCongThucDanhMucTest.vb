Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>
''' Takes a score formula through its life cycle with DiemCongThuc_BLL: existence check, insert,
''' lookup of its id, update, assignment to the fixture's course and programme, the symbol list,
''' evaluation and delete. The name carries data.Code so that it cannot clash with other formulas.
''' </summary>
Public Class DiemCongThucDanhMucTest
    <Fact>
    Public Sub Formula_IsListedChangedGivenToACourseAndDeleted()
        Dim data As New MarkCoreData()
        Try
            Dim bll As New DiemCongThuc_BLL(data.ID_he)
            Dim name As String = "CT " & data.Code
            ' With id 0 the name is checked against every formula. Passing the formula's own id,
            ' as below, leaves that formula out of the check.
            Assert.False(bll.CheckExist_svDiemCongThuc(0, name))
            ' Insert, Update and Delete return the number of rows they affected, so 1 means
            ' exactly one formula row.
            Assert.Equal(1, bll.Insert_DiemCongThuc(name, "(CC*10+KT*30+DiemThiLT*60)/100", "(CC+KT)/2"))
            Assert.True(bll.CheckExist_svDiemCongThuc(0, name))
            Dim list As DataView = bll.Load_DiemCongThuc()
            list.RowFilter = "Ten_cong_thuc = '" & name & "'"
            Dim id As Integer = CInt(list(0)("ID_cong_thuc"))
            ' Editing a formula under its own name is no clash.
            Assert.False(bll.CheckExist_svDiemCongThuc(id, name))
            Assert.Equal(1, bll.Update_DiemCongThuc(name, "(KT*40+DiemThiLT*60)/100", "KT", id))
            Assert.Equal(1, bll.Update_DiemCongThuc_HocPhan_CTDT(data.ID_mon, data.ID_dt, id))
            Dim courses As DataView = bll.Load_HocPhan_CTDT_CongThuc()
            courses.RowFilter = "ID_mon = " & data.ID_mon
            Assert.Equal(name, courses(0)("Ten_cong_thuc").ToString())
            Assert.Equal("(KT*40+DiemThiLT*60)/100", courses(0)("Cong_thuc_tinh_diem_TBCHP").ToString())
            ' The components of the system, plus the exam and credit symbols, each with sample value 5.
            Dim symbols As DataView = bll.Load_ThanPhanDiem_DiemCongThuc()
            symbols.RowFilter = "Ky_hieu IN ('CC', 'KT', 'DiemThiLT', 'So_hoc_trinh')"
            Assert.Equal(4, symbols.Count)
            ' Every symbol's sample value is 5, so (5*40 + 5*60) / 100 = 5.
            Assert.Equal("5", bll.Test_DiemCongThuc("(KT*40+DiemThiLT*60)/100", bll.Load_ThanPhanDiem_DiemCongThuc()))
            Assert.Equal(1, bll.Delete_DiemCongThuc(id))
            Assert.False(bll.CheckExist_svDiemCongThuc(0, name))
        Finally
            data.Remove()
        End Try
    End Sub
End Class
