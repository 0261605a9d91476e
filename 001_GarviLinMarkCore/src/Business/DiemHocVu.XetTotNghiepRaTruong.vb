' Runs the graduation review for a class or a second-major group and stores one graduation record
' per student. It also holds helpers that add result columns to a student table and count owed
' credits, plus thin loaders that return DiemHocVu_DAL tables as views. The review first clears
' earlier results for the same scope. It then loads the student list, the lists of outstanding
' items, discipline records, course scores, bonus points and the curriculum, plus extra data for
' some institutions chosen by Don_vi_su_dung. Next it walks the students: it aggregates scores,
' computes the graduation average, checks eligibility, ranks on the 4- or 10-point scale with
' downgrades, and inserts the record. Shared state read here includes ID_dv, QC, Don_vi_su_dung
' and mUserName, and two timing totals are accumulated on the instance.
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.Machine.DBManager.SqlClient
Imports GarviLin.MarkCore.Entity

Namespace Business
 Partial Public Class DiemHocVu

    ''' <summary>
    ''' Nganh_xet_tot_nghiep = 1 reviews the main program keyed by objLop; any other value reviews
    ''' the second major keyed by objNganh2.dsID_dt, although discipline, bonus points,
    ''' thesis-revision and institution-specific data are still loaded by objLop. It returns True
    ''' once every student has been inserted, and otherwise throws.
    ''' </summary>
    Public Function XetTotNghiepRaTruong(ByVal objLop As Entity.Lop _
               , ByVal objNganh2 As Entity.Lop _
               , ByVal Nganh_xet_tot_nghiep As Integer _
               , ByVal UserName As String _
               , ByVal Lan_thu As Integer _
               , ByVal Nam_hoc As String _
               , ByVal Ngay_quyet_dinh_xet_tn As Date) As Boolean
        Dim dtChungChiHetHieuLuc As DataTable = Nothing
        Dim dtNoGiayTo As DataTable = Nothing
        Dim dtNoHocPhi As DataTable = Nothing
        Dim dvDangKyXetTotNghiep As DataView = Nothing
        Dim objDiemTongHop As DiemTongHop
        Dim Diem_thuong As Double
        Dim dtChuongTrinhDaoTao, dtKyLuat, dtNoChungChi, dtNoSuaChuaLuanVan, dtDanhSachSinhVien, dtDiem, dtDiemThuong As DataTable
        Dim dvThiLai, dvThiLaiLyThuyet, dvThiLaiThucHanh As DataView
        Dim Muc_ky_luat As Integer
        Dim Nam_hoc_cuoi, Ly_do As String
        Dim dtStart As Date
        Dim tsDatabase, tsProcess As TimeSpan
        Try
            objDiemTongHop = New DiemTongHop
            dvThiLaiLyThuyet = New DataView
            dvThiLaiThucHanh = New DataView
            dvThiLai = New DataView
            Nam_hoc_cuoi = ""
            Ly_do = ""
            Muc_ky_luat = 0
            Diem_thuong = 0
            dtStart = Now
            ' Derives the final academic year from the last four characters of the cohort span,
            ' e.g. "2016-2020" gives "2019-2020". An empty value, or one of four characters or
            ' fewer, leaves it as "", and non-numeric trailing characters make CInt throw.
            If Not (objLop.Nien_khoa = "" OrElse objLop.Nien_khoa.Length <= 4) Then
                Nam_hoc_cuoi = (CInt(Right(objLop.Nien_khoa, 4)) - 1).ToString & "-" & CInt(Right(objLop.Nien_khoa, 4)).ToString
            End If
            ' The delete runs before the reload, so running the review again for the same scope
            ' replaces the earlier results instead of duplicating them. Only the main-program
            ' branch loads the missing-documents list; for the second major it stays Nothing.
            If Nganh_xet_tot_nghiep = 1 Then
                objDiemTongHop.Delete_DanhSachSinhVienXetTotNghiep(objLop, Nganh_xet_tot_nghiep)
                dtDanhSachSinhVien = objDiemTongHop.DanhSachSinhVienXetTotNghiep(objLop, Nganh_xet_tot_nghiep)
                dtNoChungChi = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoChungChi(objLop, Nganh_xet_tot_nghiep)
                dtNoGiayTo = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoGiayTo(objLop)
                dtNoSuaChuaLuanVan = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoSuaChuaLuanVan(objLop, Nam_hoc)
            Else
                objDiemTongHop.Delete_DanhSachSinhVienXetTotNghiepNganh2(objNganh2.dsID_dt, Nganh_xet_tot_nghiep)
                dtDanhSachSinhVien = objDiemTongHop.DanhSachSinhVienXetTotNghiepNganh2(objNganh2.dsID_dt, Nganh_xet_tot_nghiep)
                dtNoChungChi = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoChungChiNganh2(objNganh2.dsID_dt, Nganh_xet_tot_nghiep)
                dtNoSuaChuaLuanVan = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoSuaChuaLuanVan(objLop, Nam_hoc)
            End If
            dtKyLuat = objDiemTongHop.Load_KyLuatLop(objLop.dsID_lop)
            If Nganh_xet_tot_nghiep = 1 Then
                ' The instance is rebuilt with the training system and user. The list queries
                ' above ran on the parameterless instance, while every later call, including the
                ' per-student aggregation, uses this one.
                objDiemTongHop = New DiemTongHop(objLop.ID_he, UserName)
                dtDiem = objDiemTongHop.Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
            Else
                objDiemTongHop = New DiemTongHop(objNganh2.ID_he, UserName)
                dtDiem = objDiemTongHop.Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objNganh2, QC.Tinh_diem_cai_thien)
            End If
            dtDiemThuong = objDiemTongHop.Load_DanhSachSinhVien_DiemThuongToanKhoa(objLop)
            If Nganh_xet_tot_nghiep = 1 Then
                dtChuongTrinhDaoTao = objDiemTongHop.Load_ChuongTrinhDaoTao_XetTotNghiep(ID_dv, objLop)
            Else
                dtChuongTrinhDaoTao = objDiemTongHop.Load_ChuongTrinhDaoTao_XetTotNghiep_Nganh2(ID_dv, objNganh2)
            End If
            ' Only the matching institution fills these extras. All others keep
            ' dtChungChiHetHieuLuc, dvDangKyXetTotNghiep and dtNoHocPhi as Nothing, and the three
            ' retake views as the empty DataViews created above, and they are passed on in that
            ' state.
            Select Case Don_vi_su_dung
                Case "DHDAINAM"
                    dtChungChiHetHieuLuc = objDiemTongHop.DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(objLop, Ngay_quyet_dinh_xet_tn)
                Case "DHSPHN"
                    dvDangKyXetTotNghiep = objDiemTongHop.DanhSachSinhVienDangKyXetTotNghiep(objLop, Nganh_xet_tot_nghiep, Nam_hoc, Lan_thu).DefaultView
                    dtNoHocPhi = objDiemTongHop.TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(objLop.dsID_lop)
                Case "HVCTQGHCM"
                    Dim objDiemRenLuyen As New DiemRenLuyenTongHop
                    Dim dtDiemRenLuyen As New DataTable
                    objDiemRenLuyen.TongHopDiemRenLuyenToanKhoa(dtDanhSachSinhVien, objLop, True, dtDiemRenLuyen)
                Case "HVYDHCTVN", "CDYTHT"
                    Dim objDiemMonHoc As New DiemMonHoc(objLop.ID_he)
                    dvThiLaiLyThuyet = objDiemMonHoc.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(objLop, False, 0, True, False, False)
                    dvThiLaiThucHanh = objDiemMonHoc.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(objLop, False, 0, False, True, True)
                Case "DHCNDA", "CDDTWHD", "CDCNHT"
                    Dim objDiemMonHoc As New DiemMonHoc(objLop.ID_he)
                    dvThiLai = objDiemMonHoc.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(objLop, False, 0, False, False, False)
            End Select
            ' tsDatabase covers all the loading above, and dtStart is reset so that tsProcess
            ' times only the per-student loop.
            tsDatabase = Now - dtStart
            dtStart = Now
            For Each dr As DataRow In dtDanhSachSinhVien.Rows
                Dim objDiemSV As New Entity.DiemTongHopSinhVien
                Dim objTotNghiep As New Entity.DanhSachTotNghiep
                Dim objXepHang As New Entity.XepHangTotNghiep
                Dim objXepHang10 As New Entity.XepHangTotNghiepThangDiem10
                ' The shared DefaultView filter is reassigned for each student, so the institution
                ' clauses below must append after this line. For example, ID_sv 15 and ID_dt 3
                ' give "Ghi_chu_hp<>'HU' AND ID_sv=15 AND ID_dt=3".
                dtDiem.DefaultView.RowFilter = "Ghi_chu_hp<>'HU' AND ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
                Select Case Don_vi_su_dung
                    Case "DHLDXH"
                        ' For this institution an elective counts only with TBCHP of at least 4,
                        ' while compulsory courses always count.
                        dtDiem.DefaultView.RowFilter &= " AND ((Tu_chon=1 AND TBCHP>=4) OR (Tu_chon=0))"
                    Case "HVNG"
                        ' Keeps only top-level courses (ID_mon_cha = 0).
                        dtDiem.DefaultView.RowFilter &= " AND ID_mon_cha=0"
                End Select
                ' Uses the first bonus row for the student. Without a row the bonus is reset to 0,
                ' so no value carries over from the previous student.
                dtDiemThuong.DefaultView.RowFilter = "ID_sv=" & dr("ID_sv").ToString
                If dtDiemThuong.DefaultView.Count > 0 Then
                    Diem_thuong = CDbl(dtDiemThuong.DefaultView(0)("Diem").ToString)
                Else
                    Diem_thuong = 0
                End If
                dtDiem.DefaultView.Sort = "Ten_mon"
                ' Aggregates the student's filtered, name-sorted scores, passing the final
                ' academic year and the bonus. The IDs and user on the result are set afterwards
                ' from the list row and the instance.
                objDiemSV = objDiemTongHop.TongHopDiemSinhVien(dtDiem.DefaultView, 0, False, Nam_hoc_cuoi, True, Diem_thuong, Nothing, False)
                objDiemSV.ID_sv = CInt(dr("ID_sv"))
                objDiemSV.ID_dt = CInt(dr("ID_dt"))
                objDiemSV.UserName = mUserName
                ' The graduation averages on this record (TBCHT_Tot_nghiep for the 4-point scale,
                ' TBCHT_Tot_nghiep10 for the 10-point scale) drive the ranking below.
                objTotNghiep = TinhDiemTotNghiep(objDiemSV)
                ' Ly_do collects the reasons the student fails to qualify; an empty string means
                ' eligible, which is tested later to set Trang_thai.
                Ly_do = XetDieuKienTotNghiepRaTruong(dr, objDiemSV, dtDiem, dtChuongTrinhDaoTao, dtNoChungChi, dtKyLuat, dtNoSuaChuaLuanVan, dvDangKyXetTotNghiep, dtNoGiayTo, dtNoHocPhi, dtChungChiHetHieuLuc)
                ' Some institutions add their own failed-course reasons, joined with "; ". For
                ' example, an existing "A" and a new "B" become "A; B", and a lone "B" is taken as
                ' is.
                Select Case Don_vi_su_dung
                    Case "HVYDHCTVN", "CDYTHT"
                        Dim Ly_do_ly_thuyet_thuc_hanh As String = ""
                        Ly_do_ly_thuyet_thuc_hanh = KiemTraHocPhanDiemLythuyetVaThuchanhChuaDat(CInt(dr("ID_sv").ToString), dvThiLaiLyThuyet, dvThiLaiThucHanh)
                        If Ly_do_ly_thuyet_thuc_hanh <> "" Then
                            If Ly_do <> "" Then
                                Ly_do = Ly_do & "; " & Ly_do_ly_thuyet_thuc_hanh
                            Else
                                Ly_do = Ly_do_ly_thuyet_thuc_hanh
                            End If
                        End If
                    Case "CDCNHT", "DHCNDA", "CDDTWHD"
                        Dim Ly_do_diem_thi As String = ""
                        Ly_do_diem_thi = KiemTraHocPhanDiemDiemThiChuaDat(CInt(dr("ID_sv").ToString), dvThiLai)
                        If Ly_do_diem_thi <> "" Then
                            If Ly_do <> "" Then
                                Ly_do = Ly_do & "; " & Ly_do_diem_thi
                            Else
                                Ly_do = Ly_do_diem_thi
                            End If
                        End If
                End Select
                ' The highest discipline level goes into the downgrade inputs together with the
                ' retake percentages and counts. The key strings must match what the downgrade
                ' methods read.
                Muc_ky_luat = MucKyLuatCaoNhat(dtKyLuat, objDiemSV.ID_sv)
                Dim dicHaBac As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
                dicHaBac.Add("Muc_xu_ly_ky_luat", Muc_ky_luat)
                dicHaBac.Add("Phan_tram_hoc_lai_xet_tot_nghiep", objDiemSV.Phan_tram_hoc_lai_xet_tot_nghiep)
                dicHaBac.Add("Phan_tram_thi_lai_xet_tot_nghiep", objDiemSV.Phan_tram_thi_lai_xet_tot_nghiep)
                dicHaBac.Add("SoMon_ThiLai_HocLai_Hatotnghiep", objDiemSV.SoMon_ThiLai_HocLai_Hatotnghiep)
                dicHaBac.Add("Tong_so_mon_hoc_diem_D", objDiemSV.Tong_so_mon_hoc_diem_D)
                ' QC.Xep_loai_tot_nghiep_theo_thang_diem = 0 ranks on the 4-point average; any
                ' other value ranks on the 10-point average.
                If QC.Xep_loai_tot_nghiep_theo_thang_diem = 0 Then
                    objXepHang = XepHangTotNghiepThang4(objTotNghiep.TBCHT_Tot_nghiep)
                    ' The note is cleared before any downgrade, so it only carries what the
                    ' downgrade methods below write.
                    objXepHang.Ghi_chu = ""
                    If objXepHang.Xep_hang_co_ha_bac Then objXepHang = HaBacXepHangTotNghiepThang4(objXepHang, dicHaBac)
                    ' For these two institutions under Quy_che 41 or 42, retakes of graduation
                    ' subjects cap the rank. One retake caps it at Khá, and two or more cap it at
                    ' Trung bình.
                    If (Don_vi_su_dung = "CDYTHT" Or Don_vi_su_dung = "CDDLHN") AndAlso objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai > 0 AndAlso (QC.Quy_che = 41 Or QC.Quy_che = 42) Then
                        If objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = 1 Then
                            objXepHang = XepHangTotNghiepThang4LoaiKha(objTotNghiep.TBCHT_Tot_nghiep, objXepHang)
                        Else
                            objXepHang = XepHangTotNghiepThang4LoaiTrungBinh(objTotNghiep.TBCHT_Tot_nghiep, objXepHang)
                        End If
                    End If
                    objTotNghiep.ID_xep_loai = objXepHang.ID_xep_hang
                    objTotNghiep.Xep_loai_tot_nghiep = objXepHang.Xep_hang
                    objTotNghiep.Xep_loai_tot_nghiep_en = objXepHang.Xep_hang_En
                    objTotNghiep.Ly_do = objXepHang.Ghi_chu
                Else
                    ' The 10-point path mirrors the 4-point one, but its retake cap applies only
                    ' to CDYTHT. It passes explicit limits (3 and 5) and does not set the English
                    ' rank name.
                    objXepHang10 = XepHangTotNghiepThang10(objTotNghiep.TBCHT_Tot_nghiep10)
                    objXepHang10.Ghi_chu = ""
                    If objXepHang10.Xep_hang_co_ha_bac Then objXepHang10 = HaBacXepHangTotNghiepThang10(objXepHang10, dicHaBac)
                    If Don_vi_su_dung = "CDYTHT" AndAlso objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai > 0 AndAlso (QC.Quy_che = 41 Or QC.Quy_che = 42) Then
                        If objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = 1 Then
                            objXepHang10 = XepHangTotNghiepThang10LoaiKha(objTotNghiep.TBCHT_Tot_nghiep10, objXepHang10, 3)
                        Else
                            objXepHang10 = XepHangTotNghiepThang10LoaiTrungBinh(objTotNghiep.TBCHT_Tot_nghiep10, objXepHang10, 5)
                        End If
                    End If
                    ' Under Quy_che 91 or 92, with the downgrade flag on, this runs after the
                    ' block above and can override it. One retake uses the Khá cap, two use the
                    ' Trung bình khá cap, and more than two use the Trung bình cap, each with its
                    ' limit from QC and a fixed explanatory note.
                    If objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai > 0 AndAlso QC.Ha_bac_tot_nghiep_mon_tot_nghiep = 1 AndAlso (QC.Quy_che = 91 Or QC.Quy_che = 92) Then
                        If objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = 1 Then
                            objXepHang10 = XepHangTotNghiepThang10LoaiKha(objTotNghiep.TBCHT_Tot_nghiep10, objXepHang10, QC.Ha_bac_tot_nghiep_no01_mon_tot_nghiep)
                            objXepHang10.Ghi_chu = "Hạ bậc tốt nghiệp áp dụng Có 01 môn thi tốt nghiệp phải thi lại một lần thì xếp loại tốt nghiệp cao nhất là loại khá"
                        ElseIf objDiemSV.So_lan_thi_lai_mon_tot_nghiep_ha_xep_loai = 2 Then
                            objXepHang10 = XepHangTotNghiepThang10LoaiTrungBinhKha(objTotNghiep.TBCHT_Tot_nghiep10, objXepHang10, QC.Ha_bac_tot_nghiep_no02_mon_tot_nghiep)
                            objXepHang10.Ghi_chu = "Hạ bậc tốt nghiệp áp dụng Có 02 môn thi tốt nghiệp phải thi lại một lần hoặc có một môn thi tốt nghiệp phải thi lại hai lần hoặc bảo vệ lại chuyên đề, khóa luận tốt nghiệp thì xếp loại tốt nghiệp cao nhất là trung bình khá"
                        Else
                            objXepHang10 = XepHangTotNghiepThang10LoaiTrungBinh(objTotNghiep.TBCHT_Tot_nghiep10, objXepHang10, QC.Ha_bac_tot_nghiep_no03_mon_tot_nghiep)
                            objXepHang10.Ghi_chu = "Hạ bậc tốt nghiệp áp dụng Có lớn hơn 2 môn thi tốt nghiệp phải thi lại một lần hoặc có một môn thi tốt nghiệp phải thi lại hai lần hoặc bảo vệ lại chuyên đề, khóa luận tốt nghiệp thì xếp loại tốt nghiệp cao nhất là trung bình khá"
                        End If
                    End If
                    objTotNghiep.ID_xep_loai = objXepHang10.ID_xep_hang
                    objTotNghiep.Xep_loai_tot_nghiep = objXepHang10.Xep_hang
                    objTotNghiep.Ly_do = objXepHang10.Ghi_chu
                End If
                ' An eligible student gets Trang_thai 1 and keeps the ranking note. Otherwise
                ' Trang_thai is 0 and Ly_do is replaced by the eligibility reasons, discarding the
                ' ranking note.
                If Ly_do = "" Then
                    objTotNghiep.Trang_thai = 1
                Else
                    objTotNghiep.Trang_thai = 0
                    objTotNghiep.Ly_do = Ly_do
                End If
                objTotNghiep.Lan_thu = Lan_thu
                objTotNghiep.Nam_hoc = Nam_hoc
                objTotNghiep.Nganh = Nganh_xet_tot_nghiep
                objTotNghiep.Phan_tram_thi_lai = objDiemSV.Phan_tram_thi_lai_xet_tot_nghiep
                ' Each student's record is inserted inside the loop as soon as it is built.
                Insert_DanhSachTotNghiep(objTotNghiep)
            Next
            tsProcess = Now - dtStart
            ' The totals are added to instance counters rather than reset, so repeated reviews on
            ' the same object sum their timings.
            mTotalSeconds_Database += tsDatabase.TotalSeconds
            mTotalSeconds_Process += tsProcess.TotalSeconds
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds the score, credit, reason, warning and review-data columns only where they are absent,
    ''' so calling it again on the same table changes nothing.
    ''' </summary>
    Private Sub Add_Columns(ByVal dtDanhSachSinhVien As DataTable)
        If Not dtDanhSachSinhVien.Columns.Contains("TBCTL") Then
            dtDanhSachSinhVien.Columns.Add("TBCTL", GetType(Double))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("TBCTK") Then
            dtDanhSachSinhVien.Columns.Add("TBCTK", GetType(Double))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("TBC_ky_xet") Then
            dtDanhSachSinhVien.Columns.Add("TBC_ky_xet", GetType(Double))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Tong_so_tin_dang_ky") Then
            dtDanhSachSinhVien.Columns.Add("Tong_so_tin_dang_ky", GetType(Double))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Tong_so_tin_chi_no") Then
            dtDanhSachSinhVien.Columns.Add("Tong_so_tin_chi_no", GetType(Double))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Nam_dao_tao") Then
            dtDanhSachSinhVien.Columns.Add("Nam_dao_tao", GetType(Integer))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Ly_do") Then
            dtDanhSachSinhVien.Columns.Add("Ly_do", GetType(String))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Canh_bao_dang_ky_hoc") Then
            dtDanhSachSinhVien.Columns.Add("Canh_bao_dang_ky_hoc", GetType(Boolean))
        End If
        If Not dtDanhSachSinhVien.Columns.Contains("Du_lieu_xet") Then
            dtDanhSachSinhVien.Columns.Add("Du_lieu_xet", GetType(String))
        End If
    End Sub
    ''' <summary>
    ''' Sums So_hoc_trinh over rows whose TBCHP is below the pass mark for that row's course kind.
    ''' For example, with a pass mark of 5, rows of (4.5, 3 credits) and (6, 2 credits) give 3.
    ''' </summary>
    Private Function TinhSoTinChiNoTrongKy(ByVal dvDiemHocPhan As DataView) As Double
        Dim So_tin_chi_no As Double
        Const Diem_first As Integer = 0
        Dim diem_ht_dat As Double
        For i As Integer = Diem_first To dvDiemHocPhan.Count - 1
            ' The flag column's text is converted implicitly to Boolean, so it must hold a value
            ' that converts. The certificate threshold comes from QuyChe, while the other two come
            ' from QC.
            If dvDiemHocPhan.Table.Columns.Contains("Mon_chung_chi") AndAlso dvDiemHocPhan(i)("Mon_chung_chi").ToString Then
                diem_ht_dat = QuyChe.Diem_hoc_phan_dat_chung_chi
            ElseIf dvDiemHocPhan.Table.Columns.Contains("Mon_chuyen_nganh") AndAlso dvDiemHocPhan(i)("Mon_chuyen_nganh").ToString Then
                diem_ht_dat = QC.Diem_hoc_phan_dat_chuyen_nganh
            Else
                diem_ht_dat = QC.Diem_hoc_phan_dat
            End If
            ' A zero threshold for certificate or major courses falls back to the general pass
            ' mark, so an unset special mark never counts every course as passed.
            If diem_ht_dat = 0 Then
                diem_ht_dat = QC.Diem_hoc_phan_dat
            End If
            If CDbl(dvDiemHocPhan(i)("TBCHP")) < diem_ht_dat Then
                So_tin_chi_no += CDbl(dvDiemHocPhan(i)("So_hoc_trinh"))
            End If
        Next
        Return So_tin_chi_no
    End Function

#Region "Business_Canh_bao_hoc_tap"

    ''' <summary>
    ''' Lập danh sách sinh viên hoc yeu
    ''' </summary>
    Public Function Load_DanhSachSinhVien_CanhBaoHocTap_TinChi(ByVal objLop As Entity.Lop) As DataView

        ' The DAL loads the warning list for the unit ID_dv and class, and callers receive its
        ' DefaultView rather than the table.
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DanhSach_SinhVien_CanhBao(ID_dv, objLop)

        Return dt.DefaultView
    End Function
    ''' <summary>
    ''' Lập danh sách sinh viên buộc thôi học tín chỉ
    ''' </summary>
    Public Function Load_DanhSachSinhVien_BuocThoiHoc_TinChi(ByVal objLop As Entity.Lop) As DataView

        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        ' Same pass-through pattern as the warning list: one DAL call filtered by ID_dv and the
        ' class, returned as a view.
        dt = objDAL.Load_DanhSachSinhVien_BuocThoiHoc_TinChi(ID_dv, objLop)

        Return dt.DefaultView

    End Function

    ''' <summary>
    ''' The academic-year loaders below each build a fresh DAL, pass ID_dv, the academic year and
    ''' the class, and return the table's DefaultView without further processing.
    ''' </summary>
    Public Function Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe(ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DanhSachTongHop_HocTiep_NgungHoc_ThoiHoc_NienChe(ID_dv, Nam_hoc, objLop)
        Return dt.DefaultView
    End Function

    Public Function Load_DanhSachSinhVien_HocTiep_NienChe(ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DanhSachSinhVien_HocTiep_NienChe(ID_dv, Nam_hoc, objLop)
        Return dt.DefaultView
    End Function

    Public Function Load_DanhSachSinhVien_NgungHoc_NienChe(ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DanhSachSinhVien_NgungHoc_NienChe(ID_dv, Nam_hoc, objLop)
        Return dt.DefaultView
    End Function
    Public Function Load_DanhSachSinhVien_ThoiHoc_NienChe(ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DanhSachSinhVien_ThoiHoc_NienChe(ID_dv, Nam_hoc, objLop)
        Return dt.DefaultView
    End Function
    ''' <summary>
    ''' Returns term scores for both majors of the class for the given term and academic year.
    ''' </summary>
    Public Function Load_DiemHocKy_Nganh1VaNganh2(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DiemHocKy_Nganh1VaNganh2(ID_dv, Hoc_ky, Nam_hoc, objLop)
        Return dt.DefaultView
    End Function
    ''' <summary>
    ''' Takes the current and the previous term (term number plus academic year), which the DAL uses
    ''' together for consecutive-term second-major scores.
    ''' </summary>
    Public Function Load_DiemHocKy_LienTiep_Nganh2(ByVal Hoc_ky As Integer _
               , ByVal Nam_hoc As String _
               , ByVal Hoc_ky_cu As Integer _
               , ByVal Nam_hoc_cu As String _
               , ByVal objLop As Entity.Lop) As DataView
        Dim objDAL As New DiemHocVu_DAL
        Dim dt As System.Data.DataTable
        dt = objDAL.Load_DiemHocKy_LienTiep_Nganh2(ID_dv, Hoc_ky, Nam_hoc, Hoc_ky_cu, Nam_hoc_cu, objLop)
        Return dt.DefaultView
    End Function

    ''' <summary>
    ''' Load ds sinh viên học ngành 2 khoa chính quy
    ''' </summary>
    Public Function Load_DanhSachSinhVienNganh2_List(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim objDAL As New DiemHocVu_DAL

            ' Unlike the other loaders this returns the DataTable itself, and it does not pass
            ' ID_dv.
            Return objDAL.Load_DanhSachSinhVienNganh2_List(objLop)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
