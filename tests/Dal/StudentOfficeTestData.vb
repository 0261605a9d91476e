Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine

''' <summary>Training systems, faculties, majors, classes and students that the student-office,
''' admissions and teaching DAL tests hang their rows on.</summary>
Public Module StudentOfficeTestData
    ''' <summary>Adds a training system, faculty, major and (through ChuyenNganh_DAL) specialisation;
    ''' returns their IDs: he, khoa, nganh, chuyen nganh.</summary>
    Public Function NewProgramme() As Integer()
        Dim code As String = FreshCode("")
        UDB.Execute("INSERT INTO svHe (Ma_he, Ten_he) VALUES ('" & code & "', N'Hệ " & code & "')")
        UDB.Execute("INSERT INTO svKhoa (Ma_khoa, Ten_khoa) VALUES ('" & code & "', N'Khoa " & code & "')")
        UDB.Execute("INSERT INTO svNganh (Ma_nganh, Ten_nganh) VALUES ('" & code & "', N'Ngành " & code & "')")
        Dim nganh As Integer = IdOf("SELECT ID_nganh FROM svNganh WHERE Ma_nganh='" & code & "'")
        Dim cn As New GarviLin.Entity.Entity.ChuyenNganh()
        cn.Ma_chuyen_nganh = code : cn.Chuyen_nganh = "Chuyên ngành " & code : cn.ID_nganh = nganh
        Call New ChuyenNganh_DAL().Insert_ChuyenNganh(cn)
        Return New Integer() {IdOf("SELECT ID_he FROM svHe WHERE Ma_he='" & code & "'"),
                              IdOf("SELECT ID_khoa FROM svKhoa WHERE Ma_khoa='" & code & "'"), nganh,
                              IdOf("SELECT ID_chuyen_nganh FROM svChuyenNganh WHERE Ma_chuyen_nganh='" & code & "'")}
    End Function

    ''' <summary>Adds a class of the programme through Lop_DAL and returns its ID_lop.</summary>
    Public Function NewLop(ByVal prog As Integer(), Optional ByVal Khoa_hoc As Integer = 2030) As Integer
        Dim obj As New GarviLin.MarkCore.Entity.Lop()
        obj.Ten_lop = FreshCode("L") : obj.ID_he = prog(0) : obj.ID_khoa = prog(1) : obj.ID_chuyen_nganh = prog(3)
        obj.Khoa_hoc = Khoa_hoc : obj.Nien_khoa = Khoa_hoc & "-" & (Khoa_hoc + 4)
        Call New Lop_DAL().Insert_Lop(obj)
        Return IdOf("SELECT ID_lop FROM svLop WHERE Ten_lop='" & obj.Ten_lop & "'")
    End Function

    Public Function NewLop() As Integer
        Return NewLop(NewProgramme())
    End Function

    ''' <summary>Adds a student record listed in the class and returns its ID_sv.</summary>
    Public Function NewStudent(ByVal ID_lop As Integer, ByVal Ho_ten As String) As Integer
        Dim ma As String = FreshCode("SV")
        UDB.Execute("INSERT INTO svHoSoSinhVien (Ma_sv, Ho_ten) VALUES ('" & ma & "', N'" & Ho_ten & "')")
        Dim id As Integer = IdOf("SELECT ID_sv FROM svHoSoSinhVien WHERE Ma_sv='" & ma & "'")
        UDB.Execute("INSERT INTO svDanhSach (ID_sv, ID_lop) VALUES (" & id & ", " & ID_lop & ")")
        Return id
    End Function
End Module
