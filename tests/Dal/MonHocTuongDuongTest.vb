Imports GarviLin.DAL.DBManager
Imports Xunit

Public Class MonHocTuongDuongTest
    <Fact>
    Public Sub EquivalentCourses_ArePairedCheckedBothWaysChangedAndRemoved()
        TestDatabase.Connect()
        ' Course a is paired with b and with c, and b and c are never paired with each other.
        Dim a As Integer = NewMon(), b As Integer = NewMon(), c As Integer = NewMon()
        Dim dal As New MonHocTuongDuong_DAL()
        Assert.Equal(1, dal.Insert_MonHocTuongDuong(a, b, 3, 3))
        Assert.Equal(1, dal.Insert_MonHocTuongDuong(a, c, 3, 2))
        ' The pair was stored as (a, b), but checking (b, a) finds it, so the check matches either
        ' order. Checking (b, c) finds nothing.
        Assert.True(dal.CheckExist_MonHocTuongDuong(b, a))
        Assert.False(dal.CheckExist_MonHocTuongDuong(b, c))
        ' The pair (a, c) picks the row, and the last argument changes from 2 to 4. It is read
        ' back as So_tin_chi1.
        Assert.Equal(1, dal.Update_MonHocTuongDuong(a, c, 3, 4))
        ' The full list is filtered to course a, giving one row per paired course.
        Dim rows As DataRow() = dal.Load_MonHocTuongDuong_List().Select("ID_mon = " & a, "Ky_hieu1")
        Assert.Equal(2, rows.Length)
        Assert.Equal(4.0, CDbl(dal.Load_MonHocTuongDuong_List().Select("ID_mon = " & a & " AND ID_mon1 = " & c)(0)("So_tin_chi1")))
        Assert.Equal(1, dal.Delete_MonHocTuongDuong(a, b))
        Assert.Equal(1, dal.Delete_MonHocTuongDuong(a, c))
        Assert.False(dal.CheckExist_MonHocTuongDuong(a, b))
    End Sub
End Class
