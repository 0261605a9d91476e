Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class PhongHocGanMonTest
    <Fact>
    Public Sub CoursesOfARoom_AreAssignedListedAndRemoved()
        TestDatabase.Connect()
        Dim phong As Integer = NewPhong()
        Dim mons As Integer() = {NewMon(), NewMon()}
        Dim dal As New PhongHocGanMon_DAL()
        For Each m As Integer In mons
            Dim obj As New PhongHocGanMon()
            obj.ID_mon = m : obj.ID_phong = phong
            ' Each course is linked to the same room, one row per room and course pair.
            Assert.Equal(1, dal.Insert_PhongHoc_MonHoc(obj))
        Next
        Assert.True(dal.CheckExist_PhongHoc_MonHoc(phong, mons(1)))
        ' A fresh room with no courses is checked against a linked course, showing that the check
        ' needs room and course together.
        Assert.False(dal.CheckExist_PhongHoc_MonHoc(NewPhong(), mons(1)))
        Assert.Equal(2, dal.Load_PhongHoc_MonHoc(phong).Rows.Count)
        ' The overload with no arguments lists every room, so it is filtered to this one.
        Assert.Equal(2, dal.Load_PhongHoc_MonHoc().Select("ID_phong = " & phong).Length)
        ' Deleting one pair leaves the other course linked.
        Assert.Equal(1, dal.Delete_PhongHoc_MonHoc(phong, mons(0)))
        Assert.False(dal.CheckExist_PhongHoc_MonHoc(phong, mons(0)))
        Assert.Equal(1, dal.Load_PhongHoc_MonHoc(phong).Rows.Count)
    End Sub
End Class
