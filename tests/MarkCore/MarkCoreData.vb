Imports GarviLin.Machine
Imports GarviLin.MarkCore.Entity

''' <summary>
''' Rows the MarkCore job tests mark on: a training system under rule set 43 (from the seed)
''' with its grade scale (A 8.5, B 7, C 5.5, D 4, F), two components (CC 10% attendance, KT 30%; the
''' exam takes the other 60%), a programme with a 3-credit, 30-period theory course, one class and
''' three students. Remove deletes them with every mark made on them.
''' </summary>
Public Class MarkCoreData
    ''' <summary>
    ''' School year stamped on every mark, grade row and component row the helpers write, and the
    ''' year the tests pass to the reports.
    ''' </summary>
    Public Const Nam_hoc As String = "2026-2027"
    ''' <summary>
    ''' Per-instance prefix of "K" plus 8 hex digits; it is the system code, programme name, class
    ''' name, course code prefix and student code prefix, so two runs never collide and Remove can
    ''' find every course by LIKE Code%.
    ''' </summary>
    Public ReadOnly Code As String = "K" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Filled by the constructor; CC and KT hold the svThanhPhanMon ids, and Component compares
    ''' against CC to choose the 10 or 30 rate.
    ''' </summary>
    Public ID_he, ID_dt, ID_mon, ID_lop, CC, KT As Integer
    ''' <summary>
    ''' Upper bound 2, so three students at indices 0 to 2.
    ''' </summary>
    Public ID_sv(2) As Integer

    ''' <summary>
    ''' Each insert needs an id from an earlier one: the system id for the scale, components,
    ''' programme and class, and the programme id for the course and class. The order below cannot
    ''' be changed freely.
    ''' </summary>
    Public Sub New()
        ' UDB must be connected before any of the statements below run.
        Call New GarviLin.MarkCore.DBManager.Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        ID_he = NewId("INSERT INTO svHe (Ma_he, Ten_he, Quy_che, Ten_bac_dao_tao) VALUES ('" & Code & "', 'Hệ tín chỉ', 43, 'Đại học')")
        ' One multi-row insert of the letter scale: band from and to, 4-point value, and whether
        ' the grade accumulates. For example, a 7.2 falls in 7 to 8.4 and gives B and 3. F alone
        ' has Tich_luy 0.
        UDB.Execute("INSERT INTO svDiemQuyDoi (ID_he, Xep_loai, Diem_chu, Tu_diem, Den_diem, Diem_so, Tich_luy) VALUES (" & ID_he & ",'Giỏi','A',8.5,10,4,1)," &
                    "(" & ID_he & ",'Khá','B',7,8.4,3,1),(" & ID_he & ",'Trung bình','C',5.5,6.9,2,1),(" & ID_he & ",'Trung bình yếu','D',4,5.4,1,1),(" & ID_he & ",'Kém','F',0,3.9,0,0)")
        ' CC is the one component flagged Chuyen_can. Both components are chosen by default, and
        ' their rates add up to 40.
        CC = NewId("INSERT INTO svThanhPhanMon (STT, Ky_hieu, Ten_thanh_phan, Ty_le, Chon_mac_dinh, Chuyen_can, ID_he) VALUES (1, 'CC', 'Chuyên cần', 10, 1, 1, " & ID_he & ")")
        KT = NewId("INSERT INTO svThanhPhanMon (STT, Ky_hieu, Ten_thanh_phan, Ty_le, Chon_mac_dinh, Chuyen_can, ID_he) VALUES (2, 'KT', 'Kiểm tra', 30, 1, 0, " & ID_he & ")")
        ID_dt = NewId("INSERT INTO svChuongTrinhDaoTao (ID_he, Khoa_hoc, Ten_chuong_trinh) VALUES (" & ID_he & ", 2026, '" & Code & "')")
        ' Must follow the programme insert, because NewCourse links the course to ID_dt; the empty
        ' suffix makes the course code equal Code.
        ID_mon = NewCourse("")
        ' Faculty and major are 0; the intake is 2026 and the class belongs to the programme just
        ' made.
        ID_lop = NewId("INSERT INTO svLop (Ten_lop, ID_he, ID_khoa, ID_chuyen_nganh, Khoa_hoc, ID_dt) VALUES ('" & Code & "', " & ID_he & ", 0, 0, 2026, " & ID_dt & ")")
        Dim names() As String = {"Nguyễn Văn An", "Trần Thị Bình", "Lê Văn Cường"}
        For i As Integer = 0 To 2
            ' Student codes are Code followed by the index, so they stay unique within and across
            ' runs; each student is then listed in the class.
            ID_sv(i) = NewId("INSERT INTO svHoSoSinhVien (Ma_sv, Ho_ten) VALUES ('" & Code & i & "', '" & names(i) & "')")
            UDB.Execute("INSERT INTO svDanhSach (ID_sv, ID_lop) VALUES (" & ID_sv(i) & ", " & ID_lop & ")")
        Next
    End Sub

    ''' <summary>
    ''' Sends the insert and SELECT LAST_INSERT_ID() as one batch, and reads the first cell of the
    ''' result. In MySQL, a multi-row insert reports the first generated id.
    ''' </summary>
    Public Shared Function NewId(ByVal sql As String) As Integer
        Return CInt(UDB.SelectTable(sql & "; SELECT LAST_INSERT_ID()").Rows(0)(0))
    End Function

    ''' <summary>A course of the programme (3 credits, 30 theory periods); suffix keeps its code unique.</summary>
    Public Function NewCourse(ByVal suffix As String, Optional ByVal ID_mon_cha As Integer = 0) As Integer
        ' The code is Code & suffix, so Remove's prefix match also deletes every course made with
        ' a suffix.
        Dim id As Integer = NewId("INSERT INTO svMonHoc (Ky_hieu, Ten_mon) VALUES ('" & Code & suffix & "', 'Học phần " & suffix & "')")
        ' Places the course in term 1 with 3 credits, 30 theory periods and 0 practice. A parent
        ' course of 0 or less is stored as NULL.
        UDB.Execute("INSERT INTO svChuongTrinhDaoTaoChiTiet (ID_dt, ID_mon, Ky_thu, So_hoc_trinh, Ly_thuyet, Thuc_hanh, Tong_so_tiet, ID_mon_cha) VALUES (" &
                    ID_dt & ", " & id & ", 1, 3, 30, 0, 30, " & If(ID_mon_cha > 0, ID_mon_cha.ToString, "NULL") & ")")
        Return id
    End Function

    ''' <summary>Student i's course grades in a course of term 1, one per sitting; returns ID_diem.</summary>
    Public Function AddCourseGrades(ByVal i As Integer, ByVal mon As Integer, ByVal ParamArray TBCHP() As Double) As Integer
        ' One svDiem header per call, under unit 'P1' and term 1; NewDiem uses the same keys.
        Dim id As Integer = NewId("INSERT INTO svDiem (ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc) VALUES ('P1', " & ID_sv(i) & ", " & mon & ", " & ID_dt & ", 1, '" & Nam_hoc & "')")
        ' Value k becomes sitting k+1, so (3, 7.5) stores sitting 1 = 3 and sitting 2 = 7.5. With
        ' no values, only the header is written.
        For k As Integer = 0 To TBCHP.Length - 1
            ' Formats with the invariant culture so the SQL gets 7.5 and never 7,5. The letter is
            ' left blank and the 4-point value 0 for callers to set.
            UDB.Execute("INSERT INTO svDiemHocPhan (ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, TBCHP, Diem_chu, Diem_so) VALUES (" & id & ", " & (k + 1) &
                        ", 1, 1, '" & Nam_hoc & "', " & TBCHP(k).ToString(Globalization.CultureInfo.InvariantCulture) & ", '', 0)")
        Next
        Return id
    End Function

    ''' <summary>A new mark of student i in the course, keyed as the mark screens key it.</summary>
    Public Function NewDiem(ByVal i As Integer) As Diem
        Dim d As New Diem()
        ' The same student, course, programme, term, year and unit keys that AddCourseGrades
        ' writes.
        d.ID_sv = ID_sv(i) : d.ID_mon = ID_mon : d.ID_dt = ID_dt : d.Hoc_ky = 1 : d.Nam_hoc = Nam_hoc : d.ID_dv = "P1" : d.UserName = "test"
        Return d
    End Function

    Public Function Component(ByVal ID_thanh_phan As Integer, ByVal Diem As Double) As DiemThanhPhan
        Dim t As New DiemThanhPhan()
        ' Rate is 10 only for the CC id and 30 for any other id. Edited is set so the row counts
        ' as changed.
        t.Edited = True : t.ID_thanh_phan = ID_thanh_phan : t.Diem = Diem : t.Ty_le = If(ID_thanh_phan = CC, 10, 30)
        t.Lan_kiem_tra = 1 : t.Lan_hoc_TP = 1 : t.Hoc_ky_TP = 1 : t.Nam_hoc_TP = Nam_hoc : t.UserName = "test"
        Return t
    End Function

    Public Function Exam(ByVal Lan_thi As Integer, ByVal Diem_thi As Double, Optional ByVal Ghi_chu As String = "") As DiemThi
        Dim t As New DiemThi()
        ' Marked edited as well; the retake and term fields are fixed at 1 and the shared year.
        t.Edited = True : t.Lan_thi = Lan_thi : t.Diem_thi = Diem_thi : t.Ghi_chu = Ghi_chu
        t.Lan_hoc_thi = 1 : t.Hoc_ky_thi = 1 : t.Nam_hoc_thi = Nam_hoc : t.UserName = "test"
        Return t
    End Function

    ''' <summary>The first value of a query, or Nothing when it finds no row.</summary>
    Public Shared Function Value(ByVal sql As String) As Object
        Dim dt As DataTable = UDB.SelectTable(sql)
        ' Returns Nothing on an empty result; otherwise the raw cell, which may be DBNull.
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

    ''' <summary>A value of student i's course grade (svDiemHocPhan) in the course, first sitting.</summary>
    Public Function CourseGrade(ByVal i As Integer, ByVal column As String, Optional ByVal mon As Integer = 0) As Object
        ' A mon of 0 or less means the default course. Ordering by sitting and taking one row
        ' gives the first sitting. The column name is pasted into the SQL as given.
        Return Value("SELECT hp." & column & " FROM svDiemHocPhan hp JOIN svDiem d ON d.ID_diem = hp.ID_diem WHERE d.ID_sv = " & ID_sv(i) &
                     " AND d.ID_mon = " & If(mon > 0, mon, ID_mon) & " ORDER BY hp.Lan_thi_hp LIMIT 1")
    End Function

    ''' <summary>
    ''' Deletes children before parents: mark detail rows, then svDiem, credit-class lists and
    ''' classes, class lists, students, programme rows, courses, components, the scale and finally
    ''' the system.
    ''' </summary>
    Public Sub Remove()
        ' A comma list such as "101,102,103" for the IN clauses.
        Dim sv As String = String.Join(",", ID_sv)
        For Each t As String In {"svDiemThanhPhan", "svDiemThi", "svDiemThucHanh", "svDiemDanh", "svDiemKhongThi", "svDiemHocPhan"}
            ' Each of the six detail tables is reached through svDiem by ID_diem, so these deletes
            ' must run before svDiem's own rows go.
            UDB.Execute("DELETE x FROM " & t & " x JOIN svDiem d ON d.ID_diem = x.ID_diem WHERE d.ID_sv IN (" & sv & ")")
        Next
        UDB.Execute("DELETE FROM svDiem WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE x FROM svDanhSachLopTinChi x WHERE x.ID_sv IN (" & sv & ")")
        ' Credit classes go first, because they are found by joining their course rows, which are
        ' deleted next.
        UDB.Execute("DELETE l FROM tkbLopTinChi l JOIN tkbMonTinChi m ON m.ID_mon_tc = l.ID_mon_tc WHERE m.ID_he = " & ID_he)
        UDB.Execute("DELETE FROM tkbMonTinChi WHERE ID_he = " & ID_he)
        UDB.Execute("DELETE FROM svDanhSach WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE FROM svHoSoSinhVien WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE FROM svLop WHERE ID_lop = " & ID_lop)
        UDB.Execute("DELETE FROM svChuongTrinhDaoTaoChiTiet WHERE ID_dt = " & ID_dt)
        UDB.Execute("DELETE FROM svChuongTrinhDaoTao WHERE ID_dt = " & ID_dt)
        ' Removes every course whose code starts with Code, including those NewCourse made with a
        ' suffix.
        UDB.Execute("DELETE FROM svMonHoc WHERE Ky_hieu LIKE '" & Code & "%'")
        UDB.Execute("DELETE FROM svThanhPhanMon WHERE ID_he = " & ID_he)
        UDB.Execute("DELETE FROM svDiemQuyDoi WHERE ID_he = " & ID_he)
        UDB.Execute("DELETE FROM svHe WHERE ID_he = " & ID_he)
    End Sub
End Class
