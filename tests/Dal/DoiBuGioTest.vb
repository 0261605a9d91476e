Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

Public Class DoiBuGioTest
    <Fact>
    Public Sub HourChangeRequests_AreListedApprovedAndCarriedIntoTheTimetable()
        TestDatabase.Connect()
        Dim prog As Integer() = NewProgramme()
        Dim lop As Integer = NewLop(prog)
        Dim gv As Integer = NewGiaoVien(prog(1))
        ' bm is passed to NewMon and later used as the last filter of Load_DoiBuGio_List_All. It
        ' is random, so no other run's rows match it.
        Dim bm As Integer = New Random().Next(1000000, 2000000000)
        Dim ltc As Integer = NewLopTinChi(NewMon(bm), 1, "2030-2031", gv)
        ' Linking the credit class to lop is what lets the class-list queries reach its requests.
        UDB.Execute("INSERT INTO tkbLopTinChiNienChe (ID_lop_tc, ID_lop_nc) VALUES (" & ltc & ", " & lop & ")")
        ' Two requests for ltc by gv, periods 1 to 3, on different days.
        For i As Integer = 1 To 2
            UDB.Execute("INSERT INTO tkbDoiBuGio (ID_lop_tc, ID_cb, Ngay_nghi, Tu_tiet, Den_tiet, Ly_do) VALUES (" & ltc & ", " & gv & ", '2030-10-0" & i & "', 1, 3, N'Công tác')")
        Next
        Dim dal As New DoiBuGio_DAL()
        Dim dt As DataTable = dal.Load_DoiBuGio_List(prog(1))
        Assert.Equal(2, dt.Rows.Count)
        Dim id As Integer = CInt(dt.Rows(0)("ID_doi_gio"))
        ' Before any approval, the list for lop is empty.
        Assert.Equal(0, dal.Load_DoiBuGio_List_All(1, "2030-2031", lop.ToString(), 0).Rows.Count)
        Assert.Equal(1, dal.Update_DoiBuGio_Duyet_HuyDuyet(id, 1, "", "admin", Date.Today))
        ' The first request is approved with 1. The second gets 2 along with a reason.
        Assert.Equal(1, dal.Update_DoiBuGio_Duyet_HuyDuyet(CInt(dt.Rows(1)("ID_doi_gio")), 2, "Trùng lịch", "admin", Date.Today))
        ' lop is passed with a second, empty class as a comma-separated list. Only the request set
        ' to 1 is returned.
        Dim tkb As DataTable = dal.Load_DoiBuGio_List_All(1, "2030-2031", lop & "," & NewLop(prog), 0)
        Assert.Equal(1, tkb.Rows.Count)
        Assert.Equal(id, CInt(tkb.Rows(0)("ID_doi_gio")))
        ' bm matches the approved request's filter, so one row comes back; bm + 1 matches nothing.
        Assert.Equal(1, dal.Load_DoiBuGio_List_All(1, "2030-2031", lop.ToString(), bm).Rows.Count)
        Assert.Equal(0, dal.Load_DoiBuGio_List_All(1, "2030-2031", lop.ToString(), bm + 1).Rows.Count)
        Assert.Equal(1, dal.Update_DoiBuGio_DaChuyenTKB(id, True))
        Assert.True(CBool(dal.Load_DoiBuGio_List(prog(1)).Select("ID_doi_gio = " & id)(0)("Da_chuyen_TKB")))
        ' No request has id -1, so the update affects nothing.
        Assert.Equal(0, dal.Update_DoiBuGio_Duyet_HuyDuyet(-1, 1, "", "admin", Date.Today))
    End Sub
End Class
