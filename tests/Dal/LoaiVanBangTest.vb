Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LoaiVanBangTest
    ''' <summary>Diploma types of a training course type: add two, a name that exists, list with the course type, edit, remove.</summary>
    <Fact>
    Public Sub LoaiVanBang_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim loai As New LoaiBoiDuong_DAL()
        Dim dal As New LoaiVanBang_DAL()
        Dim k As String = FreshCode("V")
        ' Diploma types hang on a course type, so one is made first and its ID is found by its
        ' exact name.
        loai.Insert_LoaiBoiDuong(New LoaiBoiDuong With {.Loai_boi_duong = k})
        Dim idLoai As Integer = CInt(loai.Load_LoaiBoiDuong_List().Select("Loai_boi_duong = '" & k & "'")(0)("ID_loai_boi_duong"))
        ' The existence check goes by the diploma name, here k & "a".
        Assert.Equal(0, dal.CheckExist_LoaiVanBang(k & "a"))
        Assert.Equal(1, dal.Insert_LoaiVanBang(New LoaiVanBang With {.ID_loai_boi_duong = idLoai, .Thu_tu_loai_van_bang = 1, .Ten_loai_van_bang = k & "a"}))
        Assert.Equal(1, dal.Insert_LoaiVanBang(New LoaiVanBang With {.ID_loai_boi_duong = idLoai, .Thu_tu_loai_van_bang = 2, .Ten_loai_van_bang = k & "b"}))
        Assert.Equal(1, dal.CheckExist_LoaiVanBang(k & "a"))
        ' The rows are selected by course type ID and sorted on Thu_tu, so rows(0) has order 1 and
        ' rows(1) has order 2.
        Dim rows() As DataRow = dal.Load_LoaiVanBang_List().Select("ID_loai_boi_duong = " & idLoai, "Thu_tu_loai_van_bang")
        Assert.Equal(2, rows.Length)
        ' The list carries the course type's name with each diploma type.
        Assert.Equal(k, CStr(rows(1)("Loai_boi_duong")))
        Dim id As Integer = CInt(rows(0)("ID_loai_van_bang"))
        ' The update moves the first diploma type to order 3 and keeps its name.
        Assert.Equal(1, dal.Update_LoaiVanBang(New LoaiVanBang With {.ID_loai_boi_duong = idLoai, .Thu_tu_loai_van_bang = 3, .Ten_loai_van_bang = k & "a"}, id))
        Assert.Equal(3, CInt(dal.Load_LoaiVanBang(id).Rows(0)("Thu_tu_loai_van_bang")))
        Assert.Equal(1, dal.Delete_LoaiVanBang(id))
        Assert.Equal(1, dal.Delete_LoaiVanBang(CInt(rows(1)("ID_loai_van_bang"))))
        ' The course type is deleted last, after both diploma types under it are gone.
        loai.Delete_LoaiBoiDuong(idLoai)
    End Sub
End Class
