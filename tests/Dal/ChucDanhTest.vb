Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Drives the job-title data access class through a full cycle. Two titles with fresh codes are
''' inserted and checked by code, and the second is found by code in the full list, updated and
''' reread. Both are deleted at the end.
''' </summary>
Public Class ChucDanhTest
    <Fact>
    Public Sub JobTitles_AreAddedCheckedByCodeChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New ChucDanh_DAL()
        Dim codes() As String = {FreshCode("CD"), FreshCode("CD")}
        For Each code As String In codes
            Dim obj As New ChucDanh()
            obj.Ma_chuc_danh = code : obj.Ten_chuc_danh = "Giảng viên " & code : obj.Huong_phu_cap_tham_nien = True
            Assert.Equal(1, dal.Insert_ChucDanh(obj))
        Next
        Assert.Equal(1, dal.CheckExist_ChucDanh(codes(0)))
        ' Appending one character gives a code that was never inserted, so a result of 0 shows the
        ' check does not match on a prefix.
        Assert.Equal(0, dal.CheckExist_ChucDanh(codes(0) & "x"))
        Dim id As Integer = CInt(dal.Load_ChucDanh_List().Select("Ma_chuc_danh = '" & codes(1) & "'")(0)("ID_chuc_danh"))
        Dim upd As New ChucDanh()
        upd.Ma_chuc_danh = codes(1) : upd.Ten_chuc_danh = "Giảng viên chính" : upd.Phu_cap_uu_dai_chuc_danh = 25
        Assert.Equal(1, dal.Update_ChucDanh(upd, id))
        Dim row As DataRow = dal.Load_ChucDanh(id).Rows(0)
        Assert.Equal(25, CInt(row("Phu_cap_uu_dai_chuc_danh")))
        ' The update object never sets Huong_phu_cap_tham_nien, so reading back False shows the
        ' update writes that column from the new object rather than keeping the stored True.
        Assert.False(CBool(row("Huong_phu_cap_tham_nien")))
        Assert.Equal(1, dal.Delete_ChucDanh(id))
        ' The first title's ID is looked up by its code in a fresh copy of the list, so it can be
        ' deleted as well.
        Assert.Equal(1, dal.Delete_ChucDanh(CInt(dal.Load_ChucDanh_List().Select("Ma_chuc_danh = '" & codes(0) & "'")(0)("ID_chuc_danh"))))
    End Sub
End Class
