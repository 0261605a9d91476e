' Builds per-student score tables for a class and writes per-semester aggregates back through
' insert calls. The three Load_DiemTongHop* functions share one pattern: load a base row per
' student, add a name-order column, load the subject list into the shared dsMonHoc, add score
' columns per subject, then fill each row through Fill_Diem_HocPhan. BaoCao_TienDo_DaoTao marks
' progress and credit-load columns with "x" on a summary view. The two TongHopDiemHocKy functions
' filter one loaded score table student by student, aggregate it with TongHopDiemSinhVien and
' insert the result. Load time and processing time are added to mTotalSeconds_Database and
' mTotalSeconds_Process.
Imports GarviLin.CalcEngine

Namespace Business
Partial Public Class DiemTongHop


#Region "Load điểm tổng hợp"

#Region "Load trước ID của sinh viên"
    Public Function Load_DiemTongHopNamHoc(ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False, Optional ByVal Khong_hien_thi_mon_hoc As Boolean = False, Optional ByVal Hien_thi_cac_lan_diem As Boolean = True, Optional ByVal Khong_hien_thi_hp_hoc_lai As Boolean = True) As DataTable
        Dim tbScore As New DataTable
        Dim ID_mon As Integer
        Dim So_hoc_trinh, diem_qui_doi As Double
        Dim Ma_mon As String = ""
        Dim dvLoad_Diem As New DataView

        Dim from_date, to_date As DateTime
        from_date = DateTime.Now
        Dim drv As DataRowView
        Dim ky_1, ki_2, k1 As Integer
        ' Only for these two Don_vi_su_dung values is the last-attempt view loaded; for every
        ' other unit an empty DataView reaches Fill_Diem_HocPhan.
        If Don_vi_su_dung = "HVYDHCTVN" Or Don_vi_su_dung = "DHYTOKYO" Then
            dvLoad_Diem = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
        End If
        ' The flag is also kept in a class field, so other members can read it during the fill
        ' below.
        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        tbScore = Load_DiemNamHoc(ID_dv, objLop, Nam_hoc)
        tbScore = Add_Column_Hoten_Order(tbScore)

        ' This early return leaves out the subject columns and the Nguoi_tong_hop and
        ' Ngay_tong_hop columns, and adds nothing to the timing totals.
        If Khong_hien_thi_mon_hoc Then Return tbScore

        If Don_vi_su_dung = "CDKTKTHB" Then
            ' Ky2to10 turns the first semester of Nam_hoc into a semester index for this
            ' Nien_khoa; the next index is taken as the second semester of the same year.
            ky_1 = Ky2to10(1, Nam_hoc, objLop.Nien_khoa)
            ki_2 = ky_1 + 1
            Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, ky_1, ki_2)
        Else
            Load_DanhSachMonHoc_TongHop_NamHoc(ID_dv, objLop, Nam_hoc)
        End If

        ' The call just above is made for its effect on class state: its return value is not used,
        ' and the column loop reads dsMonHoc, so it must run first.
        Dim tbDiem As DataTable = Load_DiemMonHoc_TongHop_NamHoc(ID_dv, objLop, Nam_hoc)

        ' Everything up to here counts as database time; from_date is then reset so that the next
        ' span covers only the in-memory processing.
        Dim dateMonHoc_DB As TimeSpan = DateTime.Now - from_date
        from_date = DateTime.Now

        For k1 = 0 To dsMonHoc.Count - 1
            ID_mon = dsMonHoc.Item(k1).ID_mon
            So_hoc_trinh = dsMonHoc.Item(k1).So_hoc_trinh
            ' The column key joins the subject ID and the credit count, with the decimal separator
            ' replaced, so either culture gives the same name. For ID_mon 15 and So_hoc_trinh 2.5
            ' this gives "M15_2_5"; for 3 credits it gives "M15_3".
            Ma_mon = "M" & ID_mon.ToString & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_")
            ' Each subject gets a first-attempt column and a main column. Scale 3 adds the "_C"
            ' and "_4" columns as well, so with ID_mon 15 and 2.5 credits there are four:
            ' M15_2_5Lan1, M15_2_5, M15_2_5_C, M15_2_5_4.
            tbScore.Columns.Add(Ma_mon & "Lan1")
            tbScore.Columns.Add(Ma_mon)
            If Thang_diem = 3 Then
                tbScore.Columns.Add(Ma_mon & "_C")
                tbScore.Columns.Add(Ma_mon & "_4")
            End If
        Next

        tbScore.Columns.Add("Nguoi_tong_hop", GetType(String))
        tbScore.Columns.Add("Ngay_tong_hop", GetType(Date))

        For Each dr As DataRow In tbScore.Rows
            ' Each student row is filled from the same whole-class score view. The base table must
            ' carry CreateUserName and CreateDate, or the next two lines throw.
            Fill_Diem_HocPhan(dr, tbDiem.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, Khong_hien_thi_hp_hoc_lai, Hien_thi_cac_lan_diem, dvLoad_Diem)
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next
        Dim from_date2 As Date = DateTime.Now
        Dim dateMonHoc As TimeSpan = from_date2 - from_date

        ' Both totals accumulate across calls and are never reset here.
        mTotalSeconds_Database += dateMonHoc_DB.TotalSeconds
        mTotalSeconds_Process += dateMonHoc.TotalSeconds

        Return tbScore
    End Function

    Public Function Load_DiemTongHopToanKhoa(ByVal objLop As Entity.Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False, Optional ByVal Hien_thi_cac_lan_diem As Boolean = False) As DataTable
        Dim tbScore As New DataTable
        Dim ID_mon As Integer
        Dim So_hoc_trinh, diem_qui_doi As Double
        Dim Ma_mon As String = ""
        Dim DataView_HocPhan As New DataView

        Dim from_date, to_date As DateTime
        from_date = DateTime.Now
        Dim drv As DataRowView
        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        tbScore = Load_DiemToanKhoa(ID_dv, objLop)
        tbScore = Add_Column_Hoten_Order(tbScore)
        Dim tbDiem As DataTable
        ' Don_vi_su_dung picks both the subject-list source and the score loader. Only the first
        ' case also builds the last-attempt view passed on to Fill_Diem_HocPhan.
        Select Case Don_vi_su_dung
            Case "HVYDHCTVN", "DHYTOKYO"
                'Hiển thị chỉ điểm học lần cuối
                DataView_HocPhan = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
                Load_DanhSachMonHoc_TongHop_ToanKhoa(ID_dv, objLop)
                tbDiem = Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
            Case "CDKTKTHB", "CDCDXDVX"
                ' Passing 0 and 0 as the semester bounds asks the training-program loader for the
                ' whole course rather than a two-semester range.
                Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, 0, 0)
                tbDiem = Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
            Case "CDSPDB", "CDDTWHD"
                Load_DanhSachMonHoc_TongHop_ToanKhoa(ID_dv, objLop)
                ' Only these two units honour Hien_thi_cac_lan_diem by loading every attempt; all
                ' other units always get the standard whole-course loader.
                If Hien_thi_cac_lan_diem Then
                    tbDiem = Load_DiemMonHoc_TongHop_ToanKhoa_TatCa_LanDiem(ID_dv, objLop, QC.Tinh_diem_cai_thien)
                Else
                    tbDiem = Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
                End If
            Case Else
                Load_DanhSachMonHoc_TongHop_ToanKhoa(ID_dv, objLop)
                tbDiem = Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
        End Select

        Dim dateMonHoc_DB As TimeSpan = DateTime.Now - from_date
        from_date = DateTime.Now

        Dim k1 As Integer
        For k1 = 0 To dsMonHoc.Count - 1
            ID_mon = dsMonHoc.Item(k1).ID_mon
            So_hoc_trinh = dsMonHoc.Item(k1).So_hoc_trinh
            Ma_mon = "M" & ID_mon.ToString & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_")
            tbScore.Columns.Add(Ma_mon & "Lan1")
            tbScore.Columns.Add(Ma_mon)
            If Thang_diem = 3 Then
                tbScore.Columns.Add(Ma_mon & "_C")
                tbScore.Columns.Add(Ma_mon & "_4")
            End If
        Next
        tbScore.Columns.Add("Nguoi_tong_hop", GetType(String))
        tbScore.Columns.Add("Ngay_tong_hop", GetType(Date))

        For Each dr As DataRow In tbScore.Rows
            ' Unlike the school-year version, retaken modules are never hidden here (False).
            Fill_Diem_HocPhan(dr, tbDiem.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, False, Hien_thi_cac_lan_diem, DataView_HocPhan)
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next

        Dim from_date2 As Date = DateTime.Now
        Dim dateMonHoc As TimeSpan = from_date2 - from_date

        mTotalSeconds_Database += dateMonHoc_DB.TotalSeconds
        mTotalSeconds_Process += dateMonHoc.TotalSeconds

        Return tbScore
    End Function
    Public Function Load_DiemTongHopToanKhoaNganh2(ByVal objNganh2 As Entity.Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False) As DataTable
        Dim tbScore As New DataTable
        Dim ID_mon As Integer
        Dim So_hoc_trinh, diem_qui_doi As Double
        Dim Ma_mon As String = ""

        Dim from_date, to_date As DateTime
        from_date = DateTime.Now
        Dim drv As DataRowView
        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        ' This variant works on the second-major data of objNganh2, through its own base, subject
        ' and score loaders.
        tbScore = Load_DiemToanKhoa_Nganh2(ID_dv, objNganh2)
        tbScore = Add_Column_Hoten_Order(tbScore)
        Load_DanhSachMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objNganh2)

        Dim tbDiem As DataTable = Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objNganh2, QC.Tinh_diem_cai_thien)

        Dim dateMonHoc_DB As TimeSpan = DateTime.Now - from_date
        from_date = DateTime.Now

        Dim k1 As Integer
        ' Only the Lan1 and main columns are added in this loop, whatever Thang_diem is.
        For k1 = 0 To dsMonHoc.Count - 1
            ID_mon = dsMonHoc.Item(k1).ID_mon
            So_hoc_trinh = dsMonHoc.Item(k1).So_hoc_trinh
            Ma_mon = "M" & ID_mon.ToString & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_")
            tbScore.Columns.Add(Ma_mon & "Lan1")
            tbScore.Columns.Add(Ma_mon)
        Next
        tbScore.Columns.Add("Nguoi_tong_hop", GetType(String))
        tbScore.Columns.Add("Ngay_tong_hop", GetType(Date))

        For Each dr As DataRow In tbScore.Rows
            ' No extra view and no attempt-history flags are passed, so the fill works only from
            ' tbDiem.
            Fill_Diem_HocPhan(dr, tbDiem.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, False, False, Nothing)
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next

        Dim from_date2 As Date = DateTime.Now
        Dim dateMonHoc As TimeSpan = from_date2 - from_date

        mTotalSeconds_Database += dateMonHoc_DB.TotalSeconds
        mTotalSeconds_Process += dateMonHoc.TotalSeconds

        Return tbScore
    End Function
    Public Sub BaoCao_TienDo_DaoTao(ByVal dvTonghop As DataView)
        Dim i As Integer
        Dim So_tin_chi As Double = 0
        Dim So_tin_chi_TB As Double = 0
        Dim Nam_TC_hien_tai As Integer = 1
        Dim Nam_da_hoc As Integer = 1

        ' Columns are added only when missing, so calling this a second time on the same table
        ' does not throw.
        If Not dvTonghop.Table.Columns.Contains("Tien_do1") Then
            dvTonghop.Table.Columns.Add("Tien_do1")
        End If
        If Not dvTonghop.Table.Columns.Contains("Tien_do2") Then
            dvTonghop.Table.Columns.Add("Tien_do2")
        End If
        If Not dvTonghop.Table.Columns.Contains("Tien_do3") Then
            dvTonghop.Table.Columns.Add("Tien_do3")
        End If

        If Not dvTonghop.Table.Columns.Contains("Dang_ky_tc1") Then
            dvTonghop.Table.Columns.Add("Dang_ky_tc1")
        End If
        If Not dvTonghop.Table.Columns.Contains("Dang_ky_tc2") Then
            dvTonghop.Table.Columns.Add("Dang_ky_tc2")
        End If
        If Not dvTonghop.Table.Columns.Contains("Dang_ky_tc3") Then
            dvTonghop.Table.Columns.Add("Dang_ky_tc3")
        End If
        If Not dvTonghop.Table.Columns.Contains("Dang_ky_tc4") Then
            dvTonghop.Table.Columns.Add("Dang_ky_tc4")
        End If
        ' Each row starts from defaults: 0 registered credits, year of study 1 and expected year
        ' 1.
        For i = 0 To dvTonghop.Count - 1

            So_tin_chi = 0
            So_tin_chi_TB = 0
            Nam_TC_hien_tai = 1
            Nam_da_hoc = 1

            If dvTonghop(i)("So_tin_chi_dang_ky").ToString <> "" Then
                So_tin_chi = CDbl(dvTonghop(i)("So_tin_chi_dang_ky").ToString)
            End If
            If dvTonghop(i)("Nien_khoa").ToString <> "" Then
                ' The first four characters of Nien_khoa are read as the intake year. If the
                ' current year is 3 more than that, Nam_TC_hien_tai is 4. A Nien_khoa whose first
                ' four characters are not numeric makes CInt throw.
                Nam_TC_hien_tai = Now.Year - CInt(Microsoft.VisualBasic.Left(dvTonghop(i)("Nien_khoa").ToString, 4)) + 1
            End If
            If dvTonghop(i)("Xep_hang_nam_dao_tao").ToString <> "" Then
                Nam_da_hoc = CInt(dvTonghop(i)("Xep_hang_nam_dao_tao").ToString)
            End If
            ' Exactly one of Tien_do1, Tien_do2 and Tien_do3 is marked per row: equal years give
            ' Tien_do1, a lower Nam_da_hoc gives Tien_do2, and a higher one gives Tien_do3.
            Select Case Nam_da_hoc
                Case Is > Nam_TC_hien_tai
                    dvTonghop(i)("Tien_do3") = "x"
                Case Is < Nam_TC_hien_tai
                    dvTonghop(i)("Tien_do2") = "x"
                Case Else
                    dvTonghop(i)("Tien_do1") = "x"
            End Select
            ' The average is total credits over twice the training years, and a zero or empty year
            ' count leaves it at 0. For example, 120 credits over 4 years gives 120 / (4 * 2) =
            ' 15.
            If dvTonghop(i)("So_tin_chi").ToString <> "" AndAlso dvTonghop(i)("So_nam_dao_tao").ToString <> "" AndAlso CDbl(dvTonghop(i)("So_nam_dao_tao").ToString) > 0 Then
                So_tin_chi_TB = CDbl(dvTonghop(i)("So_tin_chi").ToString) / (CDbl(dvTonghop(i)("So_nam_dao_tao").ToString) * 2)
            End If

            ' Zero or missing registered credits give Dang_ky_tc1 whatever the average is.
            If So_tin_chi = 0 Then
                dvTonghop(i)("Dang_ky_tc1") = "x"
            End If
            If So_tin_chi > 0 AndAlso So_tin_chi_TB > 0 Then
                ' With an average of 15, the cut-offs are 22.5 and 10. Registering 25 credits
                ' marks Dang_ky_tc4, 20 marks Dang_ky_tc3 and 8 marks Dang_ky_tc2. When the
                ' average is 0, a row with credits gets no Dang_ky mark at all.
                Select Case So_tin_chi
                    Case Is > 1.5 * So_tin_chi_TB
                        dvTonghop(i)("Dang_ky_tc4") = "x"
                    Case Is >= 2 / 3 * So_tin_chi_TB
                        dvTonghop(i)("Dang_ky_tc3") = "x"
                    Case Else
                        dvTonghop(i)("Dang_ky_tc2") = "x"
                End Select

            End If
        Next
    End Sub
    Public Function TongHopDiemHocKy_XetHocBong(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal DiemKy3VaoKy1 As Boolean) As Boolean
        Dim PhanTramKT As Double
        Dim from_date, to_date As DateTime
        from_date = DateTime.Now

        ' Seven tables are loaded up front so that the per-student loop below runs only in memory.
        Dim tbSinhVien As DataTable = Load_DanhSachSinhVien_TongHop(objLop)
        Dim tbDiemMonHoc As DataTable = Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        Dim tbSoLanThi As DataTable = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
        Dim tbSoLanThi_ThucHanh As DataTable = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh(ID_dv, objLop, Hoc_ky, Nam_hoc)
        Dim dvDiemThuongHocTap As DataView = Load_DiemThuongHocTapHocKy(ID_dv, objLop, Hoc_ky, Nam_hoc).DefaultView
        Dim tbQuyChe As DataTable = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan(ID_dv, objLop, Hoc_ky, Nam_hoc)
        Dim tbKyLuat As DataTable = Load_KyLuatLop(objLop.dsID_lop)

        Dim dateMonHoc_DB As TimeSpan = DateTime.Now - from_date
        from_date = DateTime.Now

        For Each dr As DataRow In tbDiemMonHoc.Rows         'Với môn học bắt thi lại theo lịch, bổ sung điểm số thi lại và điểm thi vào.
            ' dvLanThi is the table's DefaultView itself, so setting its RowFilter is what makes
            ' the DefaultView reads below see only the matching rows. The IDs are put into the
            ' filter unquoted, which relies on them being numeric.
            Dim dvLanThi As DataView = tbSoLanThi.DefaultView
            dvLanThi.RowFilter = "Lan_thi=1 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString & " AND ID_mon=" & dr("ID_mon").ToString
            If tbSoLanThi.DefaultView.Count > 0 Then
                dr("So_lan_thi") = tbSoLanThi.DefaultView(0)("So_lan_thi")
                dr("Diem_thi") = tbSoLanThi.DefaultView(0)("Diem_thi")
            Else
                ' When no first-attempt exam is found, the exam count is 0 and the exam score is
                ' -1.
                dr("So_lan_thi") = 0
                dr("Diem_thi") = -1
            End If

            'Bổ sung thi thực hành
            Dim dvLanThi_ThucHanh As DataView = tbSoLanThi_ThucHanh.DefaultView
            ' The practical-exam lookup has no Lan_thi condition, so the first matching row is
            ' used whatever attempt it is.
            dvLanThi_ThucHanh.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString & " AND ID_mon=" & dr("ID_mon").ToString
            If tbSoLanThi_ThucHanh.DefaultView.Count > 0 Then
                dr("So_lan_thi_TH") = tbSoLanThi_ThucHanh.DefaultView(0)("So_lan_thi")
                dr("Diem_thi_TH") = tbSoLanThi_ThucHanh.DefaultView(0)("Diem_thuc_hanh")
            Else
                dr("So_lan_thi_TH") = 0
                dr("Diem_thi_TH") = -1
            End If

            Dim dvDiemThanhPhan As DataView = tbQuyChe.DefaultView
            dvDiemThanhPhan.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString & " AND ID_mon=" & dr("ID_mon").ToString
            ' Diem_thanh_phan_min is copied only when a match exists; otherwise the row keeps the
            ' value it was loaded with.
            If tbQuyChe.DefaultView.Count > 0 Then
                dr("Diem_thanh_phan_min") = tbQuyChe.DefaultView(0)("Diem_thanh_phan_min")
            End If
            If dr("Ghi_chu_hp").ToString = "P" Then              'Trường hợp được miễn thi. Do nhu cầu xét hb còn có trường hợp P
                dvLanThi = tbSoLanThi.DefaultView
                ' For "P" rows the second-attempt record, when present, replaces the exam score,
                ' the module average, both grade forms and the note.
                dvLanThi.RowFilter = "Lan_thi=2 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString & " AND ID_mon=" & dr("ID_mon").ToString
                If tbSoLanThi.DefaultView.Count > 0 Then
                    dr("Diem_thi") = tbSoLanThi.DefaultView(0)("Diem_thi")
                    dr("TBCHP") = tbSoLanThi.DefaultView(0)("TBCHP")
                    dr("Diem_chu") = tbSoLanThi.DefaultView(0)("Diem_chu")
                    dr("Diem_so") = tbSoLanThi.DefaultView(0)("Diem_so")
                    dr("Ghi_chu_hp") = tbSoLanThi.DefaultView(0)("Ghi_chu_hp").ToString
                End If
            End If
        Next

        'Xét từng sinh viên một
        For Each dr As DataRow In tbSinhVien.Rows
            Dim objDTH As New Entity.DiemTongHopSinhVien
            If Don_vi_su_dung = "DHCNDMHN" Then
                ' DHCNDMHN also counts zero-credit modules (>=0). Every unit drops modules
                ' excluded from the average and retaken modules.
                tbDiemMonHoc.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND Hoc_lai=0 AND So_hoc_trinh>=0 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
            Else
                tbDiemMonHoc.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
            End If

            dvDiemThuongHocTap.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            If dvDiemThuongHocTap.Count > 0 Then
                ' Only the first bonus row of the student is used, rounded up to 2 decimals. A
                ' student with no row gets 0.
                PhanTramKT = RoundUp(CDbl(dvDiemThuongHocTap.Item(0)("Diem").ToString), 2)
            Else
                PhanTramKT = 0
            End If

            Dim MucKyLuat As Integer = clsXetHV.MucKyLuatCaoNhat(tbKyLuat, CInt(dr("ID_sv")))

            ' Here the bonus reaches TongHopDiemSinhVien as a number with no view, and the
            ' scholarship flag is always True. The regular semester summary below does the
            ' reverse.
            objDTH = TongHopDiemSinhVien(tbDiemMonHoc.DefaultView, MucKyLuat, True, Nam_hoc, False, PhanTramKT, Nothing, False)
            objDTH.ID_sv = CInt(dr("ID_sv"))
            objDTH.ID_dt = CInt(dr("ID_dt"))
            objDTH.Hoc_ky = Hoc_ky
            objDTH.Nam_hoc = Nam_hoc
            objDTH.UserName = mUserName
            ' Results go through Insert_DiemHocKyLan1, unlike the regular semester summary, which
            ' uses Insert_DiemHocKy.
            Insert_DiemHocKyLan1(objDTH)
        Next
        Dim to_date2 As Date = DateTime.Now
        Dim dateMonHoc As TimeSpan = to_date2 - from_date
        mTotalSeconds_Database += dateMonHoc_DB.TotalSeconds
        mTotalSeconds_Process += dateMonHoc.TotalSeconds
        ' The result is always True; a failure shows up only as an exception from the loaders, the
        ' filters or the inserts.
        Return True
    End Function

    Public Function TongHopDiemHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop, ByVal DiemKy3VaoKy1 As Boolean, Optional ByVal Tinh_HP_hoc_lai As Boolean = False, Optional ByVal Xet_hoc_bong As Boolean = False) As Boolean
        Dim from_date, to_date As DateTime
        from_date = DateTime.Now

        Dim tbSinhVien As DataTable = Load_DanhSachSinhVien_TongHop(objLop)
        Dim tbDiemMonHoc As DataTable = Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        Dim dvDiemThuongHocTap As New DataView
        ' The unit-specific step gets the loaded score table and the still-empty view. That same
        ' view object is later handed to TongHopDiemSinhVien for every student.
        TongHopDiemHocKy_TuyBienTheoDonVi(Hoc_ky, Nam_hoc, objLop, tbDiemMonHoc, dvDiemThuongHocTap)
        Dim tbKyLuat As DataTable = Load_KyLuatLop(objLop.dsID_lop)

        Dim dateMonHoc_DB As TimeSpan = DateTime.Now - from_date
        from_date = DateTime.Now

        'Xét từng sinh viên một
        For Each dr As DataRow In tbSinhVien.Rows
            Dim objDTH As New Entity.DiemTongHopSinhVien
            ' DHSPHN2 always includes retaken modules; other units include them only when
            ' Tinh_HP_hoc_lai is set. This filter, unlike the scholarship one, has no
            ' Khong_tinh_TBCHT condition.
            If Don_vi_su_dung = "DHSPHN2" Then
                tbDiemMonHoc.DefaultView.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
            Else
                If Tinh_HP_hoc_lai Then
                    tbDiemMonHoc.DefaultView.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
                Else
                    tbDiemMonHoc.DefaultView.RowFilter = "Hoc_lai=0 AND So_hoc_trinh>0 AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
                End If
            End If

            Dim MucKyLuat As Integer = clsXetHV.MucKyLuatCaoNhat(tbKyLuat, CInt(dr("ID_sv")))

            ' The bonus value is fixed at 0 here, and scholarship handling follows Xet_hoc_bong.
            objDTH = TongHopDiemSinhVien(tbDiemMonHoc.DefaultView, MucKyLuat, Xet_hoc_bong, Nam_hoc, False, 0, dvDiemThuongHocTap, False)
            objDTH.ID_sv = CInt(dr("ID_sv"))
            objDTH.ID_dt = CInt(dr("ID_dt"))
            objDTH.Hoc_ky = Hoc_ky
            objDTH.Nam_hoc = Nam_hoc
            objDTH.UserName = mUserName
            Insert_DiemHocKy(objDTH)
        Next

        Dim to_date2 As Date = DateTime.Now
        Dim dateMonHoc As TimeSpan = to_date2 - from_date

        mTotalSeconds_Database += dateMonHoc_DB.TotalSeconds
        mTotalSeconds_Process += dateMonHoc.TotalSeconds

        ' As in the scholarship variant, True is returned whenever no exception is raised.
        Return True
    End Function


#End Region

#End Region

End Class
End Namespace
