' Builds one summary DataTable of grades per class for a semester or school year, in a regular
' form and a scholarship form, with one row per student and a group of columns per subject. Each
' Load_ function first fetches data: a base student table, the subject list and score tables. It
' then adds columns named from each subject's ID and credit value. Finally it fills every row
' through the Fill_ helpers. The subject list is held in the shared dsMonHoc field between the
' list-loading call and the column loop, so each Load_ function depends on that order. Elapsed
' time is summed into two counters across calls.
Imports GarviLin.MarkCore.Entity
Namespace Business
Partial Public Class DiemTongHop
    Dim strUnicode As String = "AÁÀẢẠÃaáàảạãĂẮẰẲẶẴăắằẳặẵÂẤẨẬẪâấầậẫBbCcDdĐđEÉÈẺẼẸeéèẻẽẹÊẾỀỂỄỆêếềểễệFfGgHhIÍÌỈĨỊiíìỉĩịJjKkLlMmNnOÓÒỎÕỌoóòỏõọÔỐỒỔỖỘôốồổỗộƠỚỜỞỠỢơớờởỡợPpQqRrSsTtUÚÙỦŨỤuúùủũụƯỨỪỬỮỰưứừửựVvXxYÝỲỶỸỴyýỳỷỹỵ"
    Dim mDon_vi_su_dung As String = ""
    Dim mUserName As String = ""
    Dim QC As New QuyCheDaoTaoCore
    ''' <summary>
    ''' Passed unchanged as the first argument of every data-loading call in this class.
    ''' </summary>
    Dim ID_dv As String = "P1"
    Dim dsMonHoc As New ChuongTrinhDaoTaoChiTiet
    Dim mDanhSachMonHoc As DataView
    Dim dsThanhPhanDiem As New ThanhPhanDiem
    Dim dsXepLoaiHocTap As New XepLoaiHocTap
    Dim dsXepLoaiHocTap10 As New Xeploaihoctap_thangdiem10
    Dim dsXepLoaiChungChi As New XepLoaiChungChi
    Dim dsXepHangHocLuc As New XepHangHocLuc
    Dim dsXepHangNamDaoTao As New XepHangNamDaoTao
    Dim dsXepHangTotNghiep As New XepHangTotNghiep
    Dim dsXepHangTotNghiepThangDiem10 As New XepHangTotNghiepThangDiem10
    Dim mHien_thi_diem_hp_khong_tinh_tbc As Boolean = False
    Dim mID_he As Integer = 0

    ''' <summary>
    ''' Running totals of seconds spent fetching and processing; they are reset only in the
    ''' constructors, so several Load_ calls on one instance add up.
    ''' </summary>
    Dim mTotalSeconds_Database As Double
    Dim mTotalSeconds_Process As Double
    Dim clsXetHV As New DiemHocVu
    Public mTinh_no_mon_chung_chi_xet_luan_van As Boolean = False
    Dim mSo_tin_chi_trung_binh_nam As Double = 0

    Public Sub New()
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString()
        mTotalSeconds_Database = 0
        mTotalSeconds_Process = 0
    End Sub

    ''' <summary>
    ''' The unit parameter is read through the default QC before QC is replaced by the one built for
    ''' ID_he, and the ranking tables are loaded here, so build through this constructor before
    ''' summarising.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal UserName As String)
        mUserName = UserName
        mID_he = ID_he
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString()
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_XepLoaiHocTap(ID_he)
        Load_XepLoaiHocTap10(ID_he)
        Load_XepHangHocLuc()
        Load_XepHangNamDaoTao()

        mTotalSeconds_Database = 0
        mTotalSeconds_Process = 0
    End Sub
#Region "Xet hoc bong"
    ''' <summary>
    ''' Scholarship variant: the first-attempt base table plus per-subject final scores, where a
    ''' course marked "P" takes its second-attempt values. Returns early with only student columns
    ''' when Khong_hien_thi_mon_hoc is set.
    ''' </summary>
    Public Function Load_DiemTongHopHocKy_XetHocBong(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False, Optional ByVal Khong_hien_thi_mon_hoc As Boolean = False, Optional ByVal DiemKy3VaoKy1 As Boolean = True) As DataTable
        Dim i, j, k As Integer
        Dim dtDiem As New DataTable
        Dim dt, dt_thi, dt_TP, dsDiemThi, dsDiemThiTH As DataTable
        Dim dvDangKy As New DataView
        Dim dvDanhSachMonHoc As New DataView
        Dim dsXepLoaiHocTap As New Xeploaihoctap_thangdiem10
        Dim SoTinChi, Hoc_ky_T As Integer
        Dim dtpStart, dtpEnd As DateTime
        Dim strNameColumns As String = ""
        ' -1 by default; DHMOHN switches it to 0 when scores excluded from the average are shown,
        ' and it goes to the base-table load.
        Dim Ma_lop_goc_cu As Integer = -1
        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        '''''''''''''''
        dtpStart = DateTime.Now
        '''''''''''''''
        Select Case Don_vi_su_dung
            Case "DHPHENIKAA"
                ' Only for DHPHENIKAA: registered credits, later used by Fill_SoTinChi_DangKy on
                ' each row; for other units the view stays empty and unused.
                dvDanhSachMonHoc = Load_TongHop_DangKyTinChi(ID_dv, objLop, Hoc_ky, Nam_hoc).DefaultView
            Case "DHMOHN"
                If Hien_thi_diem_hp_khong_tinh_tbc Then
                    Ma_lop_goc_cu = 0
                End If
        End Select
        ' The base table's rows become the output rows; it must carry CreateUserName and
        ' CreateDate, which are copied at the end of the row loop, or that copy fails.
        dtDiem = Load_DiemHocKyLan1(ID_dv, objLop, Hoc_ky, Nam_hoc, Ma_lop_goc_cu)
        dtDiem = Add_Column_Hoten_Order(dtDiem)
        If Khong_hien_thi_mon_hoc Then
            Return dtDiem
        End If
        If Don_vi_su_dung = "CDKTKTHB" Then
            ' The value from Ky2to10 is passed as both bounds of the range, so the subject list
            ' covers a single term index.
            SoTinChi = Ky2to10(Hoc_ky, Nam_hoc, objLop.Nien_khoa)
            Hoc_ky_T = SoTinChi
            Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, SoTinChi, Hoc_ky_T)
        Else
            Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        End If
        ' Exam and practical tables are loaded here regardless of Hien_thi_diem_TP, because the
        ' "P" replacement loop and the Thang_diem 4 path read dt_thi.
        dt = Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        dt_thi = New DataTable
        dsDiemThiTH = New DataTable
        dt_TP = New DataTable
        dt_thi = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
        dsDiemThiTH = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThi_ThucHanh_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
        dtpEnd = DateTime.Now
        mTotalSeconds_Database = mTotalSeconds_Database + (dtpEnd - dtpStart).TotalSeconds
        '''''''''''''''
        dtpStart = DateTime.Now
        ' Component scores load after the timer restarted, so their fetch time goes into the
        ' process counter, not the database one.
        If Hien_thi_diem_TP Then
            dt_TP = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Load_ThanhPhanMon(ID_dv, mID_he)
        End If
        ' Runs before any Fill_ call, so the filled columns show the replaced values. Example: a
        ' row for ID_sv 7, ID_dt 2, ID_mon 15 with Ghi_chu_hp "P" takes TBCHP, letter grade,
        ' numeric grade and note from the dt_thi row with Lan_thi=2 for those IDs; with no such
        ' row it is left as is.
        For Each r As DataRow In dt.Rows
            If r("Ghi_chu_hp").ToString() = "P" Then
                dt_thi.DefaultView.RowFilter = "Lan_thi=2 AND ID_sv=" & r("ID_sv").ToString() & " AND ID_dt=" & r("ID_dt").ToString() & " AND ID_mon=" & r("ID_mon").ToString()
                If dt_thi.DefaultView.Count > 0 Then
                    r("TBCHP") = dt_thi.DefaultView(0)("TBCHP")
                    r("Diem_chu") = dt_thi.DefaultView(0)("Diem_chu")
                    r("Diem_so") = dt_thi.DefaultView(0)("Diem_so")
                    r("Ghi_chu_hp") = dt_thi.DefaultView(0)("Ghi_chu_hp").ToString()
                End If
            End If
        Next
        For i = 0 To dsMonHoc.Count - 1
            Dim ID_mon As Integer = dsMonHoc.Item(i).ID_mon
            Dim So_hoc_trinh As Double = dsMonHoc.Item(i).So_hoc_trinh
            ' Column key from subject and credits; So_hoc_trinh is formatted with the current
            ' culture, so both "," and "." become "_". Example: ID_mon 15 with 2.5 credits gives
            ' "M15_2_5".
            Dim Name As String = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString().Replace(",", "_").Replace(".", "_")
            If Hien_thi_diem_TP Then
                For k = 0 To dsThanhPhanDiem.Count - 1
                    ' The invariant culture keeps the decimal point as "." inside the filter
                    ' expression, where a culture comma would break the comparison.
                    dt_TP.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND ID_thanh_phan=" & dsThanhPhanDiem(k).ID_thanh_phan.ToString()
                    If dt_TP.DefaultView.Count > 0 Then
                        ' Flags the component as present on the shared dsThanhPhanDiem item, and
                        ' only then adds its column, named key plus component ID, e.g.
                        ' "M15_2_5_3".
                        dsThanhPhanDiem(k).Checked = True
                        dtDiem.Columns.Add(Name & "_" & dsThanhPhanDiem(k).ID_thanh_phan.ToString())
                    End If
                Next
                dt_thi.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture)
                If dt_thi.DefaultView.Count > 0 Then
                    dtDiem.Columns.Add(Name & "_Thi")
                End If
                dsDiemThiTH.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture)
                If dsDiemThiTH.DefaultView.Count > 0 Then
                    dtDiem.Columns.Add(Name & "_Thi_TH")
                End If
            End If
            ' Per subject the order is components, exam, practical exam, then "Lan1" and the bare
            ' key; scale 3 adds "_C" and "_4", e.g. "M15_2_5_C" and "M15_2_5_4". Columns added
            ' without a type are String columns.
            dtDiem.Columns.Add(Name & "Lan1")
            dtDiem.Columns.Add(Name)
            If Thang_diem = 3 Then
                dtDiem.Columns.Add(Name & "_C")
                dtDiem.Columns.Add(Name & "_4")
            End If
        Next
        dtDiem.Columns.Add("Nguoi_tong_hop", GetType(String))
        dtDiem.Columns.Add("Ngay_tong_hop", GetType(DateTime))
        For Each dr As DataRow In dtDiem.Rows
            If Hien_thi_diem_TP Then
                Fill_Diem_ThanhPhan(dr, dt_TP.DefaultView)
                Fill_Diem_Thi(dr, dt_thi.DefaultView, 1, Ghi_chu_diem)
                Fill_Diem_Thi_Thuc_hanh(dr, dsDiemThiTH.DefaultView, Ghi_chu_diem)
            End If
            ' On scale 4 the course columns come from the exam view rather than dt; other scales
            ' use dt and fix Khong_hien_thi_hp_hoc_lai to True and Hien_thi_cac_lan_diem to False.
            If Thang_diem = 4 Then
                Fill_Diem_HocPhan_Thi(dr, dt_thi.DefaultView, 1, Ghi_chu_diem)
            Else
                Fill_Diem_HocPhan(dr, dt.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, True, False, Nothing)
            End If
            If Don_vi_su_dung = "DHPHENIKAA" Then
                Fill_SoTinChi_DangKy(dr, dvDanhSachMonHoc)
            End If
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next
        '''''''''''''''
        dtpEnd = DateTime.Now
        mTotalSeconds_Process = mTotalSeconds_Process + (dtpEnd - dtpStart).TotalSeconds
        Return dtDiem
    End Function
#End Region

#Region "Tong hop hoc ky va nam hoc"
    ''' <summary>
    ''' Regular semester summary; same shape as the scholarship variant, but without the "P"
    ''' replacement, and with exam and component data loaded only when Hien_thi_diem_TP is set.
    ''' </summary>
    Public Function Load_DiemTongHopHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False, Optional ByVal Khong_hien_thi_mon_hoc As Boolean = False, Optional ByVal Khong_hien_thi_hp_hoc_lai As Boolean = True, Optional ByVal Hien_thi_cac_lan_diem As Boolean = True, Optional ByVal DiemKy3VaoKy1 As Boolean = True) As DataTable
        Dim i, j, k As Integer
        Dim dt, dt_thi, dt_TP, dsDiemThi, dsDiemThiTH As DataTable
        Dim dtDiem As New DataTable
        Dim dvDanhSachMonHoc As New DataView
        Dim dvDangKy As DataView
        Dim SoTinChi, Hoc_ky_T As Integer
        Dim dtpStart, dtpEnd As DateTime
        Dim strNameColumns As String = ""
        Dim Ma_lop_goc_cu As Integer = -1
        dvDangKy = New DataView
        '''''''''''''''
        dtpStart = DateTime.Now
        '''''''''''''''
        Select Case Don_vi_su_dung
            Case "HVYDHCTVN", "DHYTOKYO"
                ' HVYDHCTVN and DHYTOKYO load last-attempt scores for the whole course, depending
                ' on QC's improvement-score rule; this view becomes the last argument of
                ' Fill_Diem_HocPhan, which other units receive as an empty view.
                dvDanhSachMonHoc = Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, QC.Tinh_diem_cai_thien).DefaultView
            Case "DHPHENIKAA"
                dvDangKy = Load_TongHop_DangKyTinChi(ID_dv, objLop, Hoc_ky, Nam_hoc).DefaultView
            Case "DHSPHN2"
                ' DHSPHN2 overrides whatever the caller passed, so retaken courses are always
                ' shown for that unit.
                Khong_hien_thi_hp_hoc_lai = False
            Case "DHMOHN"
                If Hien_thi_diem_hp_khong_tinh_tbc Then
                    Ma_lop_goc_cu = 0
                End If
        End Select
        ' Stored after the Select so the field holds the caller's flag for later helpers.
        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        dtDiem = Load_DiemHocKy(ID_dv, objLop, Hoc_ky, Nam_hoc, Ma_lop_goc_cu)
        dtDiem = Add_Column_Hoten_Order(dtDiem)
        If Khong_hien_thi_mon_hoc Then
            Return dtDiem
        End If
        If Don_vi_su_dung = "CDKTKTHB" Then
            SoTinChi = Ky2to10(Hoc_ky, Nam_hoc, objLop.Nien_khoa)
            Hoc_ky_T = SoTinChi
            Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, SoTinChi, Hoc_ky_T)
        Else
            Load_DanhSachMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        End If

        dt = Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc, DiemKy3VaoKy1)
        dt_thi = New DataTable
        dsDiemThiTH = New DataTable
        dt_TP = New DataTable
        ' Without Hien_thi_diem_TP these stay as empty tables; no component or exam columns are
        ' added and the component fills are skipped.
        If Hien_thi_diem_TP Then
            dt_thi = Load_DiemMonHoc_TongHop_HocKy_DiemThi_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            dsDiemThiTH = Load_DiemMonHoc_TongHop_HocKy_DiemThi_ThucHanh_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            dt_TP = Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
            Load_ThanhPhanMon(ID_dv, mID_he)
        End If
        dtpEnd = DateTime.Now
        mTotalSeconds_Database = mTotalSeconds_Database + (dtpEnd - dtpStart).TotalSeconds
        dtpStart = DateTime.Now
        For i = 0 To dsMonHoc.Count - 1
            Dim ID_mon As Integer = dsMonHoc.Item(i).ID_mon
            Dim So_hoc_trinh As Double = dsMonHoc.Item(i).So_hoc_trinh
            Dim Name As String = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString().Replace(",", "_").Replace(".", "_")
            If Hien_thi_diem_TP Then
                For k = 0 To dsThanhPhanDiem.Count - 1
                    dt_TP.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND ID_thanh_phan=" & dsThanhPhanDiem(k).ID_thanh_phan.ToString()
                    If dt_TP.DefaultView.Count > 0 Then
                        dsThanhPhanDiem(k).Checked = True
                        dtDiem.Columns.Add(Name & "_" & dsThanhPhanDiem(k).ID_thanh_phan.ToString())
                    End If
                Next
                dt_thi.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture)
                If dt_thi.DefaultView.Count > 0 Then
                    dtDiem.Columns.Add(Name & "_Thi")
                End If
                dsDiemThiTH.DefaultView.RowFilter = "ID_mon=" & ID_mon.ToString() & " AND So_hoc_trinh=" & So_hoc_trinh.ToString(System.Globalization.CultureInfo.InvariantCulture)
                If dsDiemThiTH.DefaultView.Count > 0 Then
                    dtDiem.Columns.Add(Name & "_Thi_TH")
                End If
            End If
            dtDiem.Columns.Add(Name & "Lan1")
            dtDiem.Columns.Add(Name)
            If Thang_diem = 3 Then
                dtDiem.Columns.Add(Name & "_C")
                dtDiem.Columns.Add(Name & "_4")
            End If
        Next
        dtDiem.Columns.Add("Nguoi_tong_hop", GetType(String))
        dtDiem.Columns.Add("Ngay_tong_hop", GetType(DateTime))
        For Each dr As DataRow In dtDiem.Rows
            If Hien_thi_diem_TP Then
                Fill_Diem_ThanhPhan(dr, dt_TP.DefaultView)
                ' Same call as the scholarship variant except the third argument is 0 instead of
                ' 1.
                Fill_Diem_Thi(dr, dt_thi.DefaultView, 0, Ghi_chu_diem)
                Fill_Diem_Thi_Thuc_hanh(dr, dsDiemThiTH.DefaultView, Ghi_chu_diem)

            End If
            ' Unlike the scholarship variant, the caller's Khong_hien_thi_hp_hoc_lai and
            ' Hien_thi_cac_lan_diem reach the fill, along with the unit-specific view.
            Fill_Diem_HocPhan(dr, dt.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, Khong_hien_thi_hp_hoc_lai, Hien_thi_cac_lan_diem, dvDanhSachMonHoc)
            If Don_vi_su_dung = "DHPHENIKAA" Then
                Fill_SoTinChi_DangKy(dr, dvDangKy)
            End If
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next
        dtpEnd = DateTime.Now
        mTotalSeconds_Process = mTotalSeconds_Process + (dtpEnd - dtpStart).TotalSeconds
        Return dtDiem
    End Function

    ''' <summary>
    ''' School-year scholarship summary: first-attempt year table, one subject list for the year,
    ''' and only course-score columns, with no component or exam columns.
    ''' </summary>
    Public Function Load_DiemTongHopNamHoc_XetHocBong(ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Thang_diem As Integer, ByVal Ghi_chu_diem As Boolean, Optional ByVal Hien_thi_diem_hp_khong_tinh_tbc As Boolean = False, Optional ByVal Hien_thi_diem_TP As Boolean = False, Optional ByVal Khong_hien_thi_mon_hoc As Boolean = False, Optional ByVal Khong_hien_thi_hp_hoc_lai As Boolean = True) As DataTable
        Dim i, j, k As Integer
        Dim dt As DataTable
        Dim dtDiem As New DataTable
        Dim dvDanhSachMonHoc As DataView
        Dim dsDangKy As DataView
        Dim SoTinChi, Hoc_ky_F, Hoc_ky_T As Integer
        Dim SoHocTrinh As Double
        Dim dtpStart, dtpEnd As DateTime
        Dim strNameColumns As String = ""
        '''''''''''''''
        dtpStart = DateTime.Now()
        '''''''''''''''

        mHien_thi_diem_hp_khong_tinh_tbc = Hien_thi_diem_hp_khong_tinh_tbc
        dtDiem = Load_DiemNamHocLan1(ID_dv, objLop, Nam_hoc)
        dtDiem = Add_Column_Hoten_Order(dtDiem)
        If Khong_hien_thi_mon_hoc Then
            Return dtDiem
        End If
        If Don_vi_su_dung = "CDKTKTHB" Then
            ' For CDKTKTHB the term index of semester 1 in this year starts a two-term range.
            ' Example: if Ky2to10 returns 3, subjects are listed for terms 3 to 4.
            SoTinChi = Ky2to10(1, Nam_hoc, objLop.Nien_khoa)
            Hoc_ky_F = SoTinChi
            Hoc_ky_T = Hoc_ky_F + 1
            Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, Hoc_ky_F, Hoc_ky_T)
        Else
            Load_DanhSachMonHoc_TongHop_NamHoc_HocBong(ID_dv, objLop, Nam_hoc)
        End If
        dt = Load_DiemMonHoc_TongHop_NamHoc_HocBong(ID_dv, objLop, Nam_hoc)
        '''''''''''''''
        dtpEnd = DateTime.Now()
        mTotalSeconds_Database = mTotalSeconds_Database + (dtpEnd - dtpStart).TotalSeconds
        dtpStart = DateTime.Now()
        '''''''''''''''
        For i = 0 To dsMonHoc.Count - 1
            Dim ID_mon As Integer = dsMonHoc.Item(i).ID_mon
            Dim So_hoc_trinh As Double = dsMonHoc.Item(i).So_hoc_trinh
            Dim Name As String = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString().Replace(",", "_").Replace(".", "_")
            dtDiem.Columns.Add(Name & "Lan1")
            dtDiem.Columns.Add(Name)
            If Thang_diem = 3 Then
                dtDiem.Columns.Add(Name & "_C")
                dtDiem.Columns.Add(Name & "_4")
            End If
        Next
        dtDiem.Columns.Add("Nguoi_tong_hop", GetType(String))
        dtDiem.Columns.Add("Ngay_tong_hop", GetType(DateTime))
        For Each dr As DataRow In dtDiem.Rows
            ' The course fill gets Hien_thi_cac_lan_diem False and no extra view, so the year
            ' table shows only the course results chosen by the other flags.
            Fill_Diem_HocPhan(dr, dt.DefaultView, Thang_diem, Ghi_chu_diem, Hien_thi_diem_hp_khong_tinh_tbc, Khong_hien_thi_hp_hoc_lai, False, Nothing)
            dr("Nguoi_tong_hop") = dr("CreateUserName")
            dr("Ngay_tong_hop") = dr("CreateDate")
        Next
        '''''''''''''''
        dtpEnd = DateTime.Now()
        mTotalSeconds_Process = mTotalSeconds_Process + (dtpEnd - dtpStart).TotalSeconds
        Return dtDiem
    End Function
#End Region
End Class
End Namespace
