Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

''' <summary>
''' Tests QuanHeGiaDinh_DAL against the test database, with a fresh relationship type as the lookup
''' both family rows point to. It covers the id-based reads, checks, edits and deletes, and also the
''' import path, which finds a row by staff member, relationship and name instead of by id.
''' </summary>
Public Class QuanHeGiaDinhTest
    ''' <summary>Family members: add two, load with the relationship, edit, import over a row found by name, remove.</summary>
    <Fact>
    Public Sub QuanHeGiaDinh_ManagesTheFamily()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb)
        Dim qh As New QuanHe_DAL()
        Dim k As String = FreshCode("R")
        ' Insert_QuanHe returns only a count, so the new id is found by filtering the full list on
        ' the fresh code.
        qh.Insert_QuanHe(New QuanHe With {.Quan_he = k})
        Dim idQh As Integer = CInt(qh.Load_QuanHe_List().Select("Quan_he = '" & k & "'")(0)("ID_quan_he"))
        Dim dal As New QuanHeGiaDinh_DAL()
        Assert.Equal(1, dal.Insert_QuanHeGiaDinh(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Nguyen Van B", .Nam_sinh_gia_dinh = "1940"}))
        Assert.Equal(1, dal.Insert_QuanHeGiaDinh(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Tran Thi C", .La_nguoi_phu_thuoc = True}))
        Dim dt As DataTable = dal.Load_QuanHeGiaDinh(cb)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(k, CStr(dt.Rows(0)("Quan_he")))
        Dim id As Integer = CInt(dt.Rows(0)("ID_quan_he_gia_dinh"))
        Assert.True(dal.CheckExist_QuanHeGiaDinh(id))
        ' The import check matches on staff member, relationship and full name; the same pair with
        ' an unknown name gives False.
        Assert.True(dal.CheckExist_QuanHeGiaDinh_Import_Data(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Nguyen Van B"}))
        Assert.False(dal.CheckExist_QuanHeGiaDinh_Import_Data(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Le Van D"}))
        ' No id is passed here: the row is located by those three keys, so only the Nguyen Van B
        ' row gains the occupation.
        Assert.Equal(1, dal.Update_QuanHeGiaDinh_Import_Data(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Nguyen Van B", .Nghe_nghiep_gia_dinh = "Nong dan"}))
        Assert.Equal("Nong dan", CStr(dal.Load_QuanHeGiaDinh(cb).Rows(0)("Nghe_nghiep_gia_dinh")))
        Assert.Equal(1, dal.Update_QuanHeGiaDinh(New QuanHeGiaDinh With {.ID_can_bo = cb, .ID_quan_he = idQh, .Ho_ten_gia_dinh = "Nguyen Van Be"}, id))
        Assert.Equal("Nguyen Van Be", CStr(dal.Load_QuanHeGiaDinh(cb).Rows(0)("Ho_ten_gia_dinh")))
        Assert.True(dal.Load_QuanHeGiaDinh_List().Select("ID_can_bo = " & cb).Length = 2)
        Assert.Equal(1, dal.Delete_QuanHeGiaDinh(id))
        ' The second id is read from the table loaded before the edits, which still holds the Tran
        ' Thi C row's key.
        Assert.Equal(1, dal.Delete_QuanHeGiaDinh(CInt(dt.Rows(1)("ID_quan_he_gia_dinh"))))
        Assert.False(dal.CheckExist_QuanHeGiaDinh(id))
        ' The relationship type goes only after both family rows that carry its id are deleted.
        qh.Delete_QuanHe(idQh)
        DropPhongBan(pb)
    End Sub
End Class
