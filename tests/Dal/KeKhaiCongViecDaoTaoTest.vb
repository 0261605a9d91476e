Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class KeKhaiCongViecDaoTaoTest
    <Fact>
    Public Sub ExamWork_IsDeclaredOncePerCourseAndFaculty()
        TestDatabase.Connect()
        Dim dal As New KeKhaiCongViecDaoTao_DAL()
        ' The school year is a fresh code and every lookup below filters on it, so only the rows
        ' made here are expected to match.
        Dim nam As String = FreshCode("")
        Dim obj As New KeKhaiCongViecDaoTao()
        obj.Hoc_ky = 1 : obj.Nam_hoc = nam : obj.ID_cong_viec = 1 : obj.ID_mon = 5 : obj.ID_khoa = 2 : obj.Ten_mon = "Giải tích"
        obj.So_lop_tc = 3 : obj.So_phong_thi = 4 : obj.Tien_ra_de = 200000 : obj.Tien_coi_thi = 300000
        ' CheckExist returns the matching row's ID for term, year, work kind, course and faculty,
        ' and 0 when nothing matches.
        Assert.Equal(0, dal.CheckExist_KeKhaiCongViecDaoTao(1, nam, 1, 5, 2))
        Assert.Equal(1, dal.Insert_KeKhaiCongViecDaoTao(obj))
        ' obj is reused with only the course changed, which gives a second row for the same
        ' faculty and work kind. Tien_cham_thi is still unset for this row.
        obj.ID_mon = 6 : obj.Ten_mon = "Đại số"
        Assert.Equal(1, dal.Insert_KeKhaiCongViecDaoTao(obj))
        Dim id As Integer = dal.CheckExist_KeKhaiCongViecDaoTao(1, nam, 1, 5, 2)
        Assert.True(id > 0)
        ' The update takes the row from its ID argument; obj.ID_cv_dt is left unset.
        obj.ID_mon = 5 : obj.Ten_mon = "Giải tích 1" : obj.Tien_cham_thi = 150000
        Assert.Equal(1, dal.Update_KeKhaiCongViecDaoTao(obj, id))
        ' Sorting on ID_mon puts course 5, the updated row, first.
        Dim rows As DataRow() = dal.Load_KeKhaiCongViecDaoTao_List().Select("Nam_hoc = '" & nam & "'", "ID_mon")
        Assert.Equal(2, rows.Length)
        Assert.Equal(150000, CInt(rows(0)("Tien_cham_thi")))
        ' The teaching DAL lists the faculty's exam work and totals it per kind of work.
        Dim gd As New KeKhaiCongViecGiangDay_DAL()
        Assert.Equal(2, gd.Load_KeKhaiCongViecThi(1, nam, 2).Rows.Count)
        Dim tong As DataTable = gd.Load_TongHopCongViecThi(1, nam, 2)
        ' Both rows share work kind 1, so they fold into one total row.
        Assert.Equal(1, tong.Rows.Count)
        Assert.Equal(6, CInt(tong.Rows(0)("So_lop_tc")))
        ' Worked total: course 5 has 200 000 + 300 000 + 150 000 = 650 000 and course 6 has 200
        ' 000 + 300 000 = 500 000, giving 1 150 000. So_lop_tc above is 3 + 3 = 6.
        Assert.Equal(1150000, CInt(tong.Rows(0)("Tong_tien")))
        For Each r As DataRow In rows
            Assert.Equal(1, dal.Delete_KeKhaiCongViecDaoTao(CInt(r("ID_cv_dt"))))
        Next
        Assert.Equal(0, dal.CheckExist_KeKhaiCongViecDaoTao(1, nam, 1, 5, 2))
    End Sub
End Class
