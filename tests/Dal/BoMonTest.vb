Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class BoMonTest
    <Fact>
    Public Sub Departments_AreAddedCheckedGivenLecturersAndCoursesAndRemoved()
        TestDatabase.Connect()
        Dim dal As New BoMon_DAL()
        ' FreshCode gives a new code on each call, so the two departments differ.
        Dim codes As String() = {FreshCode("BM"), FreshCode("BM")}
        For Each ma As String In codes
            Dim obj As New BoMon()
            obj.Ma_bo_mon = ma : obj.Bo_mon = "Bộ môn " & ma
            Assert.Equal(1, dal.Insert_BoMon(obj))
        Next
        Assert.True(dal.CheckExist_BoMon(codes(0)))
        ' A third fresh code was never inserted.
        Assert.False(dal.CheckExist_BoMon(FreshCode("BM")))
        Dim bm As Integer = CInt(dal.Load_BoMon_List().Select("Ma_bo_mon = '" & codes(0) & "'")(0)("ID_bm"))
        Assert.True(dal.CheckExist_BoMon(bm))
        ' GetMaxID_BoMon(0) is at least the id of the department just added.
        Assert.True(dal.GetMaxID_BoMon(0) >= bm)
        Dim upd As New BoMon()
        upd.ID_bm = bm : upd.Ma_bo_mon = codes(0) : upd.Bo_mon = "Toán ứng dụng"
        Assert.Equal(1, dal.Update_BoMon(upd))
        Assert.Equal("Toán ứng dụng", dal.Load_BoMon(bm).Rows(0)("Bo_mon"))
        Assert.False(dal.CheckExist_BoMonGV(bm))
        ' Before the lecturer is linked, they appear among those not yet assigned to the
        ' department; after the raw insert into tkbBoMonGiangVien at 407 they no longer do.
        Dim gv As Integer = NewGiaoVien(0)
        Assert.Equal(1, dal.DanhSachGiangVienChuaGanBoMon(bm).Select("ID_cb = " & gv).Length)
        UDB.Execute("INSERT INTO tkbBoMonGiangVien (ID_bm, ID_cb) VALUES (" & bm & ", " & gv & ")")
        Assert.Equal(0, dal.DanhSachGiangVienChuaGanBoMon(bm).Select("ID_cb = " & gv).Length)
        Assert.Equal(gv, CInt(dal.Load_GiangVien(bm).Rows(0)("ID_cb")))
        Assert.True(dal.CheckExist_BoMonGV(bm))
        Dim mon As Integer = NewMon()
        Assert.Equal(1, dal.Load_MonHocChuaGanBoMon().Select("ID_mon = " & mon).Length)
        ' A course belongs to a department through svMonHoc.ID_bm, which is set directly here.
        UDB.Execute("UPDATE svMonHoc SET ID_bm = " & bm & " WHERE ID_mon = " & mon)
        Assert.True(dal.CheckExist_BoMonMH(bm))
        Assert.Equal(1, dal.Load_MonHoc_BoMon_List(bm).Rows.Count)
        For Each ma As String In codes
            ' Each id is looked up again by code, so both departments are deleted.
            Assert.Equal(1, dal.Delete_BoMon(CInt(dal.Load_BoMon_List().Select("Ma_bo_mon = '" & ma & "'")(0)("ID_bm"))))
        Next
        Assert.False(dal.CheckExist_BoMon(bm))
        ' The lecturer link made by hand is removed after the department delete has succeeded.
        UDB.Execute("DELETE FROM tkbBoMonGiangVien WHERE ID_bm = " & bm)
    End Sub
End Class
