Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports Xunit

Public Class PhuCapTest
    ''' <summary>Current allowances: add two types, a type the staff member already has, load with the type, list, edit, remove.</summary>
    <Fact>
    Public Sub PhuCap_ManagesTheAllowances()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim loai As New LoaiPhuCap_DAL()
        Dim k As String = FreshCode("A")
        ' Codes k & "1" and k & "2" sort so that the Chuc_vu type comes before the Trach_nhiem
        ' type when they are selected below.
        loai.Insert_LoaiPhuCap(New LoaiPhuCap With {.Ma_phu_cap = k & "1", .Ten_phu_cap = "Chuc vu", .Chuc_vu = True})
        loai.Insert_LoaiPhuCap(New LoaiPhuCap With {.Ma_phu_cap = k & "2", .Ten_phu_cap = "Trach nhiem", .Trach_nhiem = True})
        Dim types() As DataRow = loai.Load_LoaiPhuCap_List().Select("Ma_phu_cap LIKE '" & k & "*'", "Ma_phu_cap")
        Dim cv As Integer = CInt(types(0)("ID_loai_phu_cap")), tn As Integer = CInt(types(1)("ID_loai_phu_cap"))
        Dim dal As New PhuCap_DAL()
        ' The check takes the allowance type first and the staff member second.
        Assert.False(dal.CheckExist_PhuCap(cv, cb))
        Assert.Equal(1, dal.Insert_PhuCap(New PhuCap With {.ID_can_bo = cb, .ID_loai_phu_cap = cv, .He_so_phu_cap = 0.3, .Ngay_huong_phu_cap = #1/1/2020#}))
        ' The second allowance is saved without Ngay_huong_phu_cap.
        Assert.Equal(1, dal.Insert_PhuCap(New PhuCap With {.ID_can_bo = cb, .ID_loai_phu_cap = tn, .He_so_phu_cap = 0.2}))
        Assert.True(dal.CheckExist_PhuCap(cv, cb))
        Dim dt As DataTable = dal.Load_PhuCap(cb)
        ' Load_PhuCap joins in the type name, and the Chuc vu allowance is expected as row 0.
        Assert.Equal("Chuc vu", CStr(dt.Rows(0)("Ten_phu_cap")))
        Assert.Equal(2, dal.Load_PhuCap_List().Select("ID_can_bo = " & cb).Length)
        ' No record ID is passed. The object's staff and type pick the row, and the coefficient
        ' changes from 0.3 to 0.4.
        Assert.Equal(1, dal.Update_PhuCap(New PhuCap With {.ID_can_bo = cb, .ID_loai_phu_cap = cv, .He_so_phu_cap = 0.4}))
        Assert.Equal(0.4, CDbl(dal.Load_PhuCap(cb).Rows(0)("He_so_phu_cap")))
        ' Both allowances are deleted by IDs taken from dt before the update.
        Assert.Equal(1, dal.Delete_PhuCap(CInt(dt.Rows(0)("ID_phu_cap"))))
        Assert.Equal(1, dal.Delete_PhuCap(CInt(dt.Rows(1)("ID_phu_cap"))))
        Assert.False(dal.CheckExist_PhuCap(cv, cb))
        ' The types are removed only after the allowances that use them.
        loai.Delete_LoaiPhuCap(cv) : loai.Delete_LoaiPhuCap(tn)
        DropPhongBan(pb)
    End Sub
End Class
