Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

''' <summary>Staff records and departments that the hr DAL tests hang their rows on.</summary>
Public Module HrTestData
    ''' <summary>Adds a staff record in the given department through HoSoChinh_DAL and returns its ID_can_bo.</summary>
    Public Function NewStaff(Optional ByVal ID_phong_ban As Integer = 0, Optional ByVal Ho_ten As String = "Nguyễn Văn Thử",
                             Optional ByVal Ngay_sinh As String = "") As Integer
        Dim dal As New HoSoChinh_DAL()
        Dim obj As New HoSoChinh()
        obj.Ma_can_bo = FreshCode("CB")
        obj.Ho_ten = Ho_ten
        obj.ID_phong_ban = ID_phong_ban
        obj.Ngay_sinh = If(Ngay_sinh = "", New Date(1980, Date.Today.Month, 1), CDate(Ngay_sinh))
        dal.Insert_HoSoChinh(obj)
        Return CInt(dal.Load_HoSoChinh_TheoMa(obj.Ma_can_bo).Rows(0)("ID_can_bo"))
    End Function

    ''' <summary>Adds a department through PhongBan_DAL and returns its ID_phong_ban.</summary>
    Public Function NewPhongBan() As Integer
        Dim obj As New PhongBan()
        obj.Ma_phong_ban = FreshCode("PB")
        obj.Ten_phong_ban = "Phòng " & obj.Ma_phong_ban
        Dim dal As New PhongBan_DAL()
        dal.Insert_PhongBan(obj)
        Return CInt(dal.Load_PhongBan_List(0, "").Select("Ma_phong_ban = '" & obj.Ma_phong_ban & "'")(0)("ID_phong_ban"))
    End Function

    ''' <summary>Removes the department and the staff records still in it.</summary>
    Public Sub DropPhongBan(ByVal ID_phong_ban As Integer)
        UDB.Execute("DELETE FROM hrHoSoChinh WHERE ID_phong_ban = " & ID_phong_ban)
        Call New PhongBan_DAL().Delete_PhongBan(ID_phong_ban)
    End Sub

    Public Sub DropStaff(ByVal ID_can_bo As Integer)
        Call New HoSoChinh_DAL().Delete_HoSoChinh(ID_can_bo)
    End Sub
End Module
