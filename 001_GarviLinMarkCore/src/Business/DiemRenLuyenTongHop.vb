' Aggregates per-student scores from tables loaded through DiemRenLuyenDAL into the rows of a
' caller-supplied student DataTable, for one semester, one school year or the whole course, and it
' also writes a study bonus into a caller's DataView. Each aggregate method first adds any missing
' result columns. For each row it then sets RowFilter on its loaded views to that row's ID_sv and
' calls TongHopDiemRenLuyenSinhVienToanKhoaTheoKy or ...TheoNam, which rely on the HeSo* lookups,
' HaDiemRenLuyenKy and RoundUp. The totals are written back onto the row and passed to an Insert_
' method, which stores only non-negative totals. Shared state is QC, the grade bands in
' dsXepLoaiRenLuyen, which only the (ID_he, UserName) constructor loads, and mUserName, which is
' stamped on every stored record.
Imports System
Imports GarviLin.MarkCore.DBManager
Namespace Business
Public Class DiemRenLuyenTongHop
    ''' <summary>
    ''' Compared against "CDCNQP" and "HVCTQGHCM" in both aggregation helpers; for those two values
    ''' a score is divided by its row's So_tieu_chi before it is used.
    ''' </summary>
    Private mDon_vi_su_dung As String = "" '"CDCNQP","HVCTQGHCM"
    Private mUserName As String = ""
    ''' <summary>
    ''' Settings read from QC (Quy_che, Tinh_theo_he_so_ky, TBCRL_lam_tron, Muc_xu_ly_ky_luat) drive
    ''' the weight keys, the rounding digits and the discipline caps.
    ''' </summary>
    Private QC As New QuyCheDaoTaoCore
    Private ID_dv As String = "P1"
    Private mID_he As Integer = 0
    ''' <summary>
    ''' Filled only by Load_XepLoaiRenLuyen, so with the parameterless constructor it stays empty.
    ''' </summary>
    Private dsXepLoaiRenLuyen As New Entity.XepLoaiRenLuyen
    ''' <summary>
    ''' Stays Nothing until TongHopDiemRenLuyenHocKy has run, because only that method assigns it.
    ''' </summary>
    Private mdtLoaiRenLuyen As DataTable
#Region " Constructors "
    Public Sub New()
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
    End Sub
    Public Sub New(ByVal ID_he As Integer, ByVal UserName As String)
        mUserName = UserName
        mID_he = ID_he
        ' Reads Don_vi_su_dung through the default-constructed QC, before QC is replaced on the
        ' next line by the instance built for ID_he.
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_XepLoaiRenLuyen()
    End Sub
#End Region 'Constructors
    Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
        Get
            Return QC
        End Get
    End Property
#Region " Properties "
    Public Property Don_vi_su_dung() As String
        Get
            Return mDon_vi_su_dung
        End Get
        Set(ByVal Value As String)
            mDon_vi_su_dung = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this changes only mID_he; QC and the loaded grade bands keep the values chosen in
    ''' the constructor.
    ''' </summary>
    Public Property ID_he() As Integer
        Get
            Return mID_he
        End Get
        Set(ByVal Value As Integer)
            mID_he = Value
        End Set
    End Property
    Public ReadOnly Property dtLoaiRenLuyen() As DataTable
        Get
            Return mdtLoaiRenLuyen
        End Get
    End Property

#End Region 'Properties

#Region "Cộng điểm thưởng học tập"
    ''' <summary>
    ''' Rebuilds the semester summary through DiemTongHop, loads it, and writes a bonus into the
    ''' matching row of dvDSSV, or DBNull when the bonus is 0. It returns False on any exception. In
    ''' that case the view keeps the last ID_sv filter, because the reset after the loop is skipped.
    ''' </summary>
    Public Function CongDiemThuongHocTap(ByRef dvDSSV As DataView, ByVal objLop As Entity.Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal UserName As String) As Boolean
        Try
            Dim dthTinchi As New DiemTongHop
            dthTinchi = New DiemTongHop(objLop.ID_he, UserName)
            Dim Diem As Integer = 0

            ' The summary must be computed before the Load_ call on the next line reads it back.
            dthTinchi.TongHopDiemHocKy_XetHocBong(Hoc_ky, Nam_hoc, objLop, False)
            Dim dtDiemThuongHocTap As DataTable = dthTinchi.Load_DiemTongHopHocKy_XetHocBong(Hoc_ky, Nam_hoc, objLop, 0, False, False, False, True, True)
            For i As Integer = 0 To dtDiemThuongHocTap.Rows.Count - 1
                Diem = DiemThuongHocTap(dtDiemThuongHocTap.Rows(i))
                ' ID_sv is concatenated unquoted, so the filter expects a numeric id; a student
                ' missing from dvDSSV is skipped by the Count check.
                dvDSSV.RowFilter = "ID_sv=" & dtDiemThuongHocTap.Rows(i)("ID_sv").ToString
                If dvDSSV.Count > 0 Then
                    If Diem <> 0 Then
                        dvDSSV(0)("Diem") = Diem
                    Else
                        dvDSSV(0)("Diem") = DBNull.Value
                    End If

                End If


            Next
            ' Clears the per-student filter so the caller sees every row again.
            dvDSSV.RowFilter = ""
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Bands on TBCHT4 give 6 at 3.2 or above, 4 at 2.5 or above and 2 at 2 or above, otherwise 0.
    ''' Then 4 is subtracted if any failure condition holds. For example, TBCHT4 2.7 with one failed
    ''' subject gives 4 - 4 = 0, which the caller stores as DBNull, and TBCHT4 1.8 with a failure
    ''' gives -4.
    ''' </summary>
    Private Function DiemThuongHocTap(ByVal dr As DataRow) As Integer
        Dim Diem As Integer = 0
        If CType(dr("TBCHT4"), Double) >= 3.2 Then
            Diem = 6
        ElseIf CType(dr("TBCHT4"), Double) >= 2.5 Then
            Diem = 4
        ElseIf CType(dr("TBCHT4"), Double) >= 2 Then
            Diem = 2
        End If
        ' `Or` does not short-circuit, so all three columns are converted and each must hold a
        ' value. A DBNull there makes CType throw, and the caller then returns False.
        If CType(dr("Tong_so_mon_khong_dat_tbchp"), Integer) > 0 Or CType(dr("TBCHT10"), Double) < 4 Or CType(dr("Tong_so_hoc_trinh_khong_dat_thi"), Double) > 0 Then Diem -= 4

        Return Diem
    End Function
#End Region

#Region "Điểm rèn luyện"

#Region "Tính điểm rèn luyện học kỳ"
    ''' <summary>
    ''' Semester run: loads criteria, semester totals, per-criterion details, discipline and rewards
    ''' for the class ids, then fills one row per student and inserts each total. It always returns
    ''' True; exceptions from loading or inserting propagate.
    ''' </summary>
    Public Function TongHopDiemRenLuyenHocKy(ByVal dtDSSV As DataTable, ByVal objLop As Entity.Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Boolean
        Dim db As New DiemRenLuyenDAL
        Dim Diem_rl_hoc_ky As New DataView
        Dim Diem_rl_chi_tiet As New DataView
        ' No weight table is loaded for the semester run; this DataView stays unbound and is
        ' passed as the weight source.
        Dim Diem_he_so_rl As New DataView
        Dim Khen_thuong As New DataView
        Dim Ky_luat As New DataView
        Dim dr As DataRow
        Dim objDiemTongHop As Entity.DiemRenLuyenTongHopSinhVien
        mdtLoaiRenLuyen = db.Load_DiemRenLuyen_TieuChi(objLop.dsID_lop, Hoc_ky, Nam_hoc)
        Diem_rl_hoc_ky = db.Load_DiemRenLuyen_HocKy(objLop.dsID_lop, Hoc_ky, Nam_hoc).DefaultView
        Diem_rl_chi_tiet = db.Load_DiemRenLuyen_ChiTiet(objLop.dsID_lop, Hoc_ky, Nam_hoc).DefaultView
        Ky_luat = db.Load_KyLuat_TongHopRenLuyen(objLop.dsID_lop, Hoc_ky, Nam_hoc).DefaultView
        Khen_thuong = db.Load_Khenthuong_TongHopRenLuyen(objLop.dsID_lop, Hoc_ky, Nam_hoc).DefaultView
        ' Criterion columns must exist before Fill_DiemRenLuyen runs, because it skips any "T"
        ' column that is not present.
        Add_TieuChi_Columns(dtDSSV, mdtLoaiRenLuyen)
        Add_HocKy_Columns(dtDSSV)
        For Each dr In dtDSSV.Rows

            objDiemTongHop = New Entity.DiemRenLuyenTongHopSinhVien

            Diem_rl_chi_tiet.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            Diem_rl_hoc_ky.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            Ky_luat.RowFilter = "ID_sv=" & dr("ID_sv").ToString

            Fill_DiemRenLuyen(dr, Diem_rl_chi_tiet)
            Khen_thuong.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            ' Joins every reward form for the student with "; ". For example, forms A then B give
            ' "A; B". A DBNull cell reads as "" through ToString, so the first form is written
            ' without a separator.
            For J As Integer = 0 To Khen_thuong.Count - 1
                If dr("Khen_thuong").ToString = "" Then
                    dr("Khen_thuong") = Khen_thuong(J)("Hinh_thuc").ToString
                Else
                    dr("Khen_thuong") = dr("Khen_thuong").ToString & "; " & Khen_thuong(J)("Hinh_thuc").ToString
                End If
            Next

            ' With the view filtered to this student's semester rows, the per-semester helper
            ' averages them. A single row with score 78 comes back as 78 whatever its weight,
            ' because the weight cancels out.
            objDiemTongHop = TongHopDiemRenLuyenSinhVienToanKhoaTheoKy(dr, Diem_rl_hoc_ky, Diem_he_so_rl, Ky_luat)

            dr("Tong_diem_RL") = objDiemTongHop.Tong_diem_RL
            dr("ID_xep_loai") = objDiemTongHop.ID_xep_loai
            dr("Xep_loai") = objDiemTongHop.Xep_loai_ren_luyen
            dr("Ky_luat") = objDiemTongHop.Ky_luat
            dr("Hoc_ky") = Hoc_ky
            dr("Nam_hoc") = Nam_hoc
            objDiemTongHop.Hoc_ky = Hoc_ky
            objDiemTongHop.Nam_hoc = Nam_hoc
            objDiemTongHop.ID_sv = dr("ID_sv")
            objDiemTongHop.UserName = mUserName
            ' Row values are written for every student, but the record is stored only when
            ' Tong_diem_RL is 0 or more; a student with no data gets -1 and is not stored.
            Insert_DiemRenLuyenHocKy(objDiemTongHop)
        Next
        Return True

    End Function
#End Region

#Region "Tính điểm rèn luyện năm học"
    ''' <summary>
    ''' Year run: loads the per-semester weights (He_so_ky), the year's rows and discipline
    ''' (semester argument 0), then aggregates each student's semesters with the per-semester
    ''' helper.
    ''' </summary>
    Public Function TongHopDiemRenLuyenNam(ByVal dtDSSV As DataTable, ByVal objLop As Entity.Lop, ByVal Nam_hoc As String) As Boolean
        Dim db As New DiemRenLuyenDAL
        Dim Diem_rl_Nam_hoc As New DataView
        Dim Diem_he_so_rl As New DataView
        Dim Ky_luat As New DataView
        Dim dr As DataRow
        Dim objDiemTongHop As Entity.DiemRenLuyenTongHopSinhVien
        Diem_he_so_rl = db.Load_He_So_Diem_Renluyen_Nam(QC.Quy_che, "He_so_ky").DefaultView
        Diem_rl_Nam_hoc = db.Load_DiemRenLuyen_NamHoc(objLop.dsID_lop, Nam_hoc).DefaultView
        Ky_luat = db.Load_KyLuat_TongHopRenLuyen(objLop.dsID_lop, 0, Nam_hoc).DefaultView
        ' Adds result columns for semesters 1 and 2 only; a third semester row in a year is still
        ' counted in the total but gets no per-semester columns.
        Add_NamHoc_Columns(dtDSSV)
        For Each dr In dtDSSV.Rows

            objDiemTongHop = New Entity.DiemRenLuyenTongHopSinhVien

            Diem_rl_Nam_hoc.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            Ky_luat.RowFilter = "ID_sv=" & dr("ID_sv").ToString

            objDiemTongHop = TongHopDiemRenLuyenSinhVienToanKhoaTheoKy(dr, Diem_rl_Nam_hoc, Diem_he_so_rl, Ky_luat)

            dr("Tong_diem_RL") = objDiemTongHop.Tong_diem_RL
            dr("ID_xep_loai") = objDiemTongHop.ID_xep_loai
            dr("Xep_loai") = objDiemTongHop.Xep_loai_ren_luyen
            dr("Ky_luat") = objDiemTongHop.Ky_luat
            objDiemTongHop.Nam_hoc = Nam_hoc
            objDiemTongHop.ID_sv = dr("ID_sv")
            objDiemTongHop.UserName = mUserName
            Insert_DiemRenLuyenNamHoc(objDiemTongHop)
        Next
        Return True

    End Function
#End Region

#Region "Tính điểm rèn luyện toàn khóa"
    ''' <summary>
    ''' Whole-course run. Tinh_theo_ky returns which mode was used, and dtNam returns a one-row
    ''' table of the weights for the largest semester or year count seen among the students.
    ''' </summary>
    Public Function TongHopDiemRenLuyenToanKhoa(ByVal dtDSSV As DataTable, ByVal objLop As Entity.Lop, ByRef Tinh_theo_ky As Boolean, ByRef dtNam As DataTable) As Boolean
        Dim db As New DiemRenLuyenDAL
        Dim Diem_rl_ToanKhoa As New DataView
        Dim Diem_he_so_rl As New DataView
        Dim Ky_luat As New DataView
        Dim dr As DataRow
        Dim objDiemTongHop As Entity.DiemRenLuyenTongHopSinhVien

        Diem_rl_ToanKhoa = db.Load_DiemRenLuyen_ToanKhoa(objLop.dsID_lop).DefaultView

        ' "1" selects per-semester weighting with He_so_ky keys; any other value selects per-year
        ' averaging with He_so_nam keys.
        If QC.Tinh_theo_he_so_ky = "1" Then
            ' The sort fixes semester numbering, because the per-semester helper numbers rows 1,
            ' 2, 3 in view order, so the oldest Nam_hoc then Hoc_ky becomes semester 1.
            Diem_rl_ToanKhoa.Sort = "ID_sv, Nam_hoc, Hoc_ky"
            Diem_he_so_rl = db.Load_He_So_Diem_Renluyen_Nam(QC.Quy_che, "He_so_ky").DefaultView
            Tinh_theo_ky = True
        Else
            Diem_rl_ToanKhoa.Sort = "ID_sv, Nam_hoc"
            Diem_he_so_rl = db.Load_He_So_Diem_Renluyen_Nam(QC.Quy_che, "He_so_nam").DefaultView
            Tinh_theo_ky = False
        End If
        ' Passes 0 and "" to load discipline across every semester and year for the class ids.
        Ky_luat = db.Load_KyLuat_TongHopRenLuyen(objLop.dsID_lop, 0, "").DefaultView
        Add_Toankhoa_Columns(dtDSSV)
        Dim Max_so_ky As Integer = 0
        Dim Max_so_nam As Integer = 0
        For Each dr In dtDSSV.Rows

            objDiemTongHop = New Entity.DiemRenLuyenTongHopSinhVien

            Diem_rl_ToanKhoa.RowFilter = "ID_sv=" & dr("ID_sv").ToString
            Ky_luat.RowFilter = "ID_sv=" & dr("ID_sv").ToString

            If QC.Tinh_theo_he_so_ky = "1" Then
                objDiemTongHop = TongHopDiemRenLuyenSinhVienToanKhoaTheoKy(dr, Diem_rl_ToanKhoa, Diem_he_so_rl, Ky_luat)
            Else
                objDiemTongHop = TongHopDiemRenLuyenSinhVienToanKhoaTheoNam(dr, Diem_rl_ToanKhoa, Diem_he_so_rl, Ky_luat)
            End If
            ' Any negative total, including the -1 for a student without data, is written to the
            ' row as -1.
            If objDiemTongHop.Tong_diem_RL >= 0 Then
                dr("Tong_diem_RL") = objDiemTongHop.Tong_diem_RL
            Else
                dr("Tong_diem_RL") = -1
            End If
            dr("ID_xep_loai") = objDiemTongHop.ID_xep_loai
            dr("Xep_loai") = objDiemTongHop.Xep_loai_ren_luyen
            dr("Ky_luat") = objDiemTongHop.Ky_luat
            ' Keeps the largest semester and year counts so dtNam gets enough N columns for every
            ' student.
            If Max_so_ky < objDiemTongHop.So_ky Then
                Max_so_ky = objDiemTongHop.So_ky
            End If
            If Max_so_nam < objDiemTongHop.So_nam Then
                Max_so_nam = objDiemTongHop.So_nam
            End If
            objDiemTongHop.ID_sv = dr("ID_sv")
            objDiemTongHop.UserName = mUserName
            Insert_DiemRenLuyenToanKhoa(objDiemTongHop)
        Next
        Dim TieuChi_dr As DataRow
        ' A new table is always assigned, replacing whatever the caller passed in.
        dtNam = New DataTable
        If Tinh_theo_ky Then
            For i As Integer = 1 To Max_so_ky
                ' Columns.Add with only a name creates String columns, so the weights are stored
                ' as text.
                dtNam.Columns.Add("N" & i.ToString)
            Next
            TieuChi_dr = dtNam.NewRow

            Dim he_so As Double = 1
            For i As Integer = 1 To Max_so_ky
                ' Each N column holds that position's weight, defaulting to 1. For example,
                ' Max_so_ky 3 with only He_so_ky2 = 2 configured gives N1 = 1, N2 = 2 and N3 = 1.
                he_so = HeSoDiemRenLuyenKy(Diem_he_so_rl, i)
                TieuChi_dr("N" & i.ToString) = he_so
            Next
            dtNam.Rows.Add(TieuChi_dr)
        Else
            For i As Integer = 1 To Max_so_nam
                dtNam.Columns.Add("N" & i.ToString)
            Next
            TieuChi_dr = dtNam.NewRow

            Dim he_so As Double = 1
            For i As Integer = 1 To Max_so_nam
                he_so = HeSoDiemRenLuyenNam(Diem_he_so_rl, i)
                TieuChi_dr("N" & i.ToString) = he_so
            Next
            dtNam.Rows.Add(TieuChi_dr)
        End If
        ' Marks the single weight row as unchanged.
        dtNam.AcceptChanges()
        Return True
    End Function
#End Region

#Region "Common"
    ''' <summary>
    ''' Copies each detail row's Diem into column "T" &amp; ID_loai_rl, so ID_loai_rl 5 fills T5.
    ''' Rows whose column was never added are ignored.
    ''' </summary>
    Private Sub Fill_DiemRenLuyen(ByVal dr As DataRow, ByVal dvDiemRenLuyen As DataView)
        Dim Col_name As String
        For i As Integer = 0 To dvDiemRenLuyen.Count - 1
            Col_name = "T" & dvDiemRenLuyen(i)("ID_loai_rl").ToString
            If dr.Table.Columns.Contains(Col_name) Then dr(Col_name) = dvDiemRenLuyen(i)("Diem")
        Next

    End Sub

    Private Sub Add_TieuChi_Columns(ByVal dtSV As DataTable, ByVal dtTieuChi As DataTable)
        Dim Col_name As String
        For i As Integer = 0 To dtTieuChi.Rows.Count - 1
            ' Reads through DefaultView rather than Rows, so the column order follows the view's
            ' order.
            Col_name = "T" & dtTieuChi.DefaultView(i)("ID_loai_rl").ToString
            If Not dtSV.Columns.Contains(Col_name) Then dtSV.Columns.Add(Col_name, GetType(Integer))
        Next
    End Sub

    Private Sub Add_HocKy_Columns(ByVal dtDSSV As DataTable)
        ' Each column is added only if absent, so the method can be called repeatedly on the same
        ' table.
        If Not dtDSSV.Columns.Contains("Ky_luat") Then dtDSSV.Columns.Add("Ky_luat", GetType(String))
        If Not dtDSSV.Columns.Contains("Khen_thuong") Then dtDSSV.Columns.Add("Khen_thuong", GetType(String))
        If Not dtDSSV.Columns.Contains("Diem_thuong_RL") Then dtDSSV.Columns.Add("Diem_thuong_RL", GetType(Double))
        If Not dtDSSV.Columns.Contains("Tong_diem_RL") Then dtDSSV.Columns.Add("Tong_diem_RL", GetType(Double))
        If Not dtDSSV.Columns.Contains("ID_xep_loai") Then dtDSSV.Columns.Add("ID_xep_loai", GetType(Integer))
        If Not dtDSSV.Columns.Contains("Xep_loai") Then dtDSSV.Columns.Add("Xep_loai", GetType(String))
        If Not dtDSSV.Columns.Contains("Hoc_ky") Then dtDSSV.Columns.Add("Hoc_ky", GetType(String))
        If Not dtDSSV.Columns.Contains("Nam_hoc") Then dtDSSV.Columns.Add("Nam_hoc", GetType(String))
    End Sub

    Private Sub Add_NamHoc_Columns(ByVal dtDSSV As DataTable)
        For i As Integer = 1 To 2
            If Not dtDSSV.Columns.Contains("Tong_diem_ky" & i.ToString) Then dtDSSV.Columns.Add("Tong_diem_ky" & i.ToString, GetType(Double))
            If Not dtDSSV.Columns.Contains("Ha_diem_rl_ky" & i.ToString) Then dtDSSV.Columns.Add("Ha_diem_rl_ky" & i.ToString, GetType(Boolean))
            If Not dtDSSV.Columns.Contains("Ky_luat_ky" & i.ToString) Then dtDSSV.Columns.Add("Ky_luat_ky" & i.ToString, GetType(String))
        Next
        If Not dtDSSV.Columns.Contains("Ky_luat") Then dtDSSV.Columns.Add("Ky_luat", GetType(String))
        If Not dtDSSV.Columns.Contains("Tong_diem_RL") Then dtDSSV.Columns.Add("Tong_diem_RL", GetType(Double))
        If Not dtDSSV.Columns.Contains("ID_xep_loai") Then dtDSSV.Columns.Add("ID_xep_loai", GetType(Integer))
        If Not dtDSSV.Columns.Contains("Xep_loai") Then dtDSSV.Columns.Add("Xep_loai", GetType(String))
    End Sub


    ''' <summary>
    ''' Per-semester mode prepares 12 semesters; per-year mode prepares 6 years of 2 semesters each.
    ''' The helpers check that a column exists before writing, so later semesters or years are only
    ''' summed.
    ''' </summary>
    Private Sub Add_Toankhoa_Columns(ByVal dtDSSV As DataTable)
        If QC.Tinh_theo_he_so_ky = "1" Then
            For i As Integer = 1 To 12
                If Not dtDSSV.Columns.Contains("Tong_diem_ky" & i.ToString) Then dtDSSV.Columns.Add("Tong_diem_ky" & i.ToString, GetType(Double))
                If Not dtDSSV.Columns.Contains("He_so_ky" & i.ToString) Then dtDSSV.Columns.Add("He_so_ky" & i.ToString, GetType(Double))
                If Not dtDSSV.Columns.Contains("Ha_diem_rl_ky" & i.ToString) Then dtDSSV.Columns.Add("Ha_diem_rl_ky" & i.ToString, GetType(Boolean))
                If Not dtDSSV.Columns.Contains("Ky_luat_ky" & i.ToString) Then dtDSSV.Columns.Add("Ky_luat_ky" & i.ToString, GetType(String))
            Next
        Else
            For i As Integer = 1 To 6
                If Not dtDSSV.Columns.Contains("Tong_diem_nam" & i.ToString) Then dtDSSV.Columns.Add("Tong_diem_nam" & i.ToString, GetType(Double))
                If Not dtDSSV.Columns.Contains("He_so_nam" & i.ToString) Then dtDSSV.Columns.Add("He_so_nam" & i.ToString, GetType(Double))
                For j As Integer = 1 To 2
                    If Not dtDSSV.Columns.Contains("Ha_diem_rl_ky" & j.ToString & "_nam" & i.ToString) Then dtDSSV.Columns.Add("Ha_diem_rl_ky" & j.ToString & "_nam" & i.ToString, GetType(Boolean))
                    If Not dtDSSV.Columns.Contains("Ky_luat_ky" & j.ToString & "_nam" & i.ToString) Then dtDSSV.Columns.Add("Ky_luat_ky" & j.ToString & "_nam" & i.ToString, GetType(String))
                Next
            Next
        End If
        If Not dtDSSV.Columns.Contains("Ky_luat") Then dtDSSV.Columns.Add("Ky_luat", GetType(String))
        If Not dtDSSV.Columns.Contains("Tong_diem_RL") Then dtDSSV.Columns.Add("Tong_diem_RL", GetType(Double))
        If Not dtDSSV.Columns.Contains("ID_xep_loai") Then dtDSSV.Columns.Add("ID_xep_loai", GetType(Integer))
        If Not dtDSSV.Columns.Contains("Xep_loai") Then dtDSSV.Columns.Add("Xep_loai", GetType(String))
    End Sub

    ''' <summary>
    ''' Per-year mode: for each calendar year from the first row's Nam_hoc_dau to its Nam_hoc_cuoi,
    ''' it averages that year's semester scores. Each year average is weighted by He_so_nam_n, where
    ''' n counts only years that have data, and the result is sum(score*weight)/sum(weight). For
    ''' example, 79 with weight 1 and 85 with weight 2 give (79 + 170) / 3 = 83. With no data the
    ''' result is -1.
    ''' </summary>
    Private Function TongHopDiemRenLuyenSinhVienToanKhoaTheoNam(ByVal dr As DataRow, ByVal dvDiemRenLuyen As DataView, ByVal dvHeSoRenLuyen As DataView, ByVal dvKyLuat As DataView) As Entity.DiemRenLuyenTongHopSinhVien
        Dim objDiemRenLuyenTongHopSV As New Entity.DiemRenLuyenTongHopSinhVien
        Dim Kyluat As String
        Dim Nam_don_vi_su_dung As Integer
        Dim Diem_if_nam_rl_hoc_ky As Double
        Dim n_Tong_diem_rl_nam_i As Double
        Dim Diem_rl_nam_i As Double
        Dim Ky_luat_ky_i As String
        Dim Da_ha_diem_rl_hoc_ky As Boolean
        Dim Ky_rl_i As String
        Dim HocKy As String
        Dim He_so_nam_i As Double
        Dim FilterAllRL As String
        Dim FilterAllKyLUat As String
        ' The caller's ID_sv filters are kept so each year or semester condition can be appended
        ' with AND.
        FilterAllRL = dvDiemRenLuyen.RowFilter
        FilterAllKyLUat = dvKyLuat.RowFilter
        Dim So_nam_da_cong_rl As Integer
        So_nam_da_cong_rl = 1
        Da_ha_diem_rl_hoc_ky = False
        Dim So_sv_da_cong_rl As Double = 0
        Kyluat = ""
        Ky_luat_ky_i = ""

        Dim Min_nam_hoc, Max_nam_hoc, Nam_hoc_i As Integer
        If dvDiemRenLuyen.Count > 0 Then
            ' Only the first 4 characters are used as the start year, so "2019-2020" gives 2019.
            Min_nam_hoc = CType(Left(dvDiemRenLuyen(0)("Nam_hoc_dau").ToString, 4), Integer)
            Max_nam_hoc = CType(Left(dvDiemRenLuyen(0)("Nam_hoc_cuoi").ToString, 4), Integer)
        End If

        For Nam_hoc_i = Min_nam_hoc To Max_nam_hoc
            ' Rebuilds the Nam_hoc text in the same form, "2019-2020", to match the stored rows.
            HocKy = Nam_hoc_i.ToString & "-" & (Nam_hoc_i + 1).ToString

            dvDiemRenLuyen.RowFilter = FilterAllRL & " AND Nam_hoc='" & HocKy & "'"
            If dvDiemRenLuyen.Count > 0 Then
                Diem_rl_nam_i = 0
                For i As Integer = 0 To dvDiemRenLuyen.Count - 1
                    Ky_rl_i = dvDiemRenLuyen(i)("Hoc_ky").ToString
                    Diem_if_nam_rl_hoc_ky = CType(dvDiemRenLuyen(i)("Diem").ToString, Double)
                    Nam_don_vi_su_dung = CType(dvDiemRenLuyen(i)("So_tieu_chi").ToString, Integer)
                    ' For the two listed units the stored score is divided by So_tieu_chi and
                    ' rounded. For example, 340 over 4 criteria gives 85.
                    If (Nam_don_vi_su_dung > 0) AndAlso (Don_vi_su_dung = "CDCNQP" Or Don_vi_su_dung = "HVCTQGHCM") Then
                        Diem_if_nam_rl_hoc_ky = RoundUp(Diem_if_nam_rl_hoc_ky / Nam_don_vi_su_dung, 0)
                    End If
                    dvKyLuat.RowFilter = FilterAllKyLUat & " AND Nam_hoc='" & HocKy & "' AND Hoc_ky=" & Ky_rl_i
                    If dvKyLuat.Count > 0 Then
                        ' HaDiemRenLuyenKy takes the score ByRef and may lower it to its cap
                        ' before the score is added to the year sum.
                        Da_ha_diem_rl_hoc_ky = HaDiemRenLuyenKy(Diem_if_nam_rl_hoc_ky, dvKyLuat)
                        Ky_luat_ky_i = dvKyLuat(0)("Xu_ly").ToString & ", Mức xử lý: " & dvKyLuat(0)("Muc_xu_ly").ToString
                    Else
                        Da_ha_diem_rl_hoc_ky = False
                        Ky_luat_ky_i = ""
                    End If

                    If Not (Ky_luat_ky_i = "") Then
                        If Not (Kyluat = "") Then
                            ' Discipline text names the semester and the data-year index, for
                            ' example "Kỳ 2 Năm thứ 1: <Xu_ly>, Mức xử lý: <Muc_xu_ly>", with "; "
                            ' between entries.
                            Kyluat = Kyluat & "; Kỳ " & Ky_rl_i & " Năm thứ " & So_nam_da_cong_rl.ToString & ": " & Ky_luat_ky_i
                        Else
                            Kyluat = "Kỳ " & Ky_rl_i & " Năm thứ " & So_nam_da_cong_rl.ToString & ": " & Ky_luat_ky_i
                        End If
                    End If
                    If (dr.Table.Columns.Contains("Ha_diem_rl_ky" & Ky_rl_i & "_nam" & So_nam_da_cong_rl.ToString)) Then dr("Ha_diem_rl_ky" & Ky_rl_i & "_nam" & So_nam_da_cong_rl.ToString) = Da_ha_diem_rl_hoc_ky
                    If (dr.Table.Columns.Contains("Ky_luat_ky" & Ky_rl_i & "_nam" & So_nam_da_cong_rl.ToString)) Then dr("Ky_luat_ky" & Ky_rl_i & "_nam" & So_nam_da_cong_rl.ToString) = Ky_luat_ky_i
                    Diem_rl_nam_i += Diem_if_nam_rl_hoc_ky
                Next
                ' The sum of semester scores is divided by the number of semesters the year
                ' has. For example, 75 + 82 = 157 is halved to 78.5 and rounded to 79.
                Diem_rl_nam_i = RoundUp(Diem_rl_nam_i / dvDiemRenLuyen.Count, 0)
                He_so_nam_i = HeSoDiemRenLuyenNam(dvHeSoRenLuyen, So_nam_da_cong_rl)
                n_Tong_diem_rl_nam_i += Diem_rl_nam_i * He_so_nam_i
                If (dr.Table.Columns.Contains("Tong_diem_nam" & So_nam_da_cong_rl.ToString)) Then
                    dr("Tong_diem_nam" & So_nam_da_cong_rl.ToString) = Diem_rl_nam_i
                    dr("He_so_nam" & So_nam_da_cong_rl.ToString) = He_so_nam_i
                End If
                ' The index advances only for years with rows, so data in 2019-2020 and 2021-2022
                ' only are numbered year 1 and year 2.
                So_nam_da_cong_rl += 1
                ' Fractional weights are added to this divisor unrounded.
                So_sv_da_cong_rl += He_so_nam_i
            End If
        Next
        If So_sv_da_cong_rl > 0 Then
            ' TBCRL_lam_tron sets the number of decimals kept in the final average.
            n_Tong_diem_rl_nam_i = RoundUp(n_Tong_diem_rl_nam_i / So_sv_da_cong_rl, QC.TBCRL_lam_tron)
        Else
            n_Tong_diem_rl_nam_i = -1
        End If
        objDiemRenLuyenTongHopSV.Tong_diem_RL = n_Tong_diem_rl_nam_i
        objDiemRenLuyenTongHopSV.Xep_loai_ren_luyen = dsXepLoaiRenLuyen.p(n_Tong_diem_rl_nam_i)
        objDiemRenLuyenTongHopSV.ID_xep_loai = dsXepLoaiRenLuyen.ID_xep_loai
        objDiemRenLuyenTongHopSV.Ky_luat = Kyluat
        ' Counts years with data, because the index started at 1.
        objDiemRenLuyenTongHopSV.So_nam = So_nam_da_cong_rl - 1
        Return objDiemRenLuyenTongHopSV
    End Function


    ''' <summary>
    ''' Per-semester mode: every row left in the view is one semester, numbered in view order. Each
    ''' row's score is rounded to an integer and, for the two listed units, divided by So_tieu_chi;
    ''' it may be capped by discipline and is weighted by He_so_ky. For example, 80 with weight 1
    ''' and 90 with weight 2 give 260 / 3 = 86.67 at 2 decimals. Totals above 100 are cut to 100,
    ''' and no rows give -1.
    ''' </summary>
    Private Function TongHopDiemRenLuyenSinhVienToanKhoaTheoKy(ByVal dr As DataRow, ByVal dvDiemRenLuyen As DataView, ByVal dvHeSoRenLuyen As DataView, ByVal dvKyLuat As DataView) As Entity.DiemRenLuyenTongHopSinhVien
        Dim objDiemRenLuyenTongHopSV As New Entity.DiemRenLuyenTongHopSinhVien
        Dim Kyluat As String
        Dim Diem_if_ky_rl_hoc_ky As Double
        Dim Tong_diem_rl_ky_i As Double
        Dim He_so_ky_i As Double
        Dim Tong_diem_rl_toan_khoa As Double
        Dim Ky_luat_ky_i As String
        Dim Da_ha_diem_rl_hoc_ky As Boolean
        Dim Ky_rl_i As Integer
        Dim Hoc_ky_rl As String
        Dim HocKy As String
        Dim FilterAllRL As String
        Dim FilterAllKyLUat As String
        FilterAllRL = dvDiemRenLuyen.RowFilter
        FilterAllKyLUat = dvKyLuat.RowFilter
        Da_ha_diem_rl_hoc_ky = False
        Ky_rl_i = 1
        Dim So_sv_da_cong_rl As Double = 0
        Kyluat = ""
        Ky_luat_ky_i = ""
        ' Reapplies the caller's ID_sv filter unchanged before reading.
        dvDiemRenLuyen.RowFilter = FilterAllRL
        If dvDiemRenLuyen.Count > 0 Then
            For i As Integer = 0 To dvDiemRenLuyen.Count - 1
                HocKy = dvDiemRenLuyen(i)("Nam_hoc").ToString
                Hoc_ky_rl = dvDiemRenLuyen(i)("Hoc_ky").ToString
                Diem_if_ky_rl_hoc_ky = RoundUp(CType(dvDiemRenLuyen(i)("Diem").ToString, Double), 0)
                Dim So_tieu_chi As Integer = CType(dvDiemRenLuyen(i)("So_tieu_chi").ToString, Integer)
                If (So_tieu_chi > 0) AndAlso (Don_vi_su_dung = "CDCNQP" Or Don_vi_su_dung = "HVCTQGHCM") Then
                    Diem_if_ky_rl_hoc_ky = RoundUp(Diem_if_ky_rl_hoc_ky / So_tieu_chi, 0)
                End If

                ' Matches discipline to this row's own Nam_hoc and Hoc_ky, not to the sequential
                ' semester number.
                dvKyLuat.RowFilter = FilterAllKyLUat & " AND Nam_hoc='" & HocKy & "' AND Hoc_ky=" & Hoc_ky_rl
                If dvKyLuat.Count > 0 Then
                    Da_ha_diem_rl_hoc_ky = HaDiemRenLuyenKy(Diem_if_ky_rl_hoc_ky, dvKyLuat)
                    Ky_luat_ky_i = dvKyLuat(0)("Xu_ly").ToString & ", Mức xử lý: " & dvKyLuat(0)("Muc_xu_ly").ToString
                Else
                    Da_ha_diem_rl_hoc_ky = False
                    Ky_luat_ky_i = ""
                End If

                If Not (Ky_luat_ky_i = "") Then
                    If Not (Kyluat = "") Then
                        Kyluat = Kyluat & "; Kỳ thứ " & Ky_rl_i.ToString & ": " & Ky_luat_ky_i
                    Else
                        Kyluat = "Kỳ thứ " & Ky_rl_i.ToString & ": " & Ky_luat_ky_i
                    End If
                End If
                ' The weight key uses the sequential number, so the oldest semester in the view
                ' always takes He_so_ky1.
                He_so_ky_i = HeSoDiemRenLuyenKy(dvHeSoRenLuyen, Ky_rl_i)

                Tong_diem_rl_ky_i += Diem_if_ky_rl_hoc_ky * He_so_ky_i
                ' The divisor is a Double, so each fractional weight is added unrounded:
                ' 0 + 1.5 stores 1.5.
                So_sv_da_cong_rl += He_so_ky_i
                If (dr.Table.Columns.Contains("Tong_diem_ky" & Ky_rl_i.ToString)) Then
                    dr("Tong_diem_ky" & Ky_rl_i.ToString) = Diem_if_ky_rl_hoc_ky
                    dr("Ha_diem_rl_ky" & Ky_rl_i.ToString) = Da_ha_diem_rl_hoc_ky
                    dr("Ky_luat_ky" & Ky_rl_i.ToString) = Ky_luat_ky_i
                End If
                ' Only the first two semesters are also copied onto the result object's ky1 and
                ' ky2 fields, with a grade ID from the loaded bands.
                If Ky_rl_i = 1 Then
                    objDiemRenLuyenTongHopSV.Tong_diem_rl_ky1 = Diem_if_ky_rl_hoc_ky
                    objDiemRenLuyenTongHopSV.Ha_diem_rl_ky1 = Da_ha_diem_rl_hoc_ky
                    objDiemRenLuyenTongHopSV.ID_xep_loai_ky1 = dsXepLoaiRenLuyen.IDXepLoaiRenLuyen(Diem_if_ky_rl_hoc_ky)
                End If
                If Ky_rl_i = 2 Then
                    objDiemRenLuyenTongHopSV.Tong_diem_rl_ky2 = Diem_if_ky_rl_hoc_ky
                    objDiemRenLuyenTongHopSV.Ha_diem_rl_ky2 = Da_ha_diem_rl_hoc_ky
                    objDiemRenLuyenTongHopSV.ID_xep_loai_ky2 = dsXepLoaiRenLuyen.IDXepLoaiRenLuyen(Diem_if_ky_rl_hoc_ky)
                End If
                Ky_rl_i += 1
            Next
        End If
        If So_sv_da_cong_rl > 0 Then
            Tong_diem_rl_toan_khoa = RoundUp(Tong_diem_rl_ky_i / So_sv_da_cong_rl, QC.TBCRL_lam_tron)
        Else
            Tong_diem_rl_toan_khoa = -1
        End If
        ' The cap is applied after rounding, so a weighted average of 100.4 is stored as 100.
        If Tong_diem_rl_toan_khoa > 100 Then Tong_diem_rl_toan_khoa = 100
        objDiemRenLuyenTongHopSV.Tong_diem_RL = Tong_diem_rl_toan_khoa
        objDiemRenLuyenTongHopSV.Xep_loai_ren_luyen = dsXepLoaiRenLuyen.p(Tong_diem_rl_toan_khoa)
        objDiemRenLuyenTongHopSV.ID_xep_loai = dsXepLoaiRenLuyen.ID_xep_loai
        ' Holds the flag from the last semester processed, not from every semester.
        objDiemRenLuyenTongHopSV.Ha_diem_rl_ky = Da_ha_diem_rl_hoc_ky
        objDiemRenLuyenTongHopSV.Ky_luat = Kyluat
        ' The number of semesters read, because the counter started at 1.
        objDiemRenLuyenTongHopSV.So_ky = Ky_rl_i - 1
        Return objDiemRenLuyenTongHopSV
    End Function


    ''' <summary>
    ''' Looks up the weight whose Ma_tham_so is "He_so_nam_" plus the year number, for example
    ''' He_so_nam_2. It returns 1 when there is no such row or the value is blank or not numeric.
    ''' Each call replaces the view's RowFilter.
    ''' </summary>
    Private Overloads Function HeSoDiemRenLuyenNam(ByVal dvHeSoRenLuyen As DataView, ByVal Nam_thu As Integer) As Double
        Dim He_so As Double = 1
        dvHeSoRenLuyen.RowFilter = "Ma_tham_so='He_so_nam_" & Nam_thu.ToString & "'"
        If dvHeSoRenLuyen.Count > 0 Then
            If dvHeSoRenLuyen(0)("Gia_tri").ToString = "" OrElse Not IsNumeric(dvHeSoRenLuyen(0)("Gia_tri").ToString) Then

            Else
                He_so = CType(dvHeSoRenLuyen(0)("Gia_tri"), Double)
            End If
        End If
        Return He_so
    End Function

    Private Overloads Function HeSoDiemRenLuyenKy(ByVal dvHeSoRenLuyen As DataView, ByVal Ky_thu As Integer) As Double
        Dim He_so As Double = 1
        ' The semester key has no underscore before the number, for example He_so_ky3, unlike the
        ' year key.
        dvHeSoRenLuyen.RowFilter = "Ma_tham_so='He_so_ky" & Ky_thu.ToString & "'"
        If dvHeSoRenLuyen.Count > 0 Then
            If dvHeSoRenLuyen(0)("Gia_tri").ToString = "" OrElse Not IsNumeric(dvHeSoRenLuyen(0)("Gia_tri").ToString) Then

            Else
                He_so = CType(dvHeSoRenLuyen(0)("Gia_tri"), Double)
            End If
        End If
        Return He_so
    End Function

    ''' <summary>
    ''' Uses only the first discipline row. When both its Muc_xu_ly and QC.Muc_xu_ly_ky_luat are
    ''' positive, a level equal to the threshold caps the score at 70 (regulations 34, 91, 92) or 65
    ''' (others), and a higher level caps it at 50. It returns True only when it lowered the score.
    ''' For example, regulation 34, threshold 2, level 2 and score 82 become 70 and True; a score of
    ''' 60 stays unchanged and returns False.
    ''' </summary>
    Private Function HaDiemRenLuyenKy(ByRef Diem_nam As Double, ByVal dvKyLuat As DataView) As Boolean
        ' A blank Muc_xu_ly is treated as no penalty, which avoids converting an empty value to
        ' Integer.
        If dvKyLuat.Count > 0 AndAlso Not (dvKyLuat(0)("Muc_xu_ly").ToString = "") Then
            Dim Muc_xu_ly As Integer = CType(dvKyLuat(0)("Muc_xu_ly"), Integer)
            Select Case QC.Quy_che
                Case 34, 91, 92
                    If Muc_xu_ly > 0 And QC.Muc_xu_ly_ky_luat > 0 Then
                        If Muc_xu_ly = QC.Muc_xu_ly_ky_luat Then
                            If Diem_nam >= 70 Then
                                Diem_nam = 70
                                Return True
                            End If
                        ElseIf Muc_xu_ly > QC.Muc_xu_ly_ky_luat Then
                            If Diem_nam >= 50 Then
                                Diem_nam = 50
                                Return True
                            End If
                        End If
                    End If
                Case Else
                    If Muc_xu_ly > 0 And QC.Muc_xu_ly_ky_luat > 0 Then
                        If Muc_xu_ly = QC.Muc_xu_ly_ky_luat Then
                            If Diem_nam >= 65 Then
                                Diem_nam = 65
                                Return True
                            End If
                        ElseIf Muc_xu_ly > QC.Muc_xu_ly_ky_luat Then
                            If Diem_nam >= 50 Then
                                Diem_nam = 50
                                Return True
                            End If
                        End If
                    End If
            End Select
        End If
        Return False
    End Function
    Private Sub Load_XepLoaiRenLuyen()
        Dim db As New DiemRenLuyenDAL
        Dim dt As DataTable
        dt = db.Load_XepLoaiRenLuyen
        Dim objXepLoai As Entity.XepLoaiRenLuyen
        For i As Integer = 0 To dt.Rows.Count - 1
            objXepLoai = New Entity.XepLoaiRenLuyen
            objXepLoai.ID_xep_loai = CType(dt.Rows(i)("ID_xep_loai"), Integer)
            ' Band bounds are kept at 2 decimals through RoundUp.
            objXepLoai.Tu_diem = RoundUp(CType(dt.Rows(i)("Tu_diem"), Double), 2)
            objXepLoai.Den_diem = RoundUp(CType(dt.Rows(i)("Den_diem"), Double), 2)
            objXepLoai.Xep_loai = dt.Rows(i)("Xep_loai")
            objXepLoai.Xep_loai_en = dt.Rows(i)("Xep_loai_en").ToString
            dsXepLoaiRenLuyen.Add(objXepLoai)
        Next
    End Sub

    ''' <summary>
    ''' Stores the record only when the total is 0 or more; otherwise nothing is written and the
    ''' function returns Integer's default of 0.
    ''' </summary>
    Public Function Insert_DiemRenLuyenHocKy(ByVal objTongHop As Entity.DiemRenLuyenTongHopSinhVien) As Integer
        Try
            Dim db As New DiemRenLuyenDAL
            If objTongHop.Tong_diem_RL >= 0 Then
                Return db.Insert_DiemRenLuyenHocKy(objTongHop)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DiemRenLuyenNamHoc(ByVal objTongHop As Entity.DiemRenLuyenTongHopSinhVien) As Integer
        Try
            Dim db As New DiemRenLuyenDAL
            If objTongHop.Tong_diem_RL >= 0 Then
                Return db.Insert_DiemRenLuyenNamHoc(objTongHop)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DiemRenLuyenToanKhoa(ByVal objTongHop As Entity.DiemRenLuyenTongHopSinhVien) As Integer
        Try
            Dim db As New DiemRenLuyenDAL
            If objTongHop.Tong_diem_RL >= 0 Then
                Return db.Insert_DiemRenLuyenToanKhoa(objTongHop)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds 1e-7 before Math.Round so that .NET's default round-half-to-even takes a midpoint
    ''' upward. For example, 78.5 gives 79 instead of 78 and 2.5 gives 3, while 78.4 still gives 78.
    ''' </summary>
    Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
        Return Math.Round(val + 0.0000001, digits)
    End Function
#End Region 'Common

#End Region 'Điểm rèn luyện

End Class
End Namespace
