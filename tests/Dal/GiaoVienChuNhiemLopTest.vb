Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class GiaoVienChuNhiemLopTest
    <Fact>
    Public Sub HomeroomTeachers_AreSetPerClass_AndTermsOfOfficeKept()
        TestDatabase.Connect()
        Dim dal As New GiaoVienChuNhiemLop_DAL()
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim lop1 As Integer = StudentOfficeTestData.NewLop(prog)
        Dim lop2 As Integer = StudentOfficeTestData.NewLop(prog)
        Dim obj As New GiaoVienChuNhiemLop()
        ' ID_cb starts at 11 and is changed to 12 by the update below.
        obj.ID_lop = lop1 : obj.Giao_vien_chu_nhiem = "Cô Hạnh" : obj.So_dien_thoai = "0912" : obj.ID_cb = 11
        Assert.False(dal.CheckExit_GiaoVienChuNhiemLop(lop1))
        Assert.Equal(1, dal.Insert_GiaoVienChuNhiemLop(obj))
        Assert.True(dal.CheckExit_GiaoVienChuNhiemLop(lop1))
        obj.ID_cb = 12
        Assert.Equal(1, dal.Update_GiaoVienChuNhiemLop(obj, lop1))
        ' The by-class look-up returns the stored ID_cb, and 0 for a class with no teacher.
        Assert.Equal(12, dal.Load_GiaoVienChuNhiemLop_ID_lop(lop1))
        Assert.Equal(0, dal.Load_GiaoVienChuNhiemLop_ID_lop(lop2))
        ' lop2 without a teacher still shows in the list.
        Assert.Equal(2, dal.Load_GiaoVienChuNhiemLop_List(lop1 & "," & lop2).Rows.Count)
        ' The CDHH rows take a start and end date and a Con_hieu_luc flag.
        obj.ID_lop = lop2 : obj.Tu_ngay = New Date(2030, 9, 1) : obj.Den_ngay = New Date(2031, 6, 30) : obj.Con_hieu_luc = False
        Assert.Equal(1, dal.Insert_GiaoVienChuNhiemLop_CDHH(obj))
        ' The CDHH check matches on the flag: the row stored as False is found for False and not
        ' for True.
        Assert.True(dal.CheckExit_GiaoVienChuNhiemLop_CDHH(lop2, False))
        Assert.False(dal.CheckExit_GiaoVienChuNhiemLop_CDHH(lop2, True))
        ' The row's ID_chu_nhiem_lop is read from the list, since Update_GiaoVienChuNhiemLop_CDHH
        ' is given obj with that id set.
        obj.ID_chu_nhiem_lop = CInt(dal.Load_GiaoVienChuNhiemLop_CDHH_List(lop2.ToString()).Rows(0)("ID_chu_nhiem_lop"))
        obj.Con_hieu_luc = True
        Assert.Equal(1, dal.Update_GiaoVienChuNhiemLop_CDHH(obj))
        ' After the update sets Con_hieu_luc to True, the check for True succeeds.
        Assert.True(dal.CheckExit_GiaoVienChuNhiemLop_CDHH(lop2, True))
        Assert.Equal(1, dal.Delete_GiaoVienChuNhiemLop_CDHH(obj.ID_chu_nhiem_lop))
        ' After the CDHH row of lop2 is deleted, the CDHH list for both classes returns one row.
        Assert.Equal(1, dal.Load_GiaoVienChuNhiemLop_CDHH_List(lop1 & "," & lop2).Rows.Count)
    End Sub
End Class
