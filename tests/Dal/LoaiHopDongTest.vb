Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class LoaiHopDongTest
    ''' <summary>The contract type list: add two, a name that exists, list, edit, remove.</summary>
    <Fact>
    Public Sub LoaiHopDong_ManagesTheList()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim dal As New LoaiHopDong_DAL()
        ' The name is a fresh code, and the "b" variant shares it as a prefix, so one LIKE filter
        ' finds both of this run's rows.
        Dim k As String = FreshCode("K")
        Assert.Equal(0, dal.CheckExist_LoaiHopDong(k))
        ' The two types differ in the Dai_han flag: set for the first, cleared for the second.
        Assert.Equal(1, dal.Insert_LoaiHopDong(New LoaiHopDong With {.Loai_hop_dong = k, .Dai_han = True}))
        Assert.Equal(1, dal.Insert_LoaiHopDong(New LoaiHopDong With {.Loai_hop_dong = k & "b", .Dai_han = False}))
        Assert.Equal(1, dal.CheckExist_LoaiHopDong(k))
        Dim rows() As DataRow = dal.Load_LoaiHopDong_List().Select("Loai_hop_dong LIKE '" & k & "*'", "ID_loai_hop_dong")
        Assert.Equal(2, rows.Length)
        ' Ordering by ID makes rows(0) the type inserted with Dai_han set.
        Dim id As Integer = CInt(rows(0)("ID_loai_hop_dong"))
        ' The update keeps the name and clears Dai_han, which the reread checks.
        Assert.Equal(1, dal.Update_LoaiHopDong(New LoaiHopDong With {.Loai_hop_dong = k, .Dai_han = False}, id))
        Assert.Equal(False, CBool(dal.Load_LoaiHopDong(id).Rows(0)("Dai_han")))
        Assert.Equal(1, dal.Delete_LoaiHopDong(id))
        Assert.Equal(1, dal.Delete_LoaiHopDong(CInt(rows(1)("ID_loai_hop_dong"))))
        ' A deleted ID loads as an empty table.
        Assert.Equal(0, dal.Load_LoaiHopDong(id).Rows.Count)
    End Sub
End Class
