Imports GarviLin.DAL.DBManager
Imports GarviLin.Entity.Entity

''' <summary>Staff records and departments that the hr DAL tests (issue 10) hang their rows on.</summary>
Public Module HrTestData
    ''' <summary>Connects 004 to the test database, as the program does.</summary>
    Public Sub Connect()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
    End Sub

    Public Function FreshCode(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>Adds a staff record in the given department through HoSoChinh_DAL and returns its ID_can_bo.</summary>
    Public Function NewStaff(Optional ByVal ID_phong_ban As Integer = 0) As Integer
        Dim dal As New HoSoChinh_DAL()
        Dim obj As New HoSoChinh()
        obj.Ma_can_bo = FreshCode("CB")
        obj.Ho_ten = "Nguyễn Văn Thử"
        obj.ID_phong_ban = ID_phong_ban
        obj.Ngay_sinh = New Date(1980, Date.Today.Month, 1)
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

    Public Sub DropPhongBan(ByVal ID_phong_ban As Integer)
        Call New PhongBan_DAL().Delete_PhongBan(ID_phong_ban)
    End Sub

    Public Sub DropStaff(ByVal ID_can_bo As Integer)
        Call New HoSoChinh_DAL().Delete_HoSoChinh(ID_can_bo)
    End Sub
End Module
