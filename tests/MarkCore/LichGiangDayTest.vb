Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>J11: a teacher's credit-class sessions on two Mondays, one called off, one made up on a Wednesday, one moved.</summary>
Public Class LichGiangDayTest
    <Fact>
    Public Sub TeachingScheduleList_DatesTheWeeklyEvents_WithCancelMakeUpAndRoomChange()
        Dim data As New MarkCoreData()
        ' The IDs are declared outside Try so that Finally can delete them; any that was never
        ' assigned stays 0.
        Dim cb, lop_tc, p1, p2, ca As Integer
        Try
            ' The teacher's Ma_cb is data.Code, the code TeachingScheduleList is queried with.
            cb = MarkCoreData.NewId("INSERT INTO tkbGiaoVien (Ma_cb, Ho_ten) VALUES ('" & data.Code & "', 'Phạm Văn Dũng')")
            Dim mon_tc As Integer = MarkCoreData.NewId("INSERT INTO tkbMonTinChi (ID_mon, ID_he, Hoc_ky, Nam_hoc) VALUES (" & data.ID_mon & ", " & data.ID_he & ", 1, '" & MarkCoreData.Nam_hoc & "')")
            lop_tc = MarkCoreData.NewId("INSERT INTO tkbLopTinChi (ID_mon_tc, Ten_lop_tc, ID_cb) VALUES (" & mon_tc & ", '" & data.Code & "-01', " & cb & ")")
            p1 = MarkCoreData.NewId("INSERT INTO tkbPhongHoc (Ten_phong) VALUES ('" & data.Code & "-A101')")
            p2 = MarkCoreData.NewId("INSERT INTO tkbPhongHoc (Ten_phong) VALUES ('" & data.Code & "-B202')")
            ca = MarkCoreData.NewId("INSERT INTO tkbCaHoc (Ten_ca, Tu_gio, Den_gio) VALUES ('Sáng', '07:00', '09:30')")
            ' The weekly event has Thu = 2 for the Monday sessions of 9/7 and 9/14 (as asserted
            ' below), periods 1 to 3 in room p1.
            UDB.Execute("INSERT INTO tkbSukiensTinChi (ID_lop_tc, Thu, Ca_hoc, Tu_tiet, Den_tiet, ID_phong, Tu_ngay_sk, Den_ngay_sk) VALUES (" &
                        lop_tc & ", 2, " & ca & ", 1, 3, " & p1 & ", '2026-09-07', '2026-09-14')")
            ' There are three changes. On 9/14 the session is called off, with neither Day_bu nor
            ' Doi_phong set. On 9/16 a make-up runs for periods 4 to 6 in p1. On 9/7 only the room
            ' changes, to p2.
            UDB.Execute("INSERT INTO tkbSukiensTinChiDoiBuGio (ID_lop_tc, Ngay_doi_bu_gio, Ca_hoc, Tu_tiet, Den_tiet, Day_bu, Doi_phong, ID_phong) VALUES (" &
                        lop_tc & ", '2026-09-14', " & ca & ", 1, 3, 0, 0, NULL), (" &
                        lop_tc & ", '2026-09-16', " & ca & ", 4, 6, 1, 0, " & p1 & "), (" &
                        lop_tc & ", '2026-09-07', " & ca & ", 1, 3, 0, 1, " & p2 & ")")

            Dim resp As ResponseTeachSchedule = New LichGiangDay().TeachingScheduleList(data.Code, #9/7/2026#, #9/20/2026#)
            Assert.Equal(ResponseBase.StatusID.Success, resp.Status)
            ' Three events come back: the two Mondays and the Wednesday make-up.
            Assert.Equal(3, resp.Events.Count)
            Dim first As TeachSchedule = resp.Events(0).dtSchedule(0)
            Assert.Equal(#9/7/2026#, first.Ngay_giang_day)
            ' The 9/7 room change replaces p1 with p2 for that date.
            Assert.Equal(data.Code & "-B202", first.Phong_hoc)
            ' The start time comes from the tkbCaHoc row ca.
            Assert.Equal("07:00", first.Tu_gio)
            Assert.True(resp.Events(1).dtSchedule(0).Nghi_hoc)
            Assert.Equal(#9/14/2026#, resp.Events(1).dtSchedule(0).Ngay_giang_day)
            ' The room moved on 9/7 only; the next week keeps its own room.
            Assert.Equal(data.Code & "-A101", resp.Events(1).dtSchedule(0).Phong_hoc)
            Assert.True(resp.Events(2).dtSchedule(0).Hoc_bu)
            ' start is a date-time string whose time part is zero.
            Assert.Equal("2026-09-16 00:00:00", resp.Events(2).start)

            ' Another teacher code has no events.
            Assert.Empty(New LichGiangDay().TeachingScheduleList(data.Code & "X", #9/7/2026#, #9/20/2026#).Events)
        Finally
            ' The change rows and events go first, then the rooms, shift and teacher they refer
            ' to.
            UDB.Execute("DELETE FROM tkbSukiensTinChiDoiBuGio WHERE ID_lop_tc = " & lop_tc)
            UDB.Execute("DELETE FROM tkbSukiensTinChi WHERE ID_lop_tc = " & lop_tc)
            UDB.Execute("DELETE FROM tkbPhongHoc WHERE Ten_phong LIKE '" & data.Code & "%'")
            UDB.Execute("DELETE FROM tkbCaHoc WHERE ID_ca = " & ca)
            UDB.Execute("DELETE FROM tkbGiaoVien WHERE ID_cb = " & cb)
            data.Remove()
        End Try
    End Sub

    <Fact>
    Public Sub TeachingScheduleList_FallsBackToTheYearSystemWeeks()
        Dim data As New MarkCoreData()
        Dim cb As Integer
        Try
            cb = MarkCoreData.NewId("INSERT INTO tkbGiaoVien (Ma_cb, Ho_ten) VALUES ('" & data.Code & "', 'Phạm Văn Dũng')")
            ' Here the event is in the year-system table, with Thu = 4, periods 1 to 3, for the
            ' week of 9/7 to 9/13.
            UDB.Execute("INSERT INTO tkbSukiensNienChe (ID_lop, ID_mon, ID_cb, Hoc_ky, Nam_hoc, Thu, Tu_tiet, Den_tiet, Tu_ngay_sk, Den_ngay_sk) VALUES (" &
                        data.ID_lop & ", " & data.ID_mon & ", " & cb & ", 1, '" & MarkCoreData.Nam_hoc & "', 4, 1, 3, '2026-09-07', '2026-09-13')")
            Dim resp As ResponseTeachSchedule = New LichGiangDay().TeachingScheduleList(data.Code, #9/7/2026#, #9/13/2026#)
            Assert.Equal(1, resp.Events.Count)
            ' The Monday being 9/7 and Thu = 2 standing for Monday, Thu = 4 falls on Wednesday
            ' 9/9.
            Assert.Equal(#9/9/2026#, resp.Events(0).dtSchedule(0).Ngay_giang_day)
            ' The asserted class name is data.Code.
            Assert.Equal(data.Code, resp.Events(0).dtSchedule(0).Ten_lop)
        Finally
            UDB.Execute("DELETE FROM tkbSukiensNienChe WHERE ID_cb = " & cb)
            UDB.Execute("DELETE FROM tkbGiaoVien WHERE ID_cb = " & cb)
            data.Remove()
        End Try
    End Sub
End Class
