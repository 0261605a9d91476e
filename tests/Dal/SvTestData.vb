Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine

''' <summary>
''' A fresh faculty, system, major and two classes (cohorts 2020 and 2021) with one student each, for the
''' fee, aid, graduation and statistics DAL tests. Remove deletes them again.
''' </summary>
Public Class SvTestData
    ''' <summary>
    ''' "T" plus the first 8 hex digits of a new GUID, for example "T3f9a0c12". Every code, class
    ''' name and receipt book of this instance starts with it, and Add finds its rows again by that
    ''' prefix.
    ''' </summary>
    Public ReadOnly Code As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ID_he, ID_khoa, ID_nganh, ID_chuyen_nganh As Integer
    ''' <summary>
    ''' Each array declared with (1) has two slots, indexes 0 and 1: one class and one student per
    ''' cohort.
    ''' </summary>
    Public ID_lop(1), ID_sv(1) As Integer

    Public Sub New()
        ' The connection is opened before any insert so the UDB statements below have a database
        ' to run on.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        ID_he = Add("svHe", "ID_he", "Ma_he", "(Ma_he, Ten_he) VALUES ('" & Code & "', 'Hệ thử')")
        ID_khoa = Add("svKhoa", "ID_khoa", "Ma_khoa", "(Ma_khoa, Ten_khoa) VALUES ('" & Code & "', 'Khoa thử')")
        ' The major row carries ID_khoa and the specialisation carries ID_nganh, so the inserts
        ' must follow this order.
        ID_nganh = Add("svNganh", "ID_nganh", "Ma_nganh", "(Ma_nganh, Ten_nganh, ID_khoa) VALUES ('" & Code & "', 'Ngành thử', " & ID_khoa & ")")
        ID_chuyen_nganh = Add("svChuyenNganh", "ID_chuyen_nganh", "Ma_chuyen_nganh",
            "(Ma_chuyen_nganh, Chuyen_nganh, ID_nganh) VALUES ('" & Code & "', 'Chuyên ngành thử', " & ID_nganh & ")")
        ' i = 0 makes class Code&"0" of cohort 2020 with a student enrolled 2020-09-05. i = 1
        ' makes Code&"1", cohort 2021, enrolled 2021-09-05.
        For i As Integer = 0 To 1
            ID_lop(i) = Add("svLop", "ID_lop", "Ten_lop", "(Ten_lop, ID_he, ID_khoa, ID_chuyen_nganh, Khoa_hoc) VALUES ('" &
                Code & i & "', " & ID_he & ", " & ID_khoa & ", " & ID_chuyen_nganh & ", " & (2020 + i) & ")")
            ID_sv(i) = Add("svHoSoSinhVien", "ID_sv", "Ma_sv", "(Ma_sv, Ho_ten, Ngay_nhap_hoc, Nam_nhap_hoc) VALUES ('" &
                Code & i & "', 'Sinh viên " & i & "', '" & (2020 + i) & "-09-05', " & (2020 + i) & ")")
            ' Lists student i in class i, so each cohort has exactly one student on roll.
            UDB.Execute("INSERT INTO svDanhSach (ID_sv, ID_lop) VALUES (" & ID_sv(i) & ", " & ID_lop(i) & ")")
        Next
    End Sub

    ''' <summary>Both classes as the comma list the DAL classes take.</summary>
    Public ReadOnly Property dsID_lop() As String
        Get
            ' Joins both class IDs into one string, for example 15 and 16 give "15,16".
            Return ID_lop(0) & "," & ID_lop(1)
        End Get
    End Property

    ''' <summary>
    ''' Inserts a row, then returns the largest ID among the rows whose code column starts with
    ''' Code. Both classes share the prefix (Code0, Code1), so this is the row just added only when
    ''' IDs grow with each insert. If no row matches, MAX yields DBNull and CInt throws.
    ''' </summary>
    Private Function Add(ByVal table As String, ByVal id As String, ByVal codeColumn As String, ByVal values As String) As Integer
        UDB.Execute("INSERT INTO " & table & " " & values)
        Return CInt(UDB.SelectTable("SELECT MAX(" & id & ") FROM " & table & " WHERE " & codeColumn & " LIKE '" & Code & "%'").Rows(0)(0))
    End Function

    ''' <summary>A tuition fee type (svLoaiThuChi, Hoc_phi = 1) coded with Code.</summary>
    Public Function AddFeeType() As Integer
        ' Thu_chi and Hoc_phi are both set to 1, and the code column is Code so Add can read the
        ' ID back.
        Return Add("svLoaiThuChi", "ID_thu_chi", "Ma_thu_chi", "(Ma_thu_chi, Ten_thu_chi, Thu_chi, Hoc_phi) VALUES ('" & Code & "', 'Học phí', 1, 1)")
    End Function

    ''' <summary>A receipt of student i (book Code, year 2021) with one line of the fee type; returns ID_bien_lai.</summary>
    Public Function AddReceipt(ByVal i As Integer, ByVal ID_thu_chi As Integer, ByVal So_tien As Integer, ByVal Huy_phieu As Boolean) As Integer
        ' The receipt number is i + 1, so the two students' receipts differ within book Code.
        ' Huy_phieu is stored as 1 or 0, and Ky_hieu_bien_lai = Code is the column Add searches.
        Dim id As Integer = Add("svBienLaiThu", "ID_bien_lai", "Ky_hieu_bien_lai", "(ID_sv, Nam, Ky_hieu_bien_lai, So_bien_lai, Ngay_thu, Hoc_ky, Nam_hoc, Dot, Huy_phieu) VALUES (" &
            ID_sv(i) & ", 2021, '" & Code & "', " & (i + 1) & ", '2021-10-01', 1, '2021-2022', 1, " & If(Huy_phieu, 1, 0) & ")")
        ' Each receipt gets one detail line of the given fee type and amount.
        UDB.Execute("INSERT INTO svBienLaiThuChiTiet (ID_bien_lai, ID_thu_chi, So_tien) VALUES (" & id & ", " & ID_thu_chi & ", " & So_tien & ")")
        Return id
    End Function

    ''' <summary>
    ''' Deletes rows that point at other rows before the rows they point at: receipt lines, receipts
    ''' and fee lists first, and the system last.
    ''' </summary>
    Public Sub Remove()
        Dim sv As String = ID_sv(0) & "," & ID_sv(1)
        UDB.Execute("DELETE FROM svBienLaiThuChiTiet WHERE ID_bien_lai IN (SELECT ID_bien_lai FROM svBienLaiThu WHERE ID_sv IN (" & sv & "))")
        UDB.Execute("DELETE FROM svBienLaiThu WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE FROM svDanhSachKhoanThu WHERE ID_sv IN (" & sv & ")")
        ' Intake fee rows are found by this instance's system ID rather than by student.
        UDB.Execute("DELETE FROM svKhoanThuNhapHoc WHERE ID_he = " & ID_he)
        UDB.Execute("DELETE FROM svLoaiThuChi WHERE Ma_thu_chi = '" & Code & "'")
        UDB.Execute("DELETE FROM svDanhSach WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE FROM svHoSoSinhVien WHERE ID_sv IN (" & sv & ")")
        UDB.Execute("DELETE FROM svLop WHERE ID_lop IN (" & dsID_lop & ")")
        UDB.Execute("DELETE FROM svChuyenNganh WHERE ID_chuyen_nganh = " & ID_chuyen_nganh)
        UDB.Execute("DELETE FROM svNganh WHERE ID_nganh = " & ID_nganh)
        UDB.Execute("DELETE FROM svKhoa WHERE ID_khoa = " & ID_khoa)
        UDB.Execute("DELETE FROM svHe WHERE ID_he = " & ID_he)
    End Sub
End Class
