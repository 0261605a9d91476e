Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class ThietBiTest
    <Fact>
    Public Sub Equipment_IsAddedCheckedChangedAndRemoved()
        TestDatabase.Connect()
        Dim dal As New ThietBi_DAL()
        ' Two fresh codes, so the checks and list filter below only see this test's rows.
        Dim codes As String() = {FreshCode("TB"), FreshCode("TB")}
        For Each ma As String In codes
            Dim obj As New ThietBi()
            obj.Ma_thiet_bi = ma : obj.Ten_thiet_bi = "Máy chiếu " & ma : obj.Don_vi_tinh = "Chiếc" : obj.CreateUserName = "test"
            Assert.Equal(1, dal.Insert_ThietBi(obj))
        Next
        Assert.True(dal.CheckExist_ThietBi(codes(0)))
        ' A code that was never inserted is reported as absent.
        Assert.False(dal.CheckExist_ThietBi(FreshCode("TB")))
        Dim rows As DataRow() = dal.Load_ThietBi_List().Select("Ma_thiet_bi IN ('" & codes(0) & "','" & codes(1) & "')")
        Assert.Equal(2, rows.Length)
        Dim upd As New ThietBi()
        ' The edit keeps the first row's ID and code and changes the name and origin. Xuat_xu is
        ' read back by ID on the next lines.
        upd.ID_thiet_bi = CInt(rows(0)("ID_thiet_bi")) : upd.Ma_thiet_bi = rows(0)("Ma_thiet_bi").ToString()
        upd.Ten_thiet_bi = "Loa" : upd.Xuat_xu = "Việt Nam" : upd.ModifyUserName = "test"
        Assert.Equal(1, dal.Update_ThietBi(upd))
        Assert.Equal("Việt Nam", dal.Load_ThietBi_Load(upd.ID_thiet_bi).Rows(0)("Xuat_xu"))
        For Each r As DataRow In rows
            Assert.Equal(1, dal.Delete_ThietBi(CInt(r("ID_thiet_bi"))))
        Next
        ' After both deletes, the second code is no longer found.
        Assert.False(dal.CheckExist_ThietBi(codes(1)))
    End Sub
End Class
