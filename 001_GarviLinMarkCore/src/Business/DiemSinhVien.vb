' Builds one student's score tables (by semester, academic year, whole course, graduation and
' second major) and rl score rows from tables returned by DiemSinhVienDAL, and copies or re-dates
' score records between programmes and academic years. The constructors fix the student, programme
' and system IDs plus the rule set mQC, and most public loaders read those fields instead of
' taking arguments, so the object needs its IDs before loading. A score loader fetches rows,
' rounds them through LamTron_DiemHocPhan, and passes them to DiemTongHop for the summary kept in
' DiemTongKet. It then stamps every row with the rl score and grade from one of the
' Load_BangDiemRenLuyen methods. Several branches switch on the unit code held in Don_vi_su_dung.
Imports System.Data
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity
Imports System.Globalization
Imports System.Text
Namespace Business
''' <summary>
''' Per-student state shared by the methods: the three IDs select whose rows are read, mQC supplies
''' rounding digits, pass mark and coefficients, mDiemTongKet keeps the latest summary, and
''' dsDiemQuyDoi caches conversion bands for the mapped transfer.
''' </summary>
Public Class DiemSinhVien
    ''' <summary>
    ''' Unit code compared against fixed strings to choose unit-specific branches; it stays empty
    ''' unless an ID_he constructor or the property sets it, and then none of those branches match.
    ''' </summary>
    Private mDon_vi_su_dung As String = ""
    ''' <summary>
    ''' Passed to CheckExist_Diem in the transfer methods; inserted Diem headers set their ID_dv to
    ''' the same literal separately.
    ''' </summary>
    Private ID_dv As String = "P1"
    ''' <summary>
    ''' The field-initializer instance is replaced only by the ID_he constructors; QuyChe returns
    ''' this object, and its rounding digits, pass mark and coefficients drive most calculations.
    ''' </summary>
    Private mQC As New QuyCheDaoTaoCore
    ''' <summary>
    ''' Overwritten by every score loader with the DiemTongHop result, so DiemTongKet reflects only
    ''' the last loader called.
    ''' </summary>
    Private mDiemTongKet As New DiemTongHopSinhVien
    ''' <summary>
    ''' Filled by Load_DiemQuyDoi and read by TinhDiemMonAnhXa to turn a combined average into
    ''' Diem_chu and Diem_so.
    ''' </summary>
    Private dsDiemQuyDoi As New Entity.DiemQuyDoi
    '
    Private mID_sv As Integer = 0
    ''' <summary>
    ''' These IDs default to 0, so without an ID constructor the loaders filter on ID_sv=0 and
    ''' ID_dt=0.
    ''' </summary>
    Private mID_dt As Integer = 0
    Private mID_he As Integer = 0
    ''' <summary>
    ''' Leaves all IDs at 0 and Don_vi_su_dung empty; suited to the helpers that take their own IDs
    ''' as parameters.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Only opens the connection through Connect_data_DALL with the given string; IDs and mQC keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(ByVal sConnString As String)
        Dim Connect As New Connect_data_DALL
        Connect.ConnectDatabase(sConnString, 0)
    End Sub
    ''' <summary>
    ''' Rule-only setup: loads the rule set for the system and reads the unit code, but leaves
    ''' student and programme at 0.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer)
        mID_he = ID_he
        mQC = New QuyCheDaoTaoCore(ID_he)
        ' The unit code comes from the rule parameter Don_vi_su_dung, converted with ToString.
        mDon_vi_su_dung = mQC.Doc_tham_so("Don_vi_su_dung").ToString
    End Sub
    ''' <summary>
    ''' Full setup needed by the score and rl loaders, which read mID_sv, mID_dt and mID_he rather
    ''' than taking them as arguments.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal ID_sv As Integer, ByVal ID_dt As Integer)
        'Gán giá trị
        mID_sv = ID_sv
        mID_dt = ID_dt
        mID_he = ID_he
        mQC = New QuyCheDaoTaoCore(ID_he)
        mDon_vi_su_dung = mQC.Doc_tham_so("Don_vi_su_dung").ToString
    End Sub


    ''' <summary>
    ''' Returns the student's subject rows for one semester and year. The discipline level is the
    ''' highest Muc_xu_ly recorded in that term, the summary is computed before the rl columns are
    ''' added, and every row then gets the term's rl score and grade from
    ''' Load_BangDiemRenLuyenHocKy.
    ''' </summary>
    Public Function Load_BangDiemHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataView
        Try
            Dim Xep_loai_RL As String = ""
            Dim dvDiemRenLuynHocKy As DataView = Load_BangDiemRenLuyenHocKy(Hoc_ky, Nam_hoc)
            Dim dvDiemHocLai_LanCuoi As New DataView, dvKyLuat As DataView
            Dim Muc_ky_luat As Integer
            Dim Tong_TBCMH_Max As Double = 0

            dvKyLuat = Load_KyLuatSinhVien(mID_sv).DefaultView
            ' Nam_hoc is placed inside quotes in the filter, so it is compared as text and must
            ' match the stored form exactly.
            dvKyLuat.RowFilter = "Hoc_ky=" + Hoc_ky.ToString + " AND Nam_hoc='" + Nam_hoc + "'"
            ' MucKyLuatCaoNhat returns 0 when the filter leaves no rows, so the summary then gets
            ' discipline level 0.
            Muc_ky_luat = MucKyLuatCaoNhat(dvKyLuat)
            ' For these two unit codes the last retake scores are loaded; otherwise the empty
            ' DataView created above is passed to the summary.
            If Don_vi_su_dung = "HVYDHCTVN" Or Don_vi_su_dung = "DHYTOKYO" Then
                dvDiemHocLai_LanCuoi = Load_DiemHocLai_LanCuoi_SinhVien_Load_List(mID_sv).DefaultView
            End If
            Dim dtDiem As DataTable = Load_DiemMonHoc_TongHop_HocKy(mID_sv, mID_dt, Hoc_ky, Nam_hoc)
            ' The filter on DefaultView narrows what TongHopDiemSinhVien sees, and the same view
            ' is returned, so callers see only this student's rows in this programme.
            dtDiem.DefaultView.RowFilter = "ID_sv=" + mID_sv.ToString + " AND ID_dt=" + mID_dt.ToString
            Dim objTongHopDiem As New DiemTongHop(mID_he, "")
            ' mDiemTongKet is replaced here; read DiemTongKet after this call to get the term
            ' summary.
            mDiemTongKet = objTongHopDiem.TongHopDiemSinhVien(dtDiem.DefaultView, Muc_ky_luat, False, Nam_hoc, False, 0, dvDiemHocLai_LanCuoi, False)
            ' Columns added without a type are String columns, so the Double rl score is stored as
            ' text.
            If dtDiem.Columns.Contains("Diem_rl") = False Then dtDiem.Columns.Add("Diem_rl")
            If dtDiem.Columns.Contains("Xep_loai_rl") = False Then dtDiem.Columns.Add("Xep_loai_rl")
            ' Only the first rl row is used; with no rl data every row gets 0 and an empty grade.
            If dvDiemRenLuynHocKy.Count > 0 Then
                Tong_TBCMH_Max = dvDiemRenLuynHocKy(0)("Tong_diem_rl")
                Xep_loai_RL = dvDiemRenLuynHocKy(0)("Xep_loai_rl")
            End If

            ' Loops over dtDiem.Rows rather than the filtered view, so rows outside the ID filter
            ' are stamped as well.
            For i As Integer = 0 To dtDiem.Rows.Count - 1
                ' TBCMH_max takes the already rounded TBCHP value of the same row.
                dtDiem.Rows(i)("TBCMH_max") = dtDiem.Rows(i)("TBCHP")
                dtDiem.Rows(i)("Diem_rl") = Tong_TBCMH_Max
                dtDiem.Rows(i)("Xep_loai_rl") = Xep_loai_RL
                ' A Diem_so whose text is exactly -1 is cleared to DBNull for display.
                If dtDiem.Rows(i)("Diem_so").ToString = "-1" Then
                    dtDiem.Rows(i)("Diem_so") = DBNull.Value
                End If
            Next
            Return dtDiem.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Academic-year version of Load_BangDiemHocKy: the same steps, but discipline and scores are
    ''' filtered by Nam_hoc only, and the rl values come from the single combined row built by
    ''' Load_BangDiemRenLuyenNamHoc.
    ''' </summary>
    Public Function Load_BangDiemNamHoc(ByVal Nam_hoc As String) As DataView
        Try
            Dim Xep_loai_RL As String = ""
            Dim dvDiemRenLuynHocKy As DataView = Load_BangDiemRenLuyenNamHoc(Nam_hoc)
            Dim dvDiemHocLai_LanCuoi As New DataView, dvKyLuat As DataView
            Dim Muc_ky_luat As Integer
            Dim Tong_TBCMH_Max As Double = 0

            dvKyLuat = Load_KyLuatSinhVien(mID_sv).DefaultView
            dvKyLuat.RowFilter = "Nam_hoc='" + Nam_hoc + "'"
            Muc_ky_luat = MucKyLuatCaoNhat(dvKyLuat)
            If Don_vi_su_dung = "HVYDHCTVN" Or Don_vi_su_dung = "DHYTOKYO" Then
                dvDiemHocLai_LanCuoi = Load_DiemHocLai_LanCuoi_SinhVien_Load_List(mID_sv).DefaultView
            End If
            ' The wrapper rounds the year rows in place through LamTron_DiemHocPhan before the
            ' summary runs.
            Dim dtDiem As DataTable = Load_DiemMonHoc_TongHop_Nam(mID_sv, mID_dt, Nam_hoc)
            dtDiem.DefaultView.RowFilter = "ID_sv=" + mID_sv.ToString + " AND ID_dt=" + mID_dt.ToString
            Dim objTongHopDiem As New DiemTongHop(mID_he, "")
            mDiemTongKet = objTongHopDiem.TongHopDiemSinhVien(dtDiem.DefaultView, Muc_ky_luat, False, Nam_hoc, False, 0, dvDiemHocLai_LanCuoi, False)
            If dtDiem.Columns.Contains("Diem_rl") = False Then dtDiem.Columns.Add("Diem_rl")
            If dtDiem.Columns.Contains("Xep_loai_rl") = False Then dtDiem.Columns.Add("Xep_loai_rl")
            If dvDiemRenLuynHocKy.Count > 0 Then
                Tong_TBCMH_Max = dvDiemRenLuynHocKy(0)("Tong_diem_rl")
                Xep_loai_RL = dvDiemRenLuynHocKy(0)("Xep_loai_rl")
            End If

            For i As Integer = 0 To dtDiem.Rows.Count - 1
                dtDiem.Rows(i)("TBCMH_max") = dtDiem.Rows(i)("TBCHP")
                dtDiem.Rows(i)("Diem_rl") = Tong_TBCMH_Max
                dtDiem.Rows(i)("Xep_loai_rl") = Xep_loai_RL
                If dtDiem.Rows(i)("Diem_so").ToString = "-1" Then
                    dtDiem.Rows(i)("Diem_so") = DBNull.Value
                End If
            Next
            Return dtDiem.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Whole-course table. Discipline uses every Muc_xu_ly the student has, and rl comes from
    ''' semester or year weighting as chosen by Tinh_theo_he_so_ky. Rows marked M are blanked but
    ''' counted as accumulated. Rows also get an upper-case accent-free name and, for one unit code,
    ''' the average from the second graduation attempt.
    ''' </summary>
    Public Function Load_BangDiemToanKhoa() As DataView
        Dim Xep_loai_RL As String = ""
        Dim dvDiemRenLuynHocKy As DataView
        Dim Tong_diem_rl As Double = 0, j As Integer
        Dim dvDiemHocLai_LanCuoi As New DataView, dvKyLuat As DataView
        Dim Muc_ky_luat As Integer
        Dim dv As DataView
        Try
            dvKyLuat = Load_KyLuatSinhVien(mID_sv).DefaultView
            Muc_ky_luat = MucKyLuatCaoNhat(dvKyLuat)
            ' Passes the pass mark, retake count and improvement flag from the rules; the wrapper
            ' adds 1 to the retake count before the DAL call.
            Dim dtDiem As DataTable = Load_DiemMonHoc_TongHop_ToanKhoa(mID_sv, mID_dt, mQC.Diem_hoc_phan_dat, mQC.So_lan_thi_lai, mQC.Tinh_diem_cai_thien)
            dtDiem.DefaultView.RowFilter = "ID_sv=" + mID_sv.ToString + " AND ID_dt=" + mID_dt.ToString
            ' Chon and Tich_luy are added as Boolean columns; below, Chon is reset to False on
            ' every row and Tich_luy is set only on M rows.
            If dtDiem.Columns.Contains("Chon") = False Then dtDiem.Columns.Add("Chon", GetType(Boolean))
            If dtDiem.Columns.Contains("Tich_luy") = False Then dtDiem.Columns.Add("Tich_luy", GetType(Boolean))
            If Don_vi_su_dung = "HVYDHCTVN" Or Don_vi_su_dung = "DHYTOKYO" Then
                dvDiemHocLai_LanCuoi = Load_DiemHocLai_LanCuoi_SinhVien_Load_List(mID_sv).DefaultView
            End If
            Dim objTongHopDiem As New DiemTongHop(mID_he, "")

            '' Tổng hợp điểm không làm tròn
            mDiemTongKet = objTongHopDiem.TongHopDiemSinhVien(dtDiem.DefaultView, Muc_ky_luat, False, "", False, 0, dvDiemHocLai_LanCuoi, False)
            If dtDiem.Columns.Contains("Diem_rl") = False Then dtDiem.Columns.Add("Diem_rl")
            If dtDiem.Columns.Contains("Xep_loai_rl") = False Then dtDiem.Columns.Add("Xep_loai_rl")
            ' A value of "1" selects semester weights He_so_ky_n; any other value selects year
            ' weights He_so_nam_n.
            If QuyChe.Tinh_theo_he_so_ky = "1" Then
                dvDiemRenLuynHocKy = Load_BangDiemRenLuyenToanKhoaTheoKy()
            Else
                dvDiemRenLuynHocKy = Load_BangDiemRenLuyenToanKhoaTheoNam()
            End If
            If dvDiemRenLuynHocKy.Count > 0 Then
                Tong_diem_rl = dvDiemRenLuynHocKy(0)("Tong_diem_rl")
                Xep_loai_RL = dvDiemRenLuynHocKy(0)("Xep_loai_rl")
            End If
            If dtDiem.Columns.Contains("Ho_ten_en") = False Then dtDiem.Columns.Add("Ho_ten_en")
            For i As Integer = 0 To dtDiem.Rows.Count - 1
                dtDiem.Rows(i)("Chon") = False
                ' A subject counts as M when either Ghi_chu_hp or Ghi_chu_hp1 is M: all numeric
                ' scores and the attempt count become DBNull, every letter column shows M, and
                ' Tich_luy is True.
                If dtDiem.Rows(i)("Ghi_chu_hp").ToString = "M" Or dtDiem.Rows(i)("Ghi_chu_hp1").ToString = "M" Then

                    dtDiem.Rows(i)("TBCMH_lan1") = DBNull.Value
                    dtDiem.Rows(i)("TBCMH_max") = DBNull.Value
                    dtDiem.Rows(i)("TBCMH_KL") = DBNull.Value
                    dtDiem.Rows(i)("Diem_so_lan1") = DBNull.Value
                    dtDiem.Rows(i)("Diem_so_max") = DBNull.Value
                    dtDiem.Rows(i)("Diem_so") = DBNull.Value
                    dtDiem.Rows(i)("Diem_chu_lan1") = "M"
                    dtDiem.Rows(i)("Diem_chu_max") = "M"
                    dtDiem.Rows(i)("Diem_chu") = "M"
                    dtDiem.Rows(i)("So_lan_thi") = DBNull.Value
                    dtDiem.Rows(i)("Tich_luy") = True

                End If
                ' Runs after the M block, so it only changes non-M rows still holding -1.
                If dtDiem.Rows(i)("Diem_so").ToString() = "-1" Then dtDiem.Rows(i)("Diem_so") = DBNull.Value

                dtDiem.Rows(i)("Diem_rl") = Tong_diem_rl
                dtDiem.Rows(i)("Xep_loai_rl") = Xep_loai_RL
                'Thêm họ tên tiếng Anh vào bảng điểm toàn khóa
                dtDiem.Rows(i)("Ho_ten_en") = RemoveDiacritics(dtDiem.Rows(i)("Ho_ten").ToString).ToUpper
                ' Negative first-attempt and maximum scores are cleared; the empty-string test
                ' comes first so CDbl never receives the text of a DBNull cell.
                If Not dtDiem.Rows(i)("Diem_so_lan1").ToString = "" AndAlso CDbl(dtDiem.Rows(i)("Diem_so_lan1").ToString) < 0 Then
                    dtDiem.Rows(i)("Diem_so_lan1") = DBNull.Value
                End If
                If Not dtDiem.Rows(i)("Diem_so_max").ToString = "" AndAlso CDbl(dtDiem.Rows(i)("Diem_so_max").ToString) < 0 Then
                    dtDiem.Rows(i)("Diem_so_max") = DBNull.Value
                End If

            Next

            ' For this unit code, TBCHP2 takes the TBCHP of the row with the same ID_mon from the
            ' second graduation attempt; subjects without a match keep TBCHP2 empty.
            If mDon_vi_su_dung = "CDSPND" Then
                dv = Load_DiemMonHoc_TotNghiep_Lan2(mID_sv, mID_dt).DefaultView
                If Not dtDiem.Columns.Contains("TBCHP2") Then dtDiem.Columns.Add("TBCHP2")
                For j = 0 To dtDiem.Rows.Count - 1
                    ' The filter is reset for each subject and only the first matching row is
                    ' copied.
                    dv.RowFilter = "ID_mon=" + dtDiem.Rows(j)("ID_mon").ToString
                    If dv.Count > 0 Then
                        dtDiem.Rows(j)("TBCHP2") = dv(0)("TBCHP")
                    End If
                Next
            End If
            Return dtDiem.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Credit-registration version: builds the summary with discipline level 0 and no retake view,
    ''' and returns the table without rl or display columns. The ID filter is set only on the
    ''' DefaultView, so callers reading Rows see every row the DAL returned.
    ''' </summary>
    Public Function Load_BangDiemToanKhoa_DangKyTinChi() As DataTable
        Try
            Dim dvDiemHocLai_LanCuoi As New DataView

            Dim dtDiem As DataTable = Load_DiemMonHoc_TongHop_ToanKhoa_DangKyTinChi(mID_sv, mID_dt, mQC.Diem_hoc_phan_dat, mQC.So_lan_thi_lai, mQC.Tinh_diem_cai_thien)
            dtDiem.DefaultView.RowFilter = "ID_sv=" + mID_sv.ToString + " AND ID_dt=" + mID_dt.ToString
            Dim objTongHopDiem As New DiemTongHop(mID_he, "")

            '' Tổng hợp điểm không làm tròn
            mDiemTongKet = objTongHopDiem.TongHopDiemSinhVien(dtDiem.DefaultView, 0, False, "", False, 0, Nothing, False)

            Return dtDiem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Graduation table. Adds display columns, copies the rl score and grade and the supplied
    ''' graduate count to every row, and applies unit-specific retake or reward and discipline data.
    ''' It records on the first row the names of up to two units taken from transferred rows.
    ''' </summary>
    Public Function Load_BangDiemSinhVienTotNghiep(Optional Tong_so_sinh_vien_tot_nghiep As Integer = 0) As DataView
        Dim dvDiemRenLuynHocKy As DataView
        Dim dv As DataView

        Dim dvDiemHocLai_LanCuoi As New DataView, dvKyLuatSinhVienTotNghiep As New DataView

        Dim ten_dv_diem1 As String = ""
        Dim ten_dv_diem2 As String = ""
        Dim Xep_loai_RL As String = ""

        Dim Tong_TBCMH_Max As Double = 0
        Try
            If QuyChe.Tinh_theo_he_so_ky = "1" Then
                dvDiemRenLuynHocKy = Load_BangDiemRenLuyenToanKhoaTheoKy()
            Else
                dvDiemRenLuynHocKy = Load_BangDiemRenLuyenToanKhoaTheoNam()
            End If
            ' Only one side view is loaded, chosen by unit code; the other stays an empty
            ' DataView.
            Select Case Don_vi_su_dung
                Case "HVYDHCTVN", "DHYTOKYO"
                    dvDiemHocLai_LanCuoi = Load_DiemHocLai_LanCuoi_SinhVien_Load_List(mID_sv).DefaultView
                Case "CDDTWHD"
                    dvKyLuatSinhVienTotNghiep = Load_KhenThuongKyLuatSinhVienTotNghiep(mID_sv).DefaultView
            End Select
            Dim dtDiem As DataTable = Load_BangDiemSinhVienTotNghiep(mID_sv, mID_dt, mQC.Diem_hoc_phan_dat, mQC.So_lan_thi_lai, mQC.Tinh_diem_cai_thien)
            If dtDiem.Columns.Contains("Diem_rl") = False Then dtDiem.Columns.Add("Diem_rl")
            If dtDiem.Columns.Contains("Xep_loai_rl") = False Then dtDiem.Columns.Add("Xep_loai_rl")
            If dtDiem.Columns.Contains("Diem_chu_tot_nghiep") = False Then dtDiem.Columns.Add("Diem_chu_tot_nghiep")
            If dtDiem.Columns.Contains("Ten_truong_cong_nhan_diem1") = False Then dtDiem.Columns.Add("Ten_truong_cong_nhan_diem1")
            If dtDiem.Columns.Contains("Ten_truong_cong_nhan_diem2") = False Then dtDiem.Columns.Add("Ten_truong_cong_nhan_diem2")
            If dtDiem.Columns.Contains("Ho_ten_en") = False Then dtDiem.Columns.Add("Ho_ten_en")
            If dtDiem.Columns.Contains("Tong_so_sinh_vien_tot_nghiep") = False Then dtDiem.Columns.Add("Tong_so_sinh_vien_tot_nghiep")
            ' Khen thưởng - kỷ luật
            If dtDiem.Columns.Contains("Khen_thuong") = False Then dtDiem.Columns.Add("Khen_thuong")
            If dtDiem.Columns.Contains("Ky_luat") = False Then dtDiem.Columns.Add("Ky_luat")
            If dvDiemRenLuynHocKy.Count > 0 Then
                Tong_TBCMH_Max = dvDiemRenLuynHocKy(0)("Tong_diem_rl")
                Xep_loai_RL = dvDiemRenLuynHocKy(0)("Xep_loai_rl")
            End If
            For j = 0 To dtDiem.Rows.Count - 1
                ' Unlike the whole-course loader, Ho_ten_en here is not upper-cased.
                dtDiem.Rows(j)("Ho_ten_en") = RemoveDiacritics(dtDiem.Rows(j)("Ho_ten").ToString)
                dtDiem.Rows(j)("Diem_rl") = Tong_TBCMH_Max
                dtDiem.Rows(j)("Xep_loai_rl") = Xep_loai_RL
                ' The optional parameter defaults to 0, which is then written to every row.
                dtDiem.Rows(j)("Tong_so_sinh_vien_tot_nghiep") = Tong_so_sinh_vien_tot_nghiep
                ' Collects unit names from Ghi_chu_khac on rows whose Ghi_chu_hp is R, the marker
                ' written by the transfer methods. The first non-empty name fills ten_dv_diem1,
                ' the next different non-empty name fills ten_dv_diem2, and later names are
                ' ignored; rows naming A, A, B, C give A and B.
                If ten_dv_diem1 = "" And dtDiem.Rows(j)("Ghi_chu_khac").ToString <> "" And dtDiem.Rows(j)("Ghi_chu_hp").ToString = "R" Then
                    ten_dv_diem1 = dtDiem.Rows(j)("Ghi_chu_khac").ToString()
                ElseIf ten_dv_diem1 <> "" And ten_dv_diem1 <> dtDiem.Rows(j)("Ghi_chu_khac").ToString And ten_dv_diem2 = "" And dtDiem.Rows(j)("Ghi_chu_khac").ToString <> "" And dtDiem.Rows(j)("Ghi_chu_hp").ToString = "R" Then
                    ten_dv_diem2 = dtDiem.Rows(j)("Ghi_chu_khac").ToString()
                End If
                Select Case Don_vi_su_dung
                    Case "HVYDHCTVN", "DHYTOKYO"
                        ' When the row's TBCHP is below the pass mark, the last retake of the same
                        ' ID_mon replaces TBCHP, TBCMH_Max and TBCMH_KL; VB converts the text to a
                        ' number for this comparison. Example: pass mark 5, TBCHP 4.2 and retake
                        ' 6.1 put 6.1 in all three.
                        If dtDiem.Rows(j)("TBCHP").ToString < QuyChe.Diem_hoc_phan_dat Then
                            dvDiemHocLai_LanCuoi.RowFilter = "ID_mon=" + dtDiem.Rows(j)("ID_mon").ToString
                            If dvDiemHocLai_LanCuoi.Count > 0 Then
                                dtDiem.Rows(j)("TBCHP") = dvDiemHocLai_LanCuoi(0)("TBCHP")
                                dtDiem.Rows(j)("TBCMH_Max") = dvDiemHocLai_LanCuoi(0)("TBCHP")
                                dtDiem.Rows(j)("TBCMH_KL") = dvDiemHocLai_LanCuoi(0)("TBCHP")
                            End If
                        End If
                    Case "CDDTWHD"
                        ' Reward and discipline text comes from the first row for this ID_sv; with
                        ' no row both columns stay empty.
                        dvKyLuatSinhVienTotNghiep.RowFilter = "ID_sv=" + dtDiem.Rows(j)("ID_sv").ToString
                        If dvKyLuatSinhVienTotNghiep.Count > 0 Then
                            dtDiem.Rows(j)("Khen_thuong") = dvKyLuatSinhVienTotNghiep(0)("Khen_thuong").ToString
                            dtDiem.Rows(j)("Ky_luat") = dvKyLuatSinhVienTotNghiep(0)("Ky_luat").ToString
                        End If
                End Select
            Next
            ' Cập nhật tên đơn vị in bằng điểm cho sinh viên
            If dtDiem.Rows.Count > 0 Then
                ' The unit names are stored on the first row only, so reports must read them from
                ' row 0.
                dtDiem.Rows(0)("Ten_truong_cong_nhan_diem1") = ten_dv_diem1
                If Not ten_dv_diem2 = ten_dv_diem1 Then
                    dtDiem.Rows(0)("Ten_truong_cong_nhan_diem2") = ten_dv_diem2
                End If
            End If

            If mDon_vi_su_dung = "CDSPND" Then
                ' Same second-attempt lookup by ID_mon as in the whole-course loader.
                dv = Load_DiemMonHoc_TotNghiep_Lan2(mID_sv, mID_dt).DefaultView
                If Not dtDiem.Columns.Contains("TBCHP2") Then dtDiem.Columns.Add("TBCHP2")
                For j = 0 To dtDiem.Rows.Count - 1
                    dv.RowFilter = "ID_mon=" + dtDiem.Rows(j)("ID_mon").ToString
                    If dv.Count > 0 Then
                        dtDiem.Rows(j)("TBCHP2") = dv(0)("TBCHP")
                    End If
                Next
            End If

            Return dtDiem.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Second-major graduation table: loads and rounds the rows for the student and programme, then
    ''' stamps each row with the whole-course rl score and grade. No summary is computed here, so
    ''' DiemTongKet keeps its previous value.
    ''' </summary>
    Public Function Load_BangDiemSinhVienTotNghiepNganh2() As DataView
        Try

            Dim Tong_diem_rl As Double = 0
            Dim Xep_loai_rl As String = ""
            Dim dvDiemRenLuynToanKhoa As DataView
            If QuyChe.Tinh_theo_he_so_ky = "1" Then
                dvDiemRenLuynToanKhoa = Load_BangDiemRenLuyenToanKhoaTheoKy()
            Else
                dvDiemRenLuynToanKhoa = Load_BangDiemRenLuyenToanKhoaTheoNam()
            End If
            Dim dtDiem As DataTable = Load_BangDiemSinhVienTotNghiepNganh2(mID_sv, mID_dt, mQC.Diem_hoc_phan_dat, mQC.So_lan_thi_lai, mQC.Tinh_diem_cai_thien)
            If dtDiem.Columns.Contains("Diem_rl") = False Then dtDiem.Columns.Add("Diem_rl")
            If dtDiem.Columns.Contains("Xep_loai_rl") = False Then dtDiem.Columns.Add("Xep_loai_rl")
            If dvDiemRenLuynToanKhoa.Count > 0 Then
                Tong_diem_rl = dvDiemRenLuynToanKhoa(0)("Tong_diem_rl")
                Xep_loai_rl = dvDiemRenLuynToanKhoa(0)("Xep_loai_rl")

            End If
            For i As Integer = 0 To dtDiem.Rows.Count - 1
                dtDiem.Rows(i)("Diem_rl") = Tong_diem_rl
                dtDiem.Rows(i)("Xep_loai_rl") = Xep_loai_rl
            Next

            Return dtDiem.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the plan rows for the given programme; the year-transfer method reads Ky_thu from it
    ''' for each ID_mon.
    ''' </summary>
    Public Function Load_ChuongTrinhDaoTaoSinhVien(ByVal ID_dt As Integer) As DataView
        Try
            Dim daChuongTrinh As New DiemSinhVienDAL
            Dim dt As DataTable = daChuongTrinh.Load_ChuongTrinhDaoTaoSinhVien(ID_dt)
            Return dt.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Keyed by student code rather than ID; the DAL table is returned unchanged.
    ''' </summary>
    Public Function getThongTinDiem(ByVal Ma_sv As String) As DataTable
        Dim dtThongTinDiem As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        dtThongTinDiem = diemSinhVienDAL.getThongTinDiem(Ma_sv)
        Return dtThongTinDiem
    End Function
    ''' <summary>
    ''' Component-score counterpart of getThongTinDiem, keyed by the same student code.
    ''' </summary>
    Public Function getThongTinDiemThanhPhan(ByVal Ma_sv As String) As DataTable
        Dim dtThongTinDiem As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        dtThongTinDiem = diemSinhVienDAL.getThongTinDiemThanhPhan(Ma_sv)
        Return dtThongTinDiem
    End Function
    ''' <summary>
    ''' Exam-score counterpart, also returned exactly as the DAL gives it.
    ''' </summary>
    Public Function getThongTinDiemThi(ByVal Ma_sv As String) As DataTable
        Dim dtThongTinDiemThi As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        dtThongTinDiemThi = diemSinhVienDAL.getThongTinDiemThi(Ma_sv)
        Return dtThongTinDiemThi
    End Function

    ''' <summary>
    ''' Loads every rl row for mID_sv, keeps those of one semester and year, applies the discipline
    ''' cap and fills Xep_loai_rl. Edits made through DefaultView land in the underlying rows, and
    ''' the filtered view is returned; callers read its first row.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenHocKy(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataView
        Try

            Dim diemRenLuyenDAL As New DiemSinhVienDAL
            Dim dt As DataTable
            Dim tmp As DataTable
            ' Load_XLRenLuyen supplies the Tu_diem, Den_diem and Xep_loai bands that Xep_loai_RL
            ' searches.
            tmp = diemRenLuyenDAL.Load_XLRenLuyen
            dt = diemRenLuyenDAL.Load_BangDiemRenLuyenSinhVien(mID_sv)
            dt.DefaultView.RowFilter = "Hoc_ky=" + Hoc_ky.ToString + " AND Nam_hoc='" + Nam_hoc + "'"
            If dt.Columns.Contains("Xep_loai_rl") = False Then dt.Columns.Add("Xep_loai_rl")
            For j = 0 To dt.DefaultView.Count - 1

                ' Cap rule: when the rules set Muc_xu_ly_ky_luat above 0 and the row's Muc_xu_ly
                ' reaches it, a score of 50 or more becomes 50. Example: threshold 2 with
                ' Muc_xu_ly 3 turns 78 into 50, while 42 stays 42. Rows with an empty Muc_xu_ly
                ' are never capped.
                If QuyChe.Muc_xu_ly_ky_luat > 0 AndAlso dt.DefaultView(j)("Muc_xu_ly").ToString <> "" AndAlso CInt(dt.DefaultView(j)("Muc_xu_ly").ToString) >= QuyChe.Muc_xu_ly_ky_luat Then

                    If dt.DefaultView(j)("Tong_diem_rl").ToString >= 50 Then
                        dt.DefaultView(j)("Tong_diem_rl") = 50
                    End If
                End If
                ' The grade is computed after the cap, so a capped row is graded at 50.
                dt.DefaultView(j)("Xep_loai_rl") = Xep_loai_RL(tmp, dt.DefaultView(j)("Tong_diem_rl"))

            Next
            Return dt.DefaultView
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Averages the two semesters of one academic year into a single rl row. Semester 1 and 2
    ''' scores are read after capping. If both are above 0, their mean is rounded with
    ''' TBCRL_lam_tron; otherwise the one above 0 is used; if neither is, the result is 0.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenNamHoc(ByVal Nam_hoc As String) As DataView
        Try
            Dim diemRenLuyenDAL As New DiemSinhVienDAL
            Dim dt, tmp As DataTable
            Dim tong_dr, tong_rl, tong_rl_namhoc As Double

            tmp = diemRenLuyenDAL.Load_XLRenLuyen()
            dt = diemRenLuyenDAL.Load_BangDiemRenLuyenSinhVien(mID_sv)
            dt.DefaultView.RowFilter = "Nam_hoc='" + Nam_hoc + "'"
            If dt.Columns.Contains("Xep_loai_rl") = False Then dt.Columns.Add("Xep_loai_rl")
            ' -1 marks a semester as absent; a score of exactly 0 also counts as absent because
            ' the tests below use > 0.
            tong_dr = -1
            tong_rl = -1
            For i = 0 To dt.DefaultView.Count - 1
                If QuyChe.Muc_xu_ly_ky_luat > 0 AndAlso dt.DefaultView(i)("Muc_xu_ly").ToString <> "" AndAlso CInt(dt.DefaultView(i)("Muc_xu_ly").ToString) >= QuyChe.Muc_xu_ly_ky_luat Then
                    If dt.DefaultView(i)("Tong_diem_rl").ToString >= 50 Then
                        dt.DefaultView(i)("Tong_diem_rl") = 50
                    End If
                End If

                dt.DefaultView(i)("Xep_loai_rl") = Xep_loai_RL(tmp, dt.DefaultView(i)("Tong_diem_rl"))
                ' If several rows share a semester number, the last one in view order wins.
                If CInt(dt.DefaultView(i)("Hoc_ky").ToString) = 1 Then
                    tong_dr = dt.DefaultView(i)("Tong_diem_rl")
                ElseIf CInt(dt.DefaultView(i)("Hoc_ky").ToString) = 2 Then
                    tong_rl = dt.DefaultView(i)("Tong_diem_rl")
                End If
            Next
            If tong_dr > 0 And tong_rl > 0 Then
                ' Example: semester 1 = 80 and semester 2 = 71 with TBCRL_lam_tron 0 give (80 +
                ' 71) / 2 = 75.5, which RoundUp makes 76.
                tong_rl_namhoc = RoundUp((tong_dr + tong_rl) / 2, QuyChe.TBCRL_lam_tron)
            ElseIf tong_dr > 0 Then
                tong_rl_namhoc = tong_dr
            ElseIf tong_rl > 0 Then
                tong_rl_namhoc = tong_rl
            End If
            ' Clone copies the schema only, so the returned view has one row in which only
            ' Tong_diem_rl and Xep_loai_rl are set.
            Dim dt_temp As DataTable = dt.Clone()
            Dim dr_temp As DataRow = dt_temp.NewRow()
            dr_temp("Tong_diem_rl") = tong_rl_namhoc
            dr_temp("Xep_loai_rl") = Xep_loai_RL(tmp, tong_rl_namhoc)
            dt_temp.Rows.Add(dr_temp)
            ' AcceptChanges leaves the row Unchanged, so it is not treated as a pending insert.
            dt_temp.AcceptChanges()
            Return dt_temp.DefaultView
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Whole-course rl by academic year. The course length comes from Nien_khoa, and each year's
    ''' semesters are averaged and rounded to whole points. The yearly values are combined with
    ''' weights He_so_nam_n from the rules, then rounded with TBCRL_lam_tron.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenToanKhoaTheoNam() As DataView
        Try
            Dim diemRenLuyenDAL As New DiemSinhVienDAL
            Dim dt, dt_xsrl, dt_hsrl, dt_sinhvien As DataTable
            Dim tong_dr, tong_rl, tong_he_so, he_so As Double
            Dim tong_rl_toankhoa, tong_he_so_toankhoa As Double
            Dim ten_ns As String
            Dim nien_khoa_batdau, nien_khoa_ketthuc, sonam As Integer


            dt_sinhvien = Load_ThongTinSinhVien(mID_sv)
            dt_xsrl = diemRenLuyenDAL.Load_XLRenLuyen()
            dt_hsrl = diemRenLuyenDAL.Load_He_So_Diem_Ren_luyen(QuyChe.Quy_che, "He_so_nam")

            If dt_sinhvien.Rows.Count > 0 Then
                If Not dt_sinhvien.Rows(0)("Nien_khoa").ToString = "" Then
                    ' Nien_khoa is read as four leading and four trailing digits, and the number
                    ' of years is their difference; an end value 4 above the start gives sonam =
                    ' 4. An empty Nien_khoa leaves sonam at 0, which skips the loop and yields 0.
                    sonam = CInt(Right(dt_sinhvien.Rows(0)("Nien_khoa").ToString, 4)) - CInt(Left(dt_sinhvien.Rows(0)("Nien_khoa").ToString, 4))
                    nien_khoa_batdau = Left(dt_sinhvien.Rows(0)("Nien_khoa").ToString, 4)
                End If
            End If

            dt = diemRenLuyenDAL.Load_BangDiemRenLuyenSinhVien(mID_sv)
            If dt.Columns.Contains("Xep_loai_rl") = False Then dt.Columns.Add("Xep_loai_rl")
            dt.DefaultView.Sort = "Nam_hoc"
            For nam_hoc = 1 To sonam
                tong_dr = -1
                tong_rl = -1
                ' Year n of the course is written as start+n-1, a dash, then start+n, to match the
                ' Nam_hoc text in the rl table.
                nien_khoa_ketthuc = nien_khoa_batdau + nam_hoc - 1
                ten_ns = nien_khoa_ketthuc.ToString + "-" + (nien_khoa_batdau + nam_hoc).ToString
                dt.DefaultView.RowFilter = "Nam_hoc='" & ten_ns & "'"
                For i = 0 To dt.DefaultView.Count - 1
                    If QuyChe.Muc_xu_ly_ky_luat > 0 AndAlso dt.DefaultView(i)("Muc_xu_ly").ToString <> "" AndAlso CInt(dt.DefaultView(i)("Muc_xu_ly").ToString) >= QuyChe.Muc_xu_ly_ky_luat Then
                        If dt.DefaultView(i)("Tong_diem_rl").ToString >= 50 Then
                            dt.DefaultView(i)("Tong_diem_rl") = 50
                        End If
                    End If

                    dt.DefaultView(i)("Xep_loai_rl") = Xep_loai_RL(dt_xsrl, dt.DefaultView(i)("Tong_diem_rl"))
                    If CInt(dt.DefaultView(i)("Hoc_ky").ToString) = 1 Then
                        tong_dr = dt.DefaultView(i)("Tong_diem_rl")
                        ' For this unit code, a semester total is divided by a positive
                        ' So_tieu_chi and rounded to whole points; 340 over 4 gives 85.
                        If Don_vi_su_dung = "CDCNQP" AndAlso dt.DefaultView(i)("So_tieu_chi").ToString <> "" AndAlso CInt(dt.DefaultView(i)("So_tieu_chi")) > 0 Then
                            tong_dr = RoundUp(tong_dr / CInt(dt.DefaultView(i)("So_tieu_chi")), 0)
                        End If
                    ElseIf CInt(dt.DefaultView(i)("Hoc_ky").ToString) = 2 Then
                        tong_rl = dt.DefaultView(i)("Tong_diem_rl")
                        If Don_vi_su_dung = "CDCNQP" AndAlso dt.DefaultView(i)("So_tieu_chi").ToString <> "" AndAlso CInt(dt.DefaultView(i)("So_tieu_chi")) > 0 Then
                            tong_rl = RoundUp(tong_rl / CInt(dt.DefaultView(i)("So_tieu_chi")), 0)
                        End If
                    End If
                Next

                If tong_dr > 0 And tong_rl > 0 Then
                    tong_he_so = (tong_dr + tong_rl) / 2
                ElseIf tong_dr > 0 Then
                    tong_he_so = tong_dr
                ElseIf tong_rl > 0 Then
                    tong_he_so = tong_rl
                Else
                    ' A year with no positive semester score is skipped, so it adds neither score
                    ' nor weight.
                    Continue For
                End If

                ' The weight is looked up by the code He_so_nam_ plus the year number, and an
                ' empty Gia_tri counts as 1.
                dt_hsrl.DefaultView.RowFilter = "Ma_tham_so='He_so_nam_" & nam_hoc.ToString & "'"
                If dt_hsrl.DefaultView.Count > 0 Then
                    If Not dt_hsrl.DefaultView(0)("Gia_tri").ToString = "" Then
                        he_so = dt_hsrl.DefaultView(0)("Gia_tri").ToString
                    Else
                        he_so = 1
                    End If
                End If
                ' Example: year 1 has a mean of 75.5 that rounds to 76 with weight 1, and year 2
                ' is 80 with weight 2, giving (76 + 160) / 3 = 78.67 before the final rounding.
                tong_he_so = RoundUp(tong_he_so, 0)
                tong_rl_toankhoa += tong_he_so * he_so
                tong_he_so_toankhoa += he_so
            Next
            ' With no weighted years the sum stays 0 and no division happens.
            If tong_he_so_toankhoa > 0 Then
                tong_rl_toankhoa = tong_rl_toankhoa / tong_he_so_toankhoa
            End If
            tong_rl_toankhoa = RoundUp(tong_rl_toankhoa, QuyChe.TBCRL_lam_tron)

            Dim dt_temp As DataTable = dt.Clone()
            Dim dr_temp As DataRow = dt_temp.NewRow()
            dr_temp("Tong_diem_rl") = tong_rl_toankhoa
            dr_temp("Xep_loai_rl") = Xep_loai_RL(dt_xsrl, tong_rl_toankhoa)
            dt_temp.Rows.Add(dr_temp)
            dt_temp.AcceptChanges()
            Return dt_temp.DefaultView
        Catch ex As Exception
            Throw ex

        End Try

    End Function


    ''' <summary>
    ''' Whole-course rl by semester: each rl row of the student, in DefaultView order, is capped,
    ''' graded and weighted with He_so_ky_n, where n is the row's position plus 1. The weighted mean
    ''' is then rounded with TBCRL_lam_tron. Unlike the yearly method, rows scoring 0 still count.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenToanKhoaTheoKy() As DataView
        Try
            Dim diemRenLuyenDAL As New DiemSinhVienDAL
            Dim dt, dt_xsrl, dt_hsrl As DataTable

            Dim tong_dr, tong_he_so As Double
            Dim tong_rl_toankhoa As Double

            Dim dt_sinhvien As DataTable
            Dim he_so As Double
            dt_sinhvien = Load_ThongTinSinhVien(mID_sv)
            dt_xsrl = diemRenLuyenDAL.Load_XLRenLuyen()
            dt_hsrl = diemRenLuyenDAL.Load_He_So_Diem_Ren_luyen(QuyChe.Quy_che, "He_so_ky")
            dt = diemRenLuyenDAL.Load_BangDiemRenLuyenSinhVien(mID_sv)
            If dt.Columns.Contains("Xep_loai_rl") = False Then dt.Columns.Add("Xep_loai_rl")
            For i = 0 To dt.DefaultView.Count - 1
                If QuyChe.Muc_xu_ly_ky_luat > 0 AndAlso dt.DefaultView(i)("Muc_xu_ly").ToString <> "" AndAlso CInt(dt.DefaultView(i)("Muc_xu_ly").ToString) >= QuyChe.Muc_xu_ly_ky_luat Then
                    If dt.DefaultView(i)("Tong_diem_rl").ToString >= 50 Then
                        dt.DefaultView(i)("Tong_diem_rl") = 50
                    End If
                End If

                dt.DefaultView(i)("Xep_loai_rl") = Xep_loai_RL(dt_xsrl, dt.DefaultView(i)("Tong_diem_rl"))
                tong_dr = dt.DefaultView(i)("Tong_diem_rl")
                If Don_vi_su_dung = "CDCNQP" AndAlso dt.DefaultView(i)("So_tieu_chi").ToString <> "" AndAlso CInt(dt.DefaultView(i)("So_tieu_chi")) > 0 Then
                    tong_dr = RoundUp(tong_dr / CInt(dt.DefaultView(i)("So_tieu_chi")), 0)
                End If

                ' The weight depends on row position, not on Hoc_ky or Nam_hoc, so the row order
                ' returned by the DAL decides which coefficient applies.
                dt_hsrl.DefaultView.RowFilter = "Ma_tham_so='He_so_ky_" & (i + 1).ToString & "'"
                If dt_hsrl.DefaultView.Count > 0 Then
                    If Not dt_hsrl.DefaultView(0)("Gia_tri").ToString = "" Then
                        he_so = dt_hsrl.DefaultView(0)("Gia_tri").ToString
                    Else
                        he_so = 1
                    End If
                End If
                ' Example: scores 80, 70 and 90 with weights 1, 1 and 2 give (80 + 70 + 180) / 4 =
                ' 82.5.
                tong_rl_toankhoa += tong_dr * he_so
                tong_he_so += he_so
            Next

            If tong_he_so > 0 Then
                tong_rl_toankhoa = tong_rl_toankhoa / tong_he_so
            End If
            tong_rl_toankhoa = RoundUp(tong_rl_toankhoa, QuyChe.TBCRL_lam_tron)
            Dim dt_temp As DataTable = dt.Clone()
            Dim dr_temp As DataRow = dt_temp.NewRow()
            dr_temp("Tong_diem_rl") = tong_rl_toankhoa
            dr_temp("Xep_loai_rl") = Xep_loai_RL(dt_xsrl, tong_rl_toankhoa)

            dt_temp.Rows.Add(dr_temp)
            dt_temp.AcceptChanges()

            Return dt_temp.DefaultView
        Catch ex As Exception
            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Returns the DAL table as is; it uses the ID_sv parameter, not mID_sv.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenToanKhoaTungNam(ByVal ID_sv As Integer) As DataView

        Try
            Dim diem_sinh_vien_dal As New DiemSinhVienDAL
            Dim dt As DataTable = diem_sinh_vien_dal.Load_BangDiemRenLuyenToanKhoaTungNam(ID_sv)
            Return dt.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Per-semester counterpart, also unprocessed and driven by the ID_sv argument.
    ''' </summary>
    Public Function Load_BangDiemRenLuyenToanKhoaTungKy(ByVal ID_sv As Integer) As DataView

        Try
            Dim diem_sinh_vien_dal As New DiemSinhVienDAL
            Dim dt As DataTable = diem_sinh_vien_dal.Load_BangDiemRenLuyenToanKhoaTungKy(ID_sv)
            Return dt.DefaultView
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Splits rows between two tables: indexes below Count/2 go to the first, the rest to the
    ''' second, so an odd count puts the extra row first. For example, 5 rows split into 3 and 2,
    ''' and STT then runs 1 to 3 and 4 to 5. Both tables need an STT column. The method only adds
    ''' rows and renumbers; it never replaces the views.
    ''' </summary>
    Public Sub TachBangDiem(ByVal dvBangDiemGoc As DataView, ByRef dvBangDiem1 As DataView, ByRef dvBangDiem2 As DataView)
        Dim i, j, k As Integer
        For i = 0 To dvBangDiemGoc.Count - 1
            If i < (dvBangDiemGoc.Count / 2) Then
                dvBangDiem1.Table.ImportRow(dvBangDiemGoc(i).Row)
            Else
                dvBangDiem2.Table.ImportRow(dvBangDiemGoc(i).Row)
            End If
        Next
        For j = 0 To dvBangDiem1.Count - 1
            dvBangDiem1(j)("STT") = j + 1
        Next
        For k = 0 To dvBangDiem2.Count - 1
            dvBangDiem2(k)("STT") = k + dvBangDiem1.Count + 1
        Next
    End Sub

    ''' <summary>
    ''' Copies every score row returned for moving the student from programme ID_dt to ID_dt2. For
    ''' each subject it finds or creates the Diem record in ID_dt2, replaces any attempt with the
    ''' same attempt, semester and year keys, and inserts the copy marked R, with ID_diem_goc
    ''' pointing at the source row. After the loop the DAL moves ID_dt to the new programme; the
    ''' method returns True or rethrows.
    ''' </summary>
    Public Function Transfer_From_Training1_To_Training2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_dt2 As Integer, ByVal UserName As String) As Boolean

        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim diemDAL As New DiemMonHoc_DAL
            Dim dvMonHoc As DataView
            Dim ID_diem As Integer = 0
            Dim objDiem As Diem
            Dim objDiemHocPhan As DiemHocPhan, i As Integer

            'Kiểm tra = 0 thì insert điểm, khác 0 thì update điểm
            ID_diem = 0
            ' Load_DiemMonHoc_Transfer_From_Training1_To_Training2
            dvMonHoc = diemSinhVienDAL.Load_DiemMonHoc_Transfer_From_Training1_To_Training2(ID_sv, ID_dt, ID_dt2).DefaultView
            For i = 0 To dvMonHoc.Count - 1
                ' Check xem điểm đã có chưa. Nếu có thì update chưa có thì Insert
                ID_diem = diemDAL.CheckExist_Diem(ID_dv, ID_sv, dvMonHoc(i)("ID_mon"), ID_dt2)
                If ID_diem = 0 Then
                    '  Insert Diem_mon_hoc
                    objDiem = New Diem
                    objDiem.ID_dv = "P1"
                    objDiem.ID_sv = ID_sv
                    objDiem.ID_mon = dvMonHoc(i)("ID_mon")
                    objDiem.ID_dt = ID_dt2
                    objDiem.Hoc_ky = dvMonHoc(i)("Hoc_ky")
                    objDiem.Nam_hoc = dvMonHoc(i)("Nam_hoc")
                    objDiem.UserName = UserName
                    ID_diem = diemDAL.Insert_Diem(objDiem)
                End If
                '  Insert Diem_hoc_phan
                objDiemHocPhan = New DiemHocPhan
                objDiemHocPhan.ID_diem = ID_diem
                objDiemHocPhan.Lan_thi_hp = dvMonHoc(i)("Lan_thi_hp")
                objDiemHocPhan.Lan_hoc_hp = dvMonHoc(i)("Lan_hoc_hp")
                objDiemHocPhan.Hoc_ky_hp = dvMonHoc(i)("Hoc_ky_hp")
                objDiemHocPhan.Nam_hoc_hp = dvMonHoc(i)("Nam_hoc_hp")
                objDiemHocPhan.TBCHP = dvMonHoc(i)("TBCHP")
                objDiemHocPhan.Diem_chu = dvMonHoc(i)("Diem_chu")
                objDiemHocPhan.Diem_so = dvMonHoc(i)("Diem_so")
                objDiemHocPhan.Cong_thuc_tinh_diem = dvMonHoc(i)("Cong_thuc_tinh_diem")
                objDiemHocPhan.Du_lieu_tinh_diem = dvMonHoc(i)("Du_lieu_tinh_diem")
                objDiemHocPhan.Ghi_chu_hp = dvMonHoc(i)("Ghi_chu_hp")
                objDiemHocPhan.ID_diem_goc = dvMonHoc(i)("ID_diem_hp")
                ' Overrides the Ghi_chu_hp copied from the source row; the graduation loader
                ' relies on R to collect unit names from Ghi_chu_khac.
                objDiemHocPhan.Ghi_chu_hp = "R" ' Đánh dấu là chuyển điểm nên để đánh dấu ghi chú R
                objDiemHocPhan.UserName = UserName
                ' Deleting first makes a repeated transfer replace the attempt instead of adding a
                ' second copy with the same keys.
                diemDAL.Delete_DiemHocPhan(ID_diem, objDiemHocPhan.Lan_thi_hp, objDiemHocPhan.Lan_hoc_hp, objDiemHocPhan.Hoc_ky_hp, objDiemHocPhan.Nam_hoc_hp)
                diemDAL.Insert_DiemHocPhan(objDiemHocPhan)
            Next
            ' Runs only after every row has been copied; the mapped-subject variants do not call
            ' it.
            Load_DiemMonHoc_UpdateIDDT_From_Training1_To_Training2(ID_sv, ID_dt, ID_dt2, UserName)
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Mapped-subject transfer: the same find-or-create, delete and insert steps as
    ''' Transfer_From_Training1_To_Training2, but the target subject is ID_mon2 from the mapping
    ''' rows and the scores are copied unchanged.
    ''' </summary>
    Public Function Transfer_From_Training1_To_Training2_AnhXa(ByVal ID_sv As Integer, ByVal ID_dt1 As Integer, ByVal ID_dt2 As Integer, ByVal UserName As String) As Boolean

        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim diemDAL As New DiemMonHoc_DAL
            Dim dvMonHoc As DataView
            Dim ID_diem As Integer = 0
            Dim objDiem As Diem
            Dim objDiemHocPhan As DiemHocPhan, i As Integer

            'Kiểm tra = 0 thì insert điểm, khác 0 thì update điểm
            ID_diem = 0
            Load_DiemQuyDoi()
            dvMonHoc = diemSinhVienDAL.Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa(ID_sv, ID_dt1, ID_dt2).DefaultView
            For i = 0 To dvMonHoc.Count - 1
                ' Check xem điểm đã có chưa. Nếu có thì update chưa có thì Insert
                ID_diem = diemDAL.CheckExist_Diem(ID_dv, ID_sv, dvMonHoc(i)("ID_mon2"), ID_dt2)
                If ID_diem = 0 Then
                    '  Insert Diem_mon_hoc
                    objDiem = New Diem
                    objDiem.ID_dv = "P1"
                    objDiem.ID_sv = ID_sv
                    objDiem.ID_mon = dvMonHoc(i)("ID_mon2")
                    objDiem.ID_dt = ID_dt2
                    objDiem.Hoc_ky = dvMonHoc(i)("Hoc_ky")
                    objDiem.Nam_hoc = dvMonHoc(i)("Nam_hoc")
                    objDiem.UserName = UserName
                    ID_diem = diemDAL.Insert_Diem(objDiem)
                End If
                '  Insert Diem_hoc_phan
                objDiemHocPhan = New DiemHocPhan
                objDiemHocPhan.ID_diem = ID_diem
                objDiemHocPhan.Lan_thi_hp = dvMonHoc(i)("Lan_thi_hp")
                objDiemHocPhan.Lan_hoc_hp = dvMonHoc(i)("Lan_hoc_hp")
                objDiemHocPhan.Hoc_ky_hp = dvMonHoc(i)("Hoc_ky_hp")
                objDiemHocPhan.Nam_hoc_hp = dvMonHoc(i)("Nam_hoc_hp")
                objDiemHocPhan.TBCHP = dvMonHoc(i)("TBCHP")
                objDiemHocPhan.Diem_chu = dvMonHoc(i)("Diem_chu")
                objDiemHocPhan.Diem_so = dvMonHoc(i)("Diem_so")
                objDiemHocPhan.Cong_thuc_tinh_diem = dvMonHoc(i)("Cong_thuc_tinh_diem")
                objDiemHocPhan.Du_lieu_tinh_diem = dvMonHoc(i)("Du_lieu_tinh_diem")
                objDiemHocPhan.Ghi_chu_hp = dvMonHoc(i)("Ghi_chu_hp")
                objDiemHocPhan.ID_diem_goc = dvMonHoc(i)("ID_diem_hp")
                objDiemHocPhan.Ghi_chu_hp = "R" ' Đánh dấu là chuyển điểm nên để đánh dấu ghi chú R
                objDiemHocPhan.UserName = UserName
                diemDAL.Delete_DiemHocPhan(ID_diem, objDiemHocPhan.Lan_thi_hp, objDiemHocPhan.Lan_hoc_hp, objDiemHocPhan.Hoc_ky_hp, objDiemHocPhan.Nam_hoc_hp)
                diemDAL.Insert_DiemHocPhan(objDiemHocPhan)
            Next
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Mapped-subject transfer that recomputes scores: each target ID_mon2 gets the credit-weighted
    ''' mean of all source rows mapped to it, converted with the loaded bands. When several source
    ''' rows map to one ID_mon2, each writes the same combined score, and rows sharing attempt keys
    ''' replace one another through the delete.
    ''' </summary>
    Public Function Transfer_From_Training1_To_Training2_AnhXa_DHNVHN(ByVal ID_sv As Integer, ByVal ID_dt1 As Integer, ByVal ID_dt2 As Integer, ByVal UserName As String) As Boolean

        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim diemDAL As New DiemMonHoc_DAL
            Dim dvMonHoc As DataView
            Dim ID_diem As Integer = 0
            Dim objDiem As Diem
            Dim objDiemHocPhan, objDiemHocPhanQuyDoi As DiemHocPhan, i As Integer

            'Kiểm tra = 0 thì insert điểm, khác 0 thì update điểm
            ID_diem = 0
            ' Must run before the loop so dsDiemQuyDoi holds the bands that TinhDiemMonAnhXa
            ' converts with.
            Load_DiemQuyDoi()
            dvMonHoc = diemSinhVienDAL.Load_DiemMonHoc_Transfer_From_Training1_To_Training2_AnhXa_DHNVHN(ID_sv, ID_dt1, ID_dt2).DefaultView
            For i = 0 To dvMonHoc.Count - 1
                ' Check xem điểm đã có chưa. Nếu có thì update chưa có thì Insert
                ID_diem = diemDAL.CheckExist_Diem(ID_dv, ID_sv, dvMonHoc(i)("ID_mon2"), ID_dt2)
                If ID_diem = 0 Then
                    '  Insert Diem_mon_hoc
                    objDiem = New Diem
                    objDiem.ID_dv = "P1"
                    objDiem.ID_sv = ID_sv
                    objDiem.ID_mon = dvMonHoc(i)("ID_mon2")
                    objDiem.ID_dt = ID_dt2
                    objDiem.Hoc_ky = dvMonHoc(i)("Hoc_ky")
                    objDiem.Nam_hoc = dvMonHoc(i)("Nam_hoc")
                    objDiem.UserName = UserName
                    ID_diem = diemDAL.Insert_Diem(objDiem)
                End If
                '  Insert Diem_hoc_phan
                objDiemHocPhan = New DiemHocPhan
                objDiemHocPhan.ID_diem = ID_diem
                objDiemHocPhan.Lan_thi_hp = dvMonHoc(i)("Lan_thi_hp")
                objDiemHocPhan.Lan_hoc_hp = dvMonHoc(i)("Lan_hoc_hp")
                objDiemHocPhan.Hoc_ky_hp = dvMonHoc(i)("Hoc_ky_hp")
                objDiemHocPhan.Nam_hoc_hp = dvMonHoc(i)("Nam_hoc_hp")
                objDiemHocPhan.TBCHP = dvMonHoc(i)("TBCHP")
                objDiemHocPhan.Diem_chu = dvMonHoc(i)("Diem_chu")
                objDiemHocPhan.Diem_so = dvMonHoc(i)("Diem_so")
                objDiemHocPhan.Cong_thuc_tinh_diem = dvMonHoc(i)("Cong_thuc_tinh_diem")
                objDiemHocPhan.Du_lieu_tinh_diem = dvMonHoc(i)("Du_lieu_tinh_diem")
                objDiemHocPhan.Ghi_chu_hp = dvMonHoc(i)("Ghi_chu_hp")
                objDiemHocPhan.ID_diem_goc = dvMonHoc(i)("ID_diem_hp")
                objDiemHocPhan.Ghi_chu_hp = "R" ' chuyển điểm đánh dấu là "R''
                objDiemHocPhan.UserName = UserName
                objDiemHocPhanQuyDoi = New DiemHocPhan
                ' TinhDiemMonAnhXa sets and then clears dvMonHoc.RowFilter; clearing it restores
                ' the full view, so dvMonHoc(i) in this loop still points at the intended row.
                objDiemHocPhanQuyDoi = TinhDiemMonAnhXa(dvMonHoc, dvMonHoc(i)("ID_mon2"))
                objDiemHocPhan.TBCHP = objDiemHocPhanQuyDoi.TBCHP
                objDiemHocPhan.Diem_chu = objDiemHocPhanQuyDoi.Diem_chu
                objDiemHocPhan.Diem_so = objDiemHocPhanQuyDoi.Diem_so
                diemDAL.Delete_DiemHocPhan(ID_diem, objDiemHocPhan.Lan_thi_hp, objDiemHocPhan.Lan_hoc_hp, objDiemHocPhan.Hoc_ky_hp, objDiemHocPhan.Nam_hoc_hp)
                diemDAL.Insert_DiemHocPhan(objDiemHocPhan)
            Next
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Combines the rows mapped to ID_mon2. With two or more, TBCHP is their mean weighted by
    ''' So_hoc_trinh, rounded with TBCHP_lam_tron and converted to letter and numeric scores through
    ''' dsDiemQuyDoi. With one row its values are copied, and with none a DiemHocPhan with default
    ''' values is returned.
    ''' </summary>
    Private Function TinhDiemMonAnhXa(ByVal dvDiemNganh1 As DataView, ByVal ID_mon2 As Integer) As DiemHocPhan
        Dim tong_diem, Tong_so_hoc_trinh As Double
        Dim objDiemHocPhan As New DiemHocPhan


        dvDiemNganh1.RowFilter = "ID_mon2=" + ID_mon2.ToString
        If dvDiemNganh1.Count > 1 Then
            Dim diemTB As Double
            For i As Integer = 0 To dvDiemNganh1.Count - 1
                ' Example: 7.0 over 3 credits and 8.0 over 2 credits give (21 + 16) / 5 = 7.4.
                tong_diem += dvDiemNganh1(i)("TBCHP").ToString * dvDiemNganh1(i)("So_hoc_trinh").ToString
                Tong_so_hoc_trinh += dvDiemNganh1(i)("So_hoc_trinh").ToString
            Next

            diemTB = RoundUp(tong_diem / Tong_so_hoc_trinh, QuyChe.TBCHP_lam_tron)


            objDiemHocPhan.TBCHP = diemTB
            objDiemHocPhan.Diem_chu = dsDiemQuyDoi.QuyDoiDiemChu(diemTB)
            objDiemHocPhan.Diem_so = dsDiemQuyDoi.QuyDoiDiemSo(diemTB)

        ElseIf dvDiemNganh1.Count > 0 Then
            objDiemHocPhan.TBCHP = dvDiemNganh1(0)("TBCHP")
            objDiemHocPhan.Diem_chu = dvDiemNganh1(0)("Diem_chu")
            objDiemHocPhan.Diem_so = dvDiemNganh1(0)("Diem_so")
        End If
        ' Clearing the filter is required because the caller walks the same view by index.
        dvDiemNganh1.RowFilter = ""
        Return objDiemHocPhan

    End Function


    ''' <summary>
    ''' Thin wrapper returning the DAL's Boolean; Transfer_From_Training1_To_Training2 calls it
    ''' after copying.
    ''' </summary>
    Public Function Load_DiemMonHoc_UpdateIDDT_From_Training1_To_Training2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal ID_dt2 As Integer, ByVal UserName As String) As Boolean
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Return diemSinhVienDAL.Load_DiemMonHoc_UpdateIDDT_From_Training1_To_Training2(ID_sv, ID_dt, ID_dt2)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Học tiếp theo năm học mới vd: chuyển điểm môn học từ năm học 2016-2017 sang 2017-2018 cho sinh viên phương án 3 hoặc phương án 1 và sinh viên PA1 hoàn thành
    Public Function Transfer_From_NamHocCu_To_NamHocMoi_SinhVienHocTiep(ByVal ID_sv As Integer, ByVal UserName As String) As Integer
        ' Re-dates each of the student's score records to the academic year in which the programme
        ' plan places its subject, skipping records whose target year already exists; the return
        ' value counts the records updated.
        Dim objDiemMH As New DiemMonHoc
        Dim dvDiem As DataView, dvCT As DataView
        Dim Nam_hoc_moi As String = ""
        Dim ID_diem As Integer = 0
        Dim i, Ky_ke_hoach, Year_current, Nam_hk_dt, Nam_hk_ke_hoach As Integer
        Dim dt As DataTable = Load_ThongTinSinhVien(ID_sv)
        If dt.Rows.Count > 0 Then
            ' Sets mID_sv, mID_he and mID_dt from the student row, so Load_BangDiemToanKhoa below
            ' and any later call on this object work on this student.
            mID_sv = ID_sv
            mID_he = dt.Rows(0)("ID_he")
            mID_dt = dt.Rows(0)("ID_dt")
            ' Year_current is the first four characters of Nien_khoa, the course start year.
            Year_current = Left(dt.Rows(0)("Nien_khoa").ToString, 4)

            ' Load chương trình đào tạo và điểm
            dvDiem = Load_BangDiemToanKhoa()
            dvCT = Load_ChuongTrinhDaoTaoSinhVien(mID_dt)
            If dvDiem.Count > 0 Then
                ' Update Nam_hoc
                dvDiem.Table.Columns.Add("Nam_hoc_moi")
                For i = 0 To dvDiem.Count - 1

                    dvCT.RowFilter = "ID_mon=" + dvDiem(i)("ID_mon").ToString

                    If dvCT.Count > 0 Then
                        ' Subjects missing from the plan, or with an empty or non-positive Ky_thu,
                        ' keep their year.
                        If dvCT(0)("Ky_thu").ToString <> "" AndAlso CInt(dvCT(0)("Ky_thu").ToString) > 0 Then
                            Ky_ke_hoach = dvCT(0)("Ky_thu").ToString

                            ' (Ky_thu + 1) \ 2 is integer division giving the programme year.
                            ' Ky_thu 1 gives 1, 2 gives 1, 3 gives 2,
                            ' 4 gives 2, 5 gives 3, 6 gives 3, 7 gives 4.
                            Nam_hk_dt = (Ky_ke_hoach + 1) \ 2
                            If Nam_hk_dt = 0 Then
                                Nam_hk_dt = 1
                            End If
                            ' Example: start year Y and Ky_thu 3 give programme year 2, so
                            ' Nam_hoc_moi is (Y+1)-(Y+2).
                            Nam_hk_ke_hoach = Year_current + Nam_hk_dt - 1
                            Nam_hoc_moi = Nam_hk_ke_hoach.ToString + "-" + (Year_current + Nam_hk_dt).ToString
                            dvDiem(i)("Nam_hoc_moi") = Nam_hoc_moi

                            ' Updates only when no row exists yet for this ID_diem and target
                            ' year, so running the method again skips records already moved.
                            If Diem_CheckExist_NamHocMoi_All(dvDiem(i)("ID_diem"), dvDiem(i)("Nam_hoc_moi")) = False Then
                                Update_Diem_NamHocMoi_All(dvDiem(i)("ID_diem"), dvDiem(i)("Nam_hoc_moi"), UserName)
                                ' ID_diem serves as a counter of updates here, not as a record
                                ' key.
                                ID_diem += 1
                            End If
                        End If
                    End If


                Next
            End If
        End If
        Return ID_diem

    End Function


    ''' <summary>
    ''' Reads the conversion table and adds one DiemQuyDoi per row, holding its Tu_diem to Den_diem
    ''' band with Diem_chu, Diem_so and Tich_luy, to dsDiemQuyDoi.
    ''' </summary>
    Private Sub Load_DiemQuyDoi()
        Dim daDiemMonHoc As New DiemMonHoc_DAL
        Dim dv As DataView = daDiemMonHoc.Load_DiemQuyDoi.DefaultView
        Dim objDiemQuyDoi As Entity.DiemQuyDoi
        For j As Integer = 0 To dv.Count - 1
            objDiemQuyDoi = New Entity.DiemQuyDoi
            objDiemQuyDoi.ID_xep_loai = dv(j)("ID_xep_loai")
            objDiemQuyDoi.Xep_loai = dv(j)("Xep_loai")
            objDiemQuyDoi.Diem_chu = dv(j)("Diem_chu")
            objDiemQuyDoi.Diem_chu = dv(j)("Diem_chu")
            objDiemQuyDoi.Tu_diem = dv(j)("Tu_diem")
            objDiemQuyDoi.Den_diem = dv(j)("Den_diem")
            objDiemQuyDoi.Tich_luy = dv(j)("Tich_luy")
            objDiemQuyDoi.Diem_so = dv(j)("Diem_so")
            dsDiemQuyDoi.Add(objDiemQuyDoi)
        Next
    End Sub
    ''' <summary>
    ''' Returns the largest Muc_xu_ly in the view, or 0 when the view is empty; levels 1, 3 and 2
    ''' give 3. The comparison converts the text to a number.
    ''' </summary>
    Private Function MucKyLuatCaoNhat(ByVal dvKL As DataView) As Integer
        Dim ID_KL As Integer = 0
        Dim i As Integer

        If dvKL.Count > 0 Then
            '' Lấy mục kỷ luật cao nhất
            For i = 0 To dvKL.Count - 1
                If ID_KL <= dvKL(i)("Muc_xu_ly").ToString Then
                    ID_KL = dvKL(i)("Muc_xu_ly")
                End If
            Next
        End If
        Return ID_KL
    End Function
    ''' <summary>
    ''' Returns the DAL's result for moving one ID_diem to Nam_hoc_moi.
    ''' </summary>
    Private Function Update_Diem_NamHocMoi_All(ByVal ID_diem As Integer, ByVal Nam_hoc_moi As String, ByVal UserName As String) As Integer
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Return diemSinhVienDAL.Update_Diem_NamHocMoi_All(ID_diem, Nam_hoc_moi, UserName)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' True when the DAL returns any row for the ID_diem and year pair.
    ''' </summary>
    Private Function Diem_CheckExist_NamHocMoi_All(ByVal ID_diem As Integer, ByVal Nam_hoc_moi As String) As Boolean
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Dim dt As DataTable = diemSinhVienDAL.Diem_CheckExist_NamHocMoi_All(ID_diem, Nam_hoc_moi)
            If dt.Rows.Count > 0 Then Return True
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Student row lookup; callers read Nien_khoa, ID_he and ID_dt from row 0.
    ''' </summary>
    Private Function Load_ThongTinSinhVien(ByVal ID_sv As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_ThongTinSinhVien(ID_sv)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Last retake rows per subject; consumers filter them by ID_mon.
    ''' </summary>
    Private Function Load_DiemHocLai_LanCuoi_SinhVien_Load_List(ByVal ID_sv As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemHocLai_LanCuoi_SinhVien_Load_List(ID_sv)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Term scores, rounded in place by LamTron_DiemHocPhan before being returned.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_HocKy(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemMonHoc_TongHop_HocKy(ID_sv, ID_dt, Hoc_ky, Nam_hoc)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Academic-year scores, rounded in place the same way.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_Nam(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemMonHoc_TongHop_Nam(ID_sv, ID_dt, Nam_hoc)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' The DAL receives So_lan_thi + 1, so a So_lan_thi_lai of 1 is passed as 2; the result is
    ''' rounded in place.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_ToanKhoa(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemMonHoc_TongHop_ToanKhoa(ID_sv, ID_dt, TBCHP_dat, So_lan_thi + 1, Tinh_diem_cai_thien)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Same +1 adjustment and rounding as the whole-course wrapper, for the credit-registration
    ''' query.
    ''' </summary>
    Private Function Load_DiemMonHoc_TongHop_ToanKhoa_DangKyTinChi(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemMonHoc_TongHop_ToanKhoa_DangKyTinChi(ID_sv, ID_dt, TBCHP_dat, So_lan_thi + 1, Tinh_diem_cai_thien)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Not rounded, unlike the other score wrappers; callers copy its TBCHP as loaded.
    ''' </summary>
    Private Function Load_DiemMonHoc_TotNghiep_Lan2(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_DiemMonHoc_TotNghiep_Lan2(ID_sv, ID_dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Graduation rows with the +1 adjustment and in-place rounding.
    ''' </summary>
    Private Function Load_BangDiemSinhVienTotNghiep(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_BangDiemSinhVienTotNghiep(ID_sv, ID_dt, TBCHP_dat, So_lan_thi + 1, Tinh_diem_cai_thien)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Rows carry ID_sv, Khen_thuong and Ky_luat, which the graduation loader reads.
    ''' </summary>
    Private Function Load_KhenThuongKyLuatSinhVienTotNghiep(ByVal ID_sv As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_KhenThuongKyLuatSinhVienTotNghiep(ID_sv)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Second-major rows with the same +1 adjustment and rounding.
    ''' </summary>
    Private Function Load_BangDiemSinhVienTotNghiepNganh2(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal TBCHP_dat As Double, ByVal So_lan_thi As Integer, ByVal Tinh_diem_cai_thien As Integer) As DataTable
        Try
            Dim diemSinhVienDAL As New DiemSinhVienDAL
            Dim dt As DataTable = diemSinhVienDAL.Load_BangDiemSinhVienTotNghiepNganh2(ID_sv, ID_dt, TBCHP_dat, So_lan_thi + 1, Tinh_diem_cai_thien)
            LamTron_DiemHocPhan(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Takes ID_sv as String while callers pass the Integer mID_sv; VB converts it implicitly.
    ''' </summary>
    Public Function Load_KyLuatSinhVien(ByVal ID_sv As String) As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Dim dt As DataTable
        dt = diemSinhVienDAL.Load_KyLuatSinhVien(ID_sv)
        Return dt
    End Function
    ''' <summary>
    ''' Math.Round rounds midpoints to even by default; adding 0.0000001 first pushes exact halves
    ''' upward. Example: 2.5 at 0 digits gives 3 instead of 2, and 7.25 at 1 digit gives 7.3 instead
    ''' of 7.2.
    ''' </summary>
    Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
        Return Math.Round(val + 0.0000001, digits)
    End Function
    ''' <summary>
    ''' Rounds score columns in place, skipping missing columns and empty cells, and returns the
    ''' same table. TBCHP uses 2 digits when Thang_nhap_diem is 1000 and TBCHP_lam_tron otherwise;
    ''' the other average columns use TBCHP_lam_tron and the Diem_so columns 2 digits. Example:
    ''' TBCHP 6.45 with TBCHP_lam_tron 1 becomes 6.5.
    ''' </summary>
    Private Function LamTron_DiemHocPhan(ByVal dtDiemMonhoc As DataTable) As DataTable
        Dim i As Integer
        For i = 0 To dtDiemMonhoc.Rows.Count - 1
            If dtDiemMonhoc.Columns.Contains("TBCHP") AndAlso Not dtDiemMonhoc.Rows(i)("TBCHP").ToString = "" Then
                ' CInt on Thang_nhap_diem runs only when the column exists and expects a numeric
                ' value in each such row.
                If dtDiemMonhoc.Columns.Contains("Thang_nhap_diem") AndAlso CInt(dtDiemMonhoc.Rows(i)("Thang_nhap_diem")) = 1000 Then
                    dtDiemMonhoc.Rows(i)("TBCHP") = RoundUp(dtDiemMonhoc.Rows(i)("TBCHP"), 2)
                Else
                    dtDiemMonhoc.Rows(i)("TBCHP") = RoundUp(dtDiemMonhoc.Rows(i)("TBCHP"), QuyChe.TBCHP_lam_tron)
                End If

            End If
            If dtDiemMonhoc.Columns.Contains("TBCMH_KL") AndAlso Not dtDiemMonhoc.Rows(i)("TBCMH_KL").ToString = "" Then dtDiemMonhoc.Rows(i)("TBCMH_KL") = RoundUp(dtDiemMonhoc.Rows(i)("TBCMH_KL"), QuyChe.TBCHP_lam_tron)
            If dtDiemMonhoc.Columns.Contains("TBCMH_Max") AndAlso Not dtDiemMonhoc.Rows(i)("TBCMH_Max").ToString = "" Then dtDiemMonhoc.Rows(i)("TBCMH_Max") = RoundUp(dtDiemMonhoc.Rows(i)("TBCMH_Max"), QuyChe.TBCHP_lam_tron)
            If dtDiemMonhoc.Columns.Contains("TBCHP1") AndAlso Not dtDiemMonhoc.Rows(i)("TBCHP1").ToString = "" Then dtDiemMonhoc.Rows(i)("TBCHP1") = RoundUp(dtDiemMonhoc.Rows(i)("TBCHP1"), QuyChe.TBCHP_lam_tron)
            If dtDiemMonhoc.Columns.Contains("TBCMH_lan1") AndAlso Not dtDiemMonhoc.Rows(i)("TBCMH_lan1").ToString = "" Then dtDiemMonhoc.Rows(i)("TBCMH_lan1") = RoundUp(dtDiemMonhoc.Rows(i)("TBCMH_lan1"), QuyChe.TBCHP_lam_tron)
            If dtDiemMonhoc.Columns.Contains("Diem_so_max") AndAlso Not dtDiemMonhoc.Rows(i)("Diem_so_max").ToString = "" Then dtDiemMonhoc.Rows(i)("Diem_so_max") = RoundUp(dtDiemMonhoc.Rows(i)("Diem_so_max"), 2)
            If dtDiemMonhoc.Columns.Contains("Diem_so") AndAlso Not dtDiemMonhoc.Rows(i)("Diem_so").ToString = "" Then dtDiemMonhoc.Rows(i)("Diem_so") = RoundUp(dtDiemMonhoc.Rows(i)("Diem_so"), 2)
            If dtDiemMonhoc.Columns.Contains("Diem_so_lan1") AndAlso Not dtDiemMonhoc.Rows(i)("Diem_so_lan1").ToString = "" Then dtDiemMonhoc.Rows(i)("Diem_so_lan1") = RoundUp(dtDiemMonhoc.Rows(i)("Diem_so_lan1"), 2)
        Next
        Return dtDiemMonhoc
    End Function
    ''' <summary>
    ''' Returns the Xep_loai of the first band with Tu_diem &lt;= Diem &lt; Den_diem, or an empty
    ''' string when no band matches. Example: with bands 80-90 and 90-100, a score of 90 falls in
    ''' the second, and a score equal to the top Den_diem matches none.
    ''' </summary>
    Private Function Xep_loai_RL(ByVal dtXepLoai As DataTable, ByVal Diem As Double) As String
        Dim i As Integer
        For i = 0 To dtXepLoai.Rows.Count - 1
            If Diem >= dtXepLoai.Rows(i)("Tu_diem").ToString And Diem < dtXepLoai.Rows(i)("Den_diem").ToString Then
                Return dtXepLoai.Rows(i)("Xep_loai").ToString
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Makes an accent-free copy. Đ and đ are replaced first because they are separate letters that
    ''' FormD does not decompose. The string is then decomposed and NonSpacingMark characters are
    ''' dropped, so Trường becomes Truong.
    ''' </summary>
    Public Function RemoveDiacritics(ByVal text As String) As String
        text = text.Replace("Đ", "D")
        text = text.Replace("đ", "d")

        Dim normalizedString As String = text.Normalize(NormalizationForm.FormD)
        Dim stringBuilder As New StringBuilder(text.Length)

        For intCounter As Integer = 0 To normalizedString.Length - 1
            Dim c As Char = normalizedString.Chars(intCounter)
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then
                stringBuilder.Append(c)
            End If
        Next

        Return stringBuilder.ToString()
    End Function
    ' Ultilities 
    Public Function Diem_CapNhat_IDDT_Nganh2(ByVal ID_diem As Integer) As Integer
        ' Returns the DAL's integer result for this ID_diem unchanged.
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Return diemSinhVienDAL.Diem_CapNhat_IDDT_Nganh2(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Diem_CapNhat_IDDT_Nganh1(ByVal ID_diem As Integer) As Integer
        ' Programme-1 counterpart, also a direct DAL call.
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Return diemSinhVienDAL.Diem_CapNhat_IDDT_Nganh1(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Điểm hủy kết quả
    Public Function BangDiemHuyKetQua(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        ' AllowDelete and AllowNew are turned off on the default view while AllowEdit stays on, so
        ' rows bound through it can be edited but not added or removed.
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        dt = diemSinhVienDAL.Load_DiemHuyKetQua(Hoc_ky, Nam_hoc)
        dt.DefaultView.AllowDelete = False
        dt.DefaultView.AllowNew = False
        Return dt

    End Function
    Public Function Diem_CaiThien_KhoiPhuc(ByVal ID_diem As Integer) As Integer
        ' Returns the DAL's integer result for restoring this ID_diem.
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Return diemSinhVienDAL.Diem_CaiThien_KhoiPhuc(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' Điểm xóa
    Public Function BangDiemSinhVienXoa(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        ' The default view is made fully read-only: no edit, insert or delete through it.
        dt = diemSinhVienDAL.Load_DiemXoa(ID_sv, ID_dt)
        dt.DefaultView.AllowDelete = False
        dt.DefaultView.AllowEdit = False
        dt.DefaultView.AllowNew = False
        Return dt

    End Function
    Public Function BangDiemThanhPhanXoa(ByVal ID_diem As Integer) As DataTable
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        ' Same read-only view settings for the component rows of one ID_diem.
        dt = diemSinhVienDAL.Load_DiemThanhPhanXoa(ID_diem)
        dt.DefaultView.AllowDelete = False
        dt.DefaultView.AllowEdit = False
        dt.DefaultView.AllowNew = False
        Return dt

    End Function
    Public Function BangDiemThiXoa(ByVal ID_diem As Integer) As DataTable
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        ' Same read-only view settings for the exam rows of one ID_diem.
        dt = diemSinhVienDAL.Load_DiemThiXoa(ID_diem)
        dt.DefaultView.AllowDelete = False
        dt.DefaultView.AllowEdit = False
        dt.DefaultView.AllowNew = False
        Return dt
    End Function
    Public Function Diem_CaiThien_Xoa(ByVal ID_diem As Integer) As Integer
        ' Returns the DAL's integer result for this ID_diem unchanged.
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        Try
            Return diemSinhVienDAL.Diem_CaiThien_Xoa(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function BangDiemThanhPhan(ByVal ID_diem As Integer) As DataTable
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        ' Unlike the deleted-score tables, this view keeps its default permissions.
        dt = diemSinhVienDAL.BangDiemThanhPhan(ID_diem)
        Return dt
    End Function
    Public Function BangDiemThi(ByVal ID_diem As Integer) As DataTable
        Dim dt As DataTable
        Dim diemSinhVienDAL As New DiemSinhVienDAL
        dt = diemSinhVienDAL.BangDiemThi(ID_diem)
        Return dt
    End Function
    ' Properties
    Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
        Get
            ' Returns the rule set chosen at construction; the parameterless and connection
            ' constructors leave the instance created by the field initializer.
            Return mQC
        End Get
    End Property
    Public ReadOnly Property DiemTongKet() As DiemTongHopSinhVien
        Get
            ' Starts as an empty DiemTongHopSinhVien and is replaced by each score loader except
            ' the second-major one.
            Return mDiemTongKet
        End Get
    End Property
    ''' <summary>
    ''' Setting it changes which unit-specific branches later loaders take; the loaders read both
    ''' the property and mDon_vi_su_dung, which hold the same value.
    ''' </summary>
    Public Property Don_vi_su_dung() As String
        Get
            Return mDon_vi_su_dung
        End Get
        Set(ByVal Value As String)
            mDon_vi_su_dung = Value
        End Set
    End Property
End Class
End Namespace
