Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Runs against a live database. It builds a faculty, lecturer, room and credit class, plus one
''' regular timetable entry for Monday (Thu 2), periods 1-3. It then records a cancellation on a
''' Monday and a make-up on the Friday of that week, and checks the clash checks, pairing, lists,
''' editing and deletion around those two records.
''' </summary>
Public Class SukiensTinChiDoiBuGioTest
    ''' <summary>
    ''' Builds a record that always covers periods 1-3. The tests pass dayBu False for the cancelled
    ''' Monday session and True for the Friday make-up.
    ''' </summary>
    Private Function Session(ByVal ltc As Integer, ByVal phong As Integer, ByVal gv As Integer, ByVal ngay As Date, ByVal dayBu As Boolean) As SukiensTinChiDoiBuGio
        Dim obj As New SukiensTinChiDoiBuGio()
        obj.ID_lop_tc = ltc : obj.ID_phong = phong : obj.ID_cb = gv : obj.Ngay_doi_bu_gio = ngay
        obj.Tu_tiet = 1 : obj.Den_tiet = 3 : obj.Day_bu = dayBu : obj.DateModify = Date.Now : obj.UserName = "test"
        Return obj
    End Function

    <Fact>
    Public Sub CancelledAndMadeUpSessions_AreRecordedPairedListedAndCheckedForClashes()
        TestDatabase.Connect()
        Dim khoa As Integer = NewProgramme()(1)
        Dim gv As Integer = NewGiaoVien(khoa)
        Dim phong As Integer = NewPhong()
        Dim ltc As Integer = NewLopTinChi(NewMon(), 1, "2030-2031", gv, 20301)
        ' Regular session: Monday (Thu 2) periods 1-3 in the room through the term
        UDB.Execute("INSERT INTO tkbSukiensTinChi (ID_lop_tc, Thu, Tu_tiet, Den_tiet, ID_phong, Tu_ngay_sk, Den_ngay_sk) VALUES (" & ltc & ", 2, 1, 3, " & phong & ", '2030-09-01', '2030-12-31')")
        Dim monday As New Date(2030, 10, 7), friday As New Date(2030, 10, 11)
        Dim dal As New SukiensTinChiDoiBuGio_DAL()
        ' With nothing recorded yet, the regular Monday session clashes for both the lecturer and
        ' the room, because periods 2-3 overlap its periods 1-3.
        Assert.Equal(1, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichGiangVien(gv, monday, 2, 2, 3))
        Assert.Equal(1, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichPhongHoc(phong, monday, 2, 2, 3))
        Assert.Equal(1, dal.Insert_SukiensTinChiDoiBuGio(Session(ltc, phong, gv, monday, False)))
        Assert.Equal(0, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichGiangVien(gv, monday, 2, 2, 3))   ' cancelled that day
        ' Friday (Thu 6) has no regular session, so the room is free until the make-up is
        ' recorded.
        Assert.Equal(0, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichPhongHoc(phong, friday, 6, 1, 3))
        Assert.Equal(1, dal.Insert_SukiensTinChiDoiBuGio(Session(ltc, phong, gv, friday, True)))
        ' The make-up holds periods 1-3, so asking for periods 2-4 overlaps it by two periods and
        ' gives a room clash.
        Assert.Equal(1, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichPhongHoc(phong, friday, 6, 2, 4))
        Assert.Equal(0, dal.CheckExist_tkbSukiensTinChiDoiBuGio_LichSinhVien(ltc, friday, 6, 2, 4))
        ' This check returns the matching record's ID rather than a 0/1 flag. Periods 1-3 and 3-5
        ' each overlap a stored 1-3 record, so both IDs are positive.
        Dim nghi As Integer = dal.CheckExist_SukiensTinChiDoiBuGio(ltc, monday, 1, 3)
        Dim bu As Integer = dal.CheckExist_SukiensTinChiDoiBuGio(ltc, friday, 3, 5)
        Assert.True(nghi > 0 AndAlso bu > 0)
        ' Periods 4-5 start after period 3, so nothing overlaps and the check gives 0.
        Assert.Equal(0, dal.CheckExist_SukiensTinChiDoiBuGio(ltc, friday, 4, 5))
        Assert.Equal(1, dal.Update_SukiensTinChiDoiBuGio(nghi, bu))
        Assert.Equal(1, dal.Load_SukiensTinChiDoiBuGio_Tuan_List(khoa, monday, friday).Rows.Count)
        Dim dayBu As DataTable = dal.Load_SukiensTinChiDoiBuGio_Tuan_DayBu_List(khoa, monday, friday)
        Assert.Equal(1, dayBu.Rows.Count)
        Assert.Equal(0, dal.Load_SukiensTinChiDoiBuGio_Tuan_DoiPhong_List(khoa, monday, friday).Rows.Count)
        ' 20301 is the term value given to NewLopTinChi above, so the term overload returns both
        ' records of the class.
        Assert.Equal(2, dal.Load_SukiensTinChiDoiBuGio_Tuan_List(khoa, 20301).Rows.Count)
        Assert.Equal(bu, CInt(dal.Load_SukiensTinChiDoiBuGio_List().Select("ID_doi_bu_gio = " & nghi)(0)("ID_nghi_bu")))
        Assert.Equal(1, dal.Load_SukiensTinChiDoiBuGio_LichHienTai_List(ltc, 0).Rows.Count)
        ' Reuses the Friday slot in a new room with Doi_phong set and the link to the cancellation
        ' kept. Update(obj, bu) rewrites the make-up row, so it then shows up in the room-change
        ' week list.
        Dim moved As SukiensTinChiDoiBuGio = Session(ltc, NewPhong(), gv, friday, False)
        moved.Doi_phong = True : moved.ID_nghi_bu = nghi
        Assert.Equal(1, dal.Update_SukiensTinChiDoiBuGio(moved, bu))
        Assert.Equal(1, dal.Load_SukiensTinChiDoiBuGio_Tuan_DoiPhong_List(khoa, monday, friday).Rows.Count)
        ' Both records are deleted by their IDs, after which the term list for the class is empty.
        Assert.Equal(1, dal.Delete_SukiensTinChiDoiBuGio(bu))
        Assert.Equal(1, dal.Delete_SukiensTinChiDoiBuGio(nghi))
        Assert.Equal(0, dal.Load_SukiensTinChiDoiBuGio_Tuan_List(khoa, 20301).Rows.Count)
    End Sub
End Class
