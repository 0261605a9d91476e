Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Checks specialisations. One is added under the major of a fresh test programme and its code is
''' checked before and after the insert. It is then checked for having a class before and after one
''' is built on it, updated, reloaded with its major's fields and deleted.
''' </summary>
Public Class ChuyenNganhTest
    <Fact>
    Public Sub Specialisations_AreCheckedByCodeAndByTheirClasses()
        TestDatabase.Connect()
        Dim dal As New ChuyenNganh_DAL()
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim obj As New ChuyenNganh()
        ' prog(2) is the major ID of the test programme; its other entries are reused when
        ' building the class below.
        obj.Ma_chuyen_nganh = FreshCode("CN") : obj.Chuyen_nganh = "Kế toán doanh nghiệp" : obj.ID_nganh = prog(2)
        Assert.Equal(0, dal.CheckExist_ChuyenNganh(obj.Ma_chuyen_nganh))
        Assert.Equal(1, dal.Insert_ChuyenNganh(obj))
        Assert.Equal(1, dal.CheckExist_ChuyenNganh(obj.Ma_chuyen_nganh))
        Dim id As Integer = CInt(dal.Load_ChuyenNganh_List().Select("Ma_chuyen_nganh = '" & obj.Ma_chuyen_nganh & "'")(0)("ID_chuyen_nganh"))
        ' The programme's own specialisation has a class; the new one has none until one is made.
        Assert.Equal(0, dal.CheckExist_ChuyenNganh_DaTaoLop(id))
        ' NewLop gets the first three programme IDs with the new specialisation's ID as the
        ' fourth, which links the class to this specialisation.
        StudentOfficeTestData.NewLop(New Integer() {prog(0), prog(1), prog(2), id})
        Assert.Equal(1, dal.CheckExist_ChuyenNganh_DaTaoLop(id))
        obj.Chuyen_nganh_en = "Corporate accounting"
        Assert.Equal(1, dal.Update_ChuyenNganh(obj, id))
        Dim dt As DataTable = dal.Load_ChuyenNganh(id)
        Assert.Equal("Corporate accounting", dt.Rows(0)("Chuyen_nganh_en").ToString())
        ' The loaded row also carries the major's code and name, and the test programme's major is
        ' expected to be named "Ngành " followed by its code.
        Assert.Equal(dt.Rows(0)("Ten_nganh").ToString(), "Ngành " & dt.Rows(0)("Ma_nganh").ToString())
        Assert.Equal(1, dal.Delete_ChuyenNganh(id))
        ' After deletion, loading the ID gives zero rows.
        Assert.Equal(0, dal.Load_ChuyenNganh(id).Rows.Count)
    End Sub
End Class
