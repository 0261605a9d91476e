Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class TruongTHPTTest
    <Fact>
    Public Sub Schools_AreKeyedByTheirThreeCodes_AndKnowTheirApplicants()
        TestDatabase.Connect()
        Dim dal As New TruongTHPT_DAL()
        Dim obj As New TruongTHPT()
        obj.Ma_truong_THPT = FreshCode("T") : obj.Ten_truong_THPT = "THPT Chu Văn An"
        obj.Ma_tinh_THPT = "01" : obj.Ten_tinh_THPT = "Hà Nội" : obj.Ma_huyen_THPT = "02" : obj.ID_kv_THPT = 3
        ' A school is identified by three codes together: school, province and district.
        Assert.False(dal.CheckExist_TruongTHPT(obj.Ma_truong_THPT, "01", "02"))
        Assert.Equal(1, dal.Insert_TruongTHPT(obj))
        Assert.True(dal.CheckExist_TruongTHPT(obj.Ma_truong_THPT, "01", "02"))
        ' The same school code in another district is another school.
        Assert.False(dal.CheckExist_TruongTHPT(obj.Ma_truong_THPT, "01", "03"))
        ' The list is filtered by the fresh school code to find the ID the insert gave the school.
        Dim id As Integer = CInt(dal.Load_TruongTHPT_List().Select("Ma_truong_THPT = '" & obj.Ma_truong_THPT & "'")(0)("ID_truong_THPT"))
        obj.Truong_DTNT = True
        ' Updating by ID with Truong_DTNT set writes that flag, which the next line reads back as
        ' True.
        Assert.Equal(1, dal.Update_TruongTHPT(obj, id))
        Assert.True(CBool(dal.Load_TruongTHPT(id).Rows(0)("Truong_DTNT")))
        ' One applicant record naming the school turns this check from False to True.
        Assert.False(dal.CheckExist_TruongTHPT_TuyenSinh(id))
        UDB.Execute("INSERT INTO svHoSoTuyenSinh (Ho_ten, Nam_tuyen_sinh, ID_truong_THPT) VALUES (N'Thí sinh', 2031, " & id & ")")
        Assert.True(dal.CheckExist_TruongTHPT_TuyenSinh(id))
        ' The applicant row is removed before the school is deleted, leaving nothing in
        ' svHoSoTuyenSinh that refers to it.
        UDB.Execute("DELETE FROM svHoSoTuyenSinh WHERE ID_truong_THPT=" & id)
        Assert.Equal(1, dal.Delete_TruongTHPT(id))
    End Sub
End Class
