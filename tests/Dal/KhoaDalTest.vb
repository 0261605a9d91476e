Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports Xunit

Public Class KhoaDalTest
    ''' <summary>
    ''' Finds a faculty by code in the full list. FirstOrDefault gives Nothing when the code is
    ''' absent, which the check after deletion relies on.
    ''' </summary>
    Private Function Row(ByVal dal As Khoa_DAL, ByVal ma As String) As DataRow
        Return dal.Load_Khoa_List().Select("Ma_khoa = '" & ma & "'").FirstOrDefault()
    End Function

    <Fact>
    Public Sub InsertListFindUpdateDelete()
        ' This test connects through Connect_data_DALL directly and requires the connection to
        ' succeed.
        Assert.True(New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0))
        Dim dal As New Khoa_DAL
        ' Dropping the first eight digits of the tick count keeps the fast-changing part, so codes
        ' and names differ from run to run.
        Dim tag As String = DateTime.Now.Ticks.ToString().Substring(8)
        Dim a As New Khoa With {.Ma_khoa = "A" & tag, .Ten_khoa = "Khoa CNTT " & tag, .Ten_khoa_en = "IT"}
        Dim b As New Khoa With {.Ma_khoa = "B" & tag, .Ten_khoa = "Khoa Kinh te " & tag, .Ten_khoa_en = "Economics"}
        Assert.Equal(1, dal.Insert_Khoa(a))
        Assert.Equal(1, dal.Insert_Khoa(b))

        Dim idA As Integer = CInt(Row(dal, a.Ma_khoa)("ID_khoa"))
        Dim idB As Integer = CInt(Row(dal, b.Ma_khoa)("ID_khoa"))
        Assert.Equal(1, dal.CheckExist_Khoa(a.Ma_khoa))
        Assert.Equal(0, dal.CheckExist_Khoa("Z" & tag))
        ' A new faculty has no classes yet, so this check is 0.
        Assert.Equal(0, dal.CheckExist_Khoa_DaTaoLop(idA))

        b.Ten_khoa = "Khoa Kinh te va Quan tri " & tag
        Assert.Equal(1, dal.Update_Khoa(b, idB))
        ' Only the name changed, and the row is found again by its unchanged code.
        Assert.Equal(b.Ten_khoa, Row(dal, b.Ma_khoa)("Ten_khoa"))

        Assert.Equal(1, dal.Delete_Khoa(idA))
        Assert.Null(Row(dal, a.Ma_khoa))
        Assert.Equal(0, dal.CheckExist_Khoa(a.Ma_khoa))
        dal.Delete_Khoa(idB)
    End Sub
End Class
