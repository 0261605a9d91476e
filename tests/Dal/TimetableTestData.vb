Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine

''' <summary>Rooms, courses, lecturers and credit classes that the timetable, exam and mark DAL tests
''' hang their rows on.</summary>
Public Module TimetableTestData
    ''' <summary>
    ''' Returns the first column of the first row as an Integer. A query with no rows, or a NULL in
    ''' that cell, makes the call throw rather than return a number, so each caller looks up a row
    ''' it has just inserted.
    ''' </summary>
    Public Function IdOf(ByVal sql As String) As Integer
        Return CInt(UDB.SelectTable(sql).Rows(0)(0))
    End Function

    Public Function NewPhong() As Integer
        Dim ten As String = FreshCode("P")
        ' The room gets a FreshCode name and a capacity of 40. Its ID is then read back by that
        ' name, which finds this room only if no other row has the same name.
        UDB.Execute("INSERT INTO tkbPhongHoc (Ten_phong, Suc_chua) VALUES ('" & ten & "', 40)")
        Return IdOf("SELECT ID_phong FROM tkbPhongHoc WHERE Ten_phong='" & ten & "'")
    End Function

    Public Function NewMon(Optional ByVal ID_bm As Integer = 0) As Integer
        Dim kh As String = FreshCode("M")
        ' ID_bm defaults to 0 and is written as given. The course is read back by its symbol, so
        ' the symbol must match only this row.
        UDB.Execute("INSERT INTO svMonHoc (Ky_hieu, Ten_mon, ID_bm) VALUES ('" & kh & "', N'Môn " & kh & "', " & ID_bm & ")")
        Return IdOf("SELECT ID_mon FROM svMonHoc WHERE Ky_hieu='" & kh & "'")
    End Function

    Public Function NewGiaoVien(ByVal ID_khoa As Integer) As Integer
        Dim ma As String = FreshCode("GV")
        ' The lecturer is filed under the faculty ID passed in and is read back by the staff code.
        UDB.Execute("INSERT INTO tkbGiaoVien (Ma_cb, Ho_ten, ID_khoa) VALUES ('" & ma & "', N'Giảng viên " & ma & "', " & ID_khoa & ")")
        Return IdOf("SELECT ID_cb FROM tkbGiaoVien WHERE Ma_cb='" & ma & "'")
    End Function

    ''' <summary>Offers the course in the term and opens one credit class of it; returns ID_lop_tc.</summary>
    Public Function NewLopTinChi(ByVal ID_mon As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String,
                                 Optional ByVal ID_cb As Integer = 0, Optional ByVal Ky_dang_ky As Integer = 0) As Integer
        UDB.Execute("INSERT INTO tkbMonTinChi (ID_mon, Hoc_ky, Nam_hoc, Ky_dang_ky) VALUES (" & ID_mon & ", " & Hoc_ky & ", '" & Nam_hoc & "', " & Ky_dang_ky & ")")
        ' The offering is read back as the highest ID_mon_tc for the course. This assumes the row
        ' just inserted has the largest ID of any offering of that course.
        Dim mtc As Integer = IdOf("SELECT MAX(ID_mon_tc) FROM tkbMonTinChi WHERE ID_mon=" & ID_mon)
        Dim ten As String = FreshCode("LTC")
        ' ID_cb defaults to 0, so the class stores lecturer 0 unless a lecturer is passed. The
        ' fresh class name is what lets the next line find the row again.
        UDB.Execute("INSERT INTO tkbLopTinChi (ID_mon_tc, Ten_lop_tc, ID_cb) VALUES (" & mtc & ", '" & ten & "', " & ID_cb & ")")
        Return IdOf("SELECT ID_lop_tc FROM tkbLopTinChi WHERE Ten_lop_tc='" & ten & "'")
    End Function
End Module
