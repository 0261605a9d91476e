Imports GarviLin.Machine

''' <summary>Rows the staff-record tests stand on: a department with staff members, made fresh per test.</summary>
Friend Module HrTestStaff
    ''' <summary>A short key no other run has used.</summary>
    Function UniqueKey(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A new department; returns its ID.</summary>
    Function NewTestDepartment() As Integer
        Return CInt(UDB.SelectTable("INSERT INTO hrPhongBan (Ma_phong_ban, Ten_phong_ban) VALUES ('" & UniqueKey("P") &
                                    "', 'Test department'); SELECT LAST_INSERT_ID()").Rows(0)(0))
    End Function

    ''' <summary>A new staff member of the department; returns ID_can_bo.</summary>
    Function NewTestStaff(ByVal ID_phong_ban As Integer, Optional ByVal Ho_ten As String = "Nguyen Van A",
                      Optional ByVal Ngay_sinh As String = "1970-01-01") As Integer
        Return CInt(UDB.SelectTable("INSERT INTO hrHoSoChinh (Ma_can_bo, Ho_ten, ID_phong_ban, Ngay_sinh) VALUES ('" & UniqueKey("C") &
                                    "', '" & Ho_ten & "', " & ID_phong_ban & ", '" & Ngay_sinh & "'); SELECT LAST_INSERT_ID()").Rows(0)(0))
    End Function

    ''' <summary>Removes the department and its staff members.</summary>
    Sub DropTestDepartment(ByVal ID_phong_ban As Integer)
        UDB.Execute("DELETE FROM hrHoSoChinh WHERE ID_phong_ban = " & ID_phong_ban)
        UDB.Execute("DELETE FROM hrPhongBan WHERE ID_phong_ban = " & ID_phong_ban)
    End Sub
End Module
