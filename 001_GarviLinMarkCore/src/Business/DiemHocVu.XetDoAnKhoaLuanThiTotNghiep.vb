' Sorts each student of a class into one of three result lists (thesis/project, graduation exam,
' or not eligible) and lets a user move a student between those lists afterwards. The main method
' first loads, in bulk, the class's student list, conduct point totals, debt lists, course grades
' and curriculum. It then walks the students in row order, aggregating each student's grades and
' testing the thesis conditions before falling back to the exam conditions. Thesis places are
' capped by a percentage quota counted in loop order, so earlier rows take places first. The three
' move methods rebuild a result record from a row of an existing list, delete the student from the
' source lists and insert it into the target list.
Imports System.Data.SqlClient
Imports GarviLin.DataAccess
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.DataAccess
Imports GarviLin.MarkCore.CalcObject
Imports GarviLin.Machine
Imports System.Data

Namespace Business

    Partial Public Class DiemHocVu
        ''' <summary>
        ''' Xét danh sách sinh viên đủ điều kiện làm đồ án/khóa luận tốt nghiệp hoặc thi tốt nghiệp
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' CreateDate 28/11/2012
        ''' </remarks>
        Public Function XetDieuKienKhoaLuanThiTotNghiep(ByVal Nam_hoc As String, ByVal Lan_xet As Integer,
                                                        ByVal Hoc_ky_xet_diem As Integer, ByVal Nam_hoc_xet_diem As String,
                                                        ByVal objLop As Entity.Lop,
                                                        ByVal DieuKienDoAnKhoaLuan As DoAnKhoaLuan,
                                                        ByVal DieuKienThiTotNghiep As ThiTotNghiep,
                                                        ByVal UserName As String) As Boolean

            ' Both aggregators are built from the class's ID_he and the user; tongHop_dulieu
            ' serves every bulk load below and the per-student grade aggregation inside the loop.
            Dim tongHop_dulieu As New DiemTongHop(objLop.ID_he, UserName)
            Dim tonghopDRL As New DiemRenLuyenTongHop(objLop.ID_he, UserName)

            Dim diemRL As Double
            Dim dtTongHopDRL As DataTable

            Dim dtDanhSachSinhVien As DataTable
            Dim dtNoGiayTo As DataTable
            Dim dtNoHocPhi As DataTable
            Dim dtNoKhac As DataTable
            Dim dtDiemMonHoc As DataTable
            Dim dtChuongTrinhDaoTao As DataTable
            Dim strNoLuanVan As String = ""
            Dim strNoChungChi As String
            Dim strNoHocPhan_DiemThiLai As String
            Dim strNoGiayTo As String
            Dim strNoHocPhi As String
            Dim strNoKhac As String


            Dim dicKetQuaXet As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim strNam_hoc_ket_thuc As String
            Dim strNam_hoc_bat_dau As String
            Dim so_nam_hoc_cho_phep As Integer
            Dim So_ky_duoc_phep_hoc_lai_trong_ctdt As Integer
            Dim Ky_thu_xet As Integer = 0
            Dim saveDBTime As TimeSpan
            Dim saveProcessTime As TimeSpan
            ' dtStart marks the start of the loading phase; it is restarted once loading ends so
            ' loading and processing are timed separately.
            Dim dtStart As DateTime = Now
            Dim MonHoc As DiemMonHoc
            Dim dtHocPhan_ThiLai_HocLai As DataView
            Dim dtNo_chung_chi As DataTable
            Dim So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao As Double
            ' The quota is fixed before the loop, while the counter grows only when a thesis
            ' record is actually inserted.
            Dim So_sv_toi_da_lam_do_an As Integer = 0
            Dim So_sv_da_lam_do_an As Integer = 0

            Dim chi_tiet_diem_mon_hoc As Boolean = False

            Dim dtNoChungChi As DataTable
            Dim strNoHocPhan As String = ""
            Dim dtDANH_SACH_HOC_PHAN_XET_DA_KLTN_TN_Save As DataTable = New DataTable

            Dim So_ky_da_hoc As Integer
            ' For the "CTBP" unit only, a full-course grade aggregation for the class runs before
            ' any data is read.
            If Don_vi_su_dung = "CTBP" Then
                tongHop_dulieu.TongHopDiemToanKhoa(objLop)
            End If

            ' The student list is read before the Delete call for the same class, so the loop
            ' works on the rows obtained first.
            dtDanhSachSinhVien = tongHop_dulieu.Load_DanhSachSinhVien_TongHop_XetDA_ThiTN(objLop)
            tongHop_dulieu.Delete_DanhSachSinhVien_TongHop_XetDA_ThiTN(objLop)
            ' These start as empty tables so that a debt lookup finds nothing when its list is not
            ' loaded.
            dtTongHopDRL = New DataTable
            dtNoChungChi = New DataTable
            dtNoGiayTo = New DataTable
            dtNoHocPhi = New DataTable
            dtNoKhac = New DataTable

            ' Conduct totaling works on a copy, which leaves the loop's row set untouched; the
            ' copy is later filtered by ID_sv to read Tong_diem_RL.
            dtTongHopDRL = dtDanhSachSinhVien.Copy

            'Tổng hợp điểm rèn luyện
            tonghopDRL.TongHopDiemRenLuyenToanKhoa(dtTongHopDRL, objLop, chi_tiet_diem_mon_hoc, dtDANH_SACH_HOC_PHAN_XET_DA_KLTN_TN_Save)
            ' Certificate debts are always loaded, but they are consulted only in the "DHDAINAM"
            ' branch with mID_he 31.
            dtNoChungChi = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoChungChi(objLop, 1)
            dtNoGiayTo = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoGiayTo(objLop)
            ' Fee debts are loaded only when either condition set demands no fee debt; the
            ' per-student fee checks are gated by the same flags, so the empty table is not read
            ' otherwise.
            If DieuKienThiTotNghiep.Khong_no_hoc_phi_thi_tot_nghiep Or DieuKienDoAnKhoaLuan.Khong_no_hoc_phi_do_an_khoa_luan Then
                dtNoHocPhi = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoHocPhi(objLop)
            End If
            If DieuKienThiTotNghiep.Khong_no_khac_thi_tot_nghiep Or DieuKienDoAnKhoaLuan.Khong_no_khac_do_an_khoa_luan Then
                dtNoKhac = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoKhac(objLop)
            End If

            ' One table holds the whole course's grades for all students; each iteration narrows
            ' it through DefaultView.RowFilter.
            dtDiemMonHoc = tongHop_dulieu.Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, QC.Tinh_diem_cai_thien)
            dtChuongTrinhDaoTao = tongHop_dulieu.Load_ChuongTrinhDaoTao_XetTotNghiep(ID_dv, objLop)




            ' The view stays empty unless the unit is "DHCNDA" or "CDDTWHD", and it is read only
            ' under that same unit test.
            dtHocPhan_ThiLai_HocLai = New DataView

            'Dùng cho luận văn so the ha,thi tốt nghiệp
            If Don_vi_su_dung = "DHCNDA" Or Don_vi_su_dung = "CDDTWHD" Then
                MonHoc = New DiemMonHoc(objLop.ID_he)
                dtHocPhan_ThiLai_HocLai = MonHoc.Load_DanhSachHocPhan_ThiLai_HocLai_ChiTietNhieuMon(objLop, False, 0, False, False, False)

            End If
            ' Loading time ends here; everything after this point counts as processing time.
            saveDBTime = Now - dtStart
            dtStart = Now
            ' Quota is the percentage of the class size, rounded by CInt to the nearest even
            ' integer on a tie: 30% of 45 students is 13.5, which becomes 14. A result of 0
            ' switches the quota off.
            So_sv_toi_da_lam_do_an = CInt(DieuKienDoAnKhoaLuan.Phan_tram_sv_lam_do_an * dtDanhSachSinhVien.Rows.Count / 100)
            ' The flag is set before the loop, so it is already in place on tongHop_dulieu for
            ' every per-student call made during the loop.
            If Not DieuKienDoAnKhoaLuan.Khong_tinh_NoHP_khong_tinhTBC_do_an_khoa_luan Or Not DieuKienThiTotNghiep.Khong_tinh_NoHP_khong_tinhTBC_thi_tot_nghiep Then
                tongHop_dulieu.mTinh_no_mon_chung_chi_xet_luan_van = True
            End If


            ' Variables declared above the loop carry over between iterations, so per-student
            ' counters and messages are reset at the top of each pass.
            For Each drDanhSachXetTotNghiep As DataRow In dtDanhSachSinhVien.Rows
                Dim drv As DanhSachXetDoAnKhoaLuan = New DanhSachXetDoAnKhoaLuan
                Dim objDiemTongHopSinhVien As New DiemTongHopSinhVien
                So_ky_da_hoc = 0
                strNoHocPhan = ""
                So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao = 0
                ' Only courses with a positive So_hoc_trinh count, for this student and this
                ' ID_dt; the IDs are concatenated directly into the filter expression.
                dtDiemMonHoc.DefaultView.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & drDanhSachXetTotNghiep("ID_sv").ToString & " AND ID_dt=" & drDanhSachXetTotNghiep("ID_dt").ToString

                'Công thức tính có dư an toàn để nếu có khác biệt bên data
                If Hoc_ky_xet_diem > 0 And Nam_hoc_xet_diem <> "" Then
                    ' Academic years are compared as strings, so a course counts when its
                    ' Nam_hoc_hp sorts at or before the scoring year.
                    dtDiemMonHoc.DefaultView.RowFilter = dtDiemMonHoc.DefaultView.RowFilter & " AND ((Hoc_ky_hp=" & Hoc_ky_xet_diem.ToString & " AND Nam_hoc_hp='" & Nam_hoc_xet_diem & "') OR Nam_hoc_hp<='" & Nam_hoc_xet_diem & "')"
                End If

                ' The aggregate is taken from the filtered view, so only rows passing the filters
                ' above feed TBCHT10, TBCHT4 and the retake and re-exam totals.
                objDiemTongHopSinhVien = tongHop_dulieu.TongHopDiemSinhVien(dtDiemMonHoc.DefaultView, 0, False, "", True, 0, Nothing, False)

                dtTongHopDRL.DefaultView.RowFilter = "ID_sv=" & drDanhSachXetTotNghiep("ID_sv").ToString
                If dtTongHopDRL.DefaultView.Count > 0 Then
                    ' The first matching row's Tong_diem_RL is taken as the conduct score; a
                    ' student missing from the copy scores 0.
                    diemRL = dtTongHopDRL.DefaultView(0)("Tong_diem_RL")
                Else
                    diemRL = 0
                End If

                Ky_thu_xet = ConvertKy_thu(drDanhSachXetTotNghiep("Nien_khoa").ToString, Nam_hoc_xet_diem, Hoc_ky_xet_diem)
                ' So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao is reset to 0 each pass and
                ' is then handed to both eligibility checks along with this result.
                strNoLuanVan = KiemTraHocPhanChuaTichLuyXetLuanVan(CInt(drDanhSachXetTotNghiep("ID_sv").ToString), CInt(drDanhSachXetTotNghiep("ID_dt").ToString), dtDiemMonHoc, dtChuongTrinhDaoTao, Ky_thu_xet, So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao)

                If strNoLuanVan <> "" Then
                    ' The text is appended with a "; " separator even when the existing list is
                    ' empty, unlike the re-exam text below, which avoids a leading separator.
                    objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoLuanVan
                End If

                If Don_vi_su_dung = "DHCNDA" Or Don_vi_su_dung = "CDDTWHD" Then
                    strNoHocPhan_DiemThiLai = ""
                    ' The same unit test as the load above guards this call, so the view is
                    ' populated whenever it is read here.
                    strNoHocPhan_DiemThiLai = KiemTraHocPhanDiemDiemThiChuaDat(CInt(drDanhSachXetTotNghiep("ID_sv").ToString), dtHocPhan_ThiLai_HocLai)
                    If strNoHocPhan_DiemThiLai <> "" Then
                        If objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan <> "" Then
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoHocPhan_DiemThiLai
                        Else
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = strNoHocPhan_DiemThiLai
                        End If
                    End If
                End If


                ' An empty So_ky_hoc leaves So_ky_da_hoc at 0, which switches off the study-time
                ' check in the exam phase.
                If drDanhSachXetTotNghiep("So_ky_hoc").ToString <> "" Then
                    So_ky_da_hoc = drDanhSachXetTotNghiep("So_ky_hoc")
                End If


                strNam_hoc_bat_dau = drDanhSachXetTotNghiep("Nam_hoc_dau").ToString
                strNam_hoc_ket_thuc = Left(Nam_hoc_xet_diem, 4)

                If strNam_hoc_bat_dau <> "" And strNam_hoc_ket_thuc <> "" Then
                    ' Allowed years is the scoring year's first four characters minus the start
                    ' year's, plus one. For example, years four apart give 5, and 10 terms at the next step.
                    ' CInt throws if either prefix is not a number.
                    So_nam_hoc_cho_phep = CInt(Left(strNam_hoc_ket_thuc, 4)) - CInt(Left(strNam_hoc_bat_dau, 4)) + 1
                Else
                    ' With either year missing, one year is assumed, giving 2 terms below.
                    So_nam_hoc_cho_phep = 1
                End If

                ' Two terms per academic year.
                So_ky_duoc_phep_hoc_lai_trong_ctdt = So_nam_hoc_cho_phep * 2

                ' The record is filled once and reused for whichever list the student ends up in;
                ' only Dieu_kien_xet, Du_lieu_xet and Ly_do are set later.
                drv.ID_sv = drDanhSachXetTotNghiep("ID_sv")
                drv.Lan_xet = Lan_xet
                drv.Nam_hoc = Nam_hoc
                drv.TBCHT10 = objDiemTongHopSinhVien.TBCHT10
                drv.ID_xep_loai10 = objDiemTongHopSinhVien.ID_xep_loai10
                drv.TBCHT4 = objDiemTongHopSinhVien.TBCHT4
                drv.ID_xep_loai4 = objDiemTongHopSinhVien.ID_xep_loai4
                drv.CreateUserName = UserName
                ' Outstanding courses and credits combine retakes and re-exams.
                drv.So_mon_no = objDiemTongHopSinhVien.Tong_so_mon_hoc_lai + objDiemTongHopSinhVien.Tong_so_mon_thi_lai
                drv.So_hoc_trinh_no = objDiemTongHopSinhVien.Tong_so_hoc_trinh_hoc_lai + objDiemTongHopSinhVien.Tong_so_hoc_trinh_thi_lai
                drv.Ghi_chu = objDiemTongHopSinhVien.Ghi_chu

                ' The returned dictionary carries Ket_qua_xet, Dieu_kien_xet and Du_lieu_xet; a
                ' Ket_qua_xet of 1 means the student qualifies for a thesis.
                dicKetQuaXet = DuDieuKienDoAnKhoaLuan(objDiemTongHopSinhVien, diemRL, DieuKienDoAnKhoaLuan, So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao)
                If Don_vi_su_dung = "DHDAINAM" And mID_he = 31 Then
                    ' The expired-certificate list is reloaded for every student with today's
                    ' date.
                    dtNo_chung_chi = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(objLop, Now.Date)
                    strNoChungChi = KiemTraNoChungChi(drDanhSachXetTotNghiep("ID_sv").ToString, CInt(drDanhSachXetTotNghiep("ID_dt").ToString), dtNoChungChi, dtNo_chung_chi)
                    ' In this branch the document check runs regardless of
                    ' Khong_no_giay_to_do_an_khoa_luan, so when that flag is also set the same
                    ' document debt can be appended a second time.
                    strNoGiayTo = KiemTraNoGiayTo(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoGiayTo)
                    If strNoChungChi <> "" Then
                        ' Values are stored as strings, so 0 becomes "0"; the comparison with 1
                        ' below relies on implicit conversion of the string to a number.
                        dicKetQuaXet("Ket_qua_xet") = 0
                        objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoChungChi
                    End If

                    If strNoGiayTo <> "" Then
                        dicKetQuaXet("Ket_qua_xet") = 0
                        objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoGiayTo
                    End If


                End If


                ' Each flag-gated debt check works the same way: a non-empty message forces the
                ' result to 0 and appends the message to the student's reasons.
                If DieuKienDoAnKhoaLuan.Khong_no_giay_to_do_an_khoa_luan Then
                    strNoGiayTo = KiemTraNoGiayTo(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoGiayTo)
                    If strNoGiayTo <> "" Then
                        dicKetQuaXet("Ket_qua_xet") = 0
                        objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoGiayTo
                    End If
                End If
                If DieuKienDoAnKhoaLuan.Khong_no_hoc_phi_do_an_khoa_luan Then
                    strNoHocPhi = KiemTraNoHocPhi(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoHocPhi)
                    If strNoHocPhi <> "" Then
                        dicKetQuaXet("Ket_qua_xet") = 0
                        objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoHocPhi
                    End If
                End If
                If DieuKienDoAnKhoaLuan.Khong_no_khac_do_an_khoa_luan Then
                    strNoKhac = KiemTraNoKhac(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoKhac)
                    If strNoKhac <> "" Then
                        dicKetQuaXet("Ket_qua_xet") = 0
                        objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoKhac
                    End If
                End If
                'Add 29/11/2013
                If DieuKienDoAnKhoaLuan.TBCHP > 0 Then
                    ' This replaces the credit and year filter set earlier; it is restored on the
                    ' next pass. With TBCHP 5, any course of the student at 4.5 makes the count
                    ' positive and the thesis result 0.
                    dtDiemMonHoc.DefaultView.RowFilter = "ID_sv= " & drDanhSachXetTotNghiep("ID_sv").ToString & " AND ID_dt=" & drDanhSachXetTotNghiep("ID_dt").ToString & " AND TBCHP<" & DieuKienDoAnKhoaLuan.TBCHP.ToString
                    If dtDiemMonHoc.DefaultView.Count > 0 Then
                        strNoHocPhan = "Không đạt điểm tất cả các học phần từ điểm " & DieuKienDoAnKhoaLuan.TBCHP.ToString
                        dicKetQuaXet("Ket_qua_xet") = 0
                    End If
                End If
                ' With a quota of 14, the first 14 students in row order who pass are inserted;
                ' every later student falls through to the exam check even if otherwise eligible.
                If So_sv_toi_da_lam_do_an > 0 Then
                    If So_sv_da_lam_do_an >= So_sv_toi_da_lam_do_an Then
                        dicKetQuaXet("Ket_qua_xet") = 0
                    End If
                End If

                ' Only 1 counts as a thesis pass; any other value sends the student to the exam
                ' evaluation.
                If dicKetQuaXet("Ket_qua_xet") = 1 Then
                    drv.Dieu_kien_xet = dicKetQuaXet("Dieu_kien_xet")
                    drv.Du_lieu_xet = dicKetQuaXet("Du_lieu_xet")
                    Insert_DanhSachLuanVan(drv)
                    So_sv_da_lam_do_an = So_sv_da_lam_do_an + 1
                Else
                    ' The exam check returns a fresh dictionary, so failures recorded in the
                    ' thesis phase do not carry over into its result; the exam phase reruns its
                    ' own debt checks. A Ket_qua_xet of 2 means exam eligible.
                    dicKetQuaXet = DuDieuKienThiTotNghiep(objDiemTongHopSinhVien, DieuKienThiTotNghiep, So_mon_tieu_luan_da_dat_trong_chuong_trinh_dao_tao)
                    ' This repeats the thesis-phase certificate and document checks against the
                    ' new result.
                    If Don_vi_su_dung = "DHDAINAM" And mID_he = 31 Then
                        dtNo_chung_chi = tongHop_dulieu.DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(objLop, Now.Date)
                        strNoChungChi = KiemTraNoChungChi(drDanhSachXetTotNghiep("ID_sv").ToString, CInt(drDanhSachXetTotNghiep("ID_dt").ToString), dtNoChungChi, dtNo_chung_chi)
                        strNoGiayTo = KiemTraNoGiayTo(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoGiayTo)
                        If strNoChungChi <> "" Then
                            dicKetQuaXet("Ket_qua_xet") = 0
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoChungChi
                        End If

                        If strNoGiayTo <> "" Then
                            dicKetQuaXet("Ket_qua_xet") = 0
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoGiayTo
                        End If
                    End If

                    If DieuKienThiTotNghiep.Khong_no_giay_to_thi_tot_nghiep Then
                        strNoGiayTo = KiemTraNoGiayTo(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoGiayTo)
                        If strNoGiayTo <> "" Then
                            dicKetQuaXet("Ket_qua_xet") = 0
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoGiayTo
                        End If
                    End If
                    If DieuKienThiTotNghiep.Khong_no_hoc_phi_thi_tot_nghiep Then
                        strNoHocPhi = KiemTraNoHocPhi(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoHocPhi)
                        If strNoHocPhi <> "" Then
                            dicKetQuaXet("Ket_qua_xet") = 0
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoHocPhi
                        End If
                    End If
                    If DieuKienThiTotNghiep.Khong_no_khac_thi_tot_nghiep Then
                        strNoKhac = KiemTraNoKhac(drDanhSachXetTotNghiep("ID_sv").ToString, dtNoKhac)
                        If strNoKhac <> "" Then
                            dicKetQuaXet("Ket_qua_xet") = 0
                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; " & strNoKhac
                        End If
                    End If

                    ' The time check applies only when the option is non-zero and a term count was
                    ' recorded for the student.
                    If DieuKienThiTotNghiep.Khong_vuot_thoi_gian_hoc_thi_tot_nghiep <> 0 AndAlso So_ky_da_hoc > 0 Then

                        ' The message quotes So_ky_da_hoc, not the computed allowance.
                        If So_ky_duoc_phep_hoc_lai_trong_ctdt > So_ky_da_hoc Then

                            dicKetQuaXet("Ket_qua_xet") = 0

                            objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan & "; Đã quá thời gian học theo quy định CTĐT tối đa là " & So_ky_da_hoc.ToString & " kỳ"
                        End If
                    End If


                    drv.Dieu_kien_xet = dicKetQuaXet("Dieu_kien_xet")
                    drv.Du_lieu_xet = dicKetQuaXet("Du_lieu_xet")

                    ' A value of 2 places the student on the exam list; anything else goes to the
                    ' not-eligible list with the collected reasons.
                    If dicKetQuaXet("Ket_qua_xet") = 2 Then
                        Insert_DanhSachThiTotNghiep(drv)
                    Else
                        drv.Ly_do = objDiemTongHopSinhVien.Danh_sach_hoc_phan_no_xet_luanvan
                        ' The TBCHP message is set only during the thesis phase, but it reaches a
                        ' stored reason only here, on the not-eligible path.
                        If strNoHocPhan <> "" Then drv.Ly_do = drv.Ly_do & "; " & strNoHocPhan
                        Insert_DanhSachNoTotNghiep(drv)
                    End If


                End If

            Next
            ' Both phase durations are added to running totals kept on the object, so repeated
            ' calls accumulate.
            saveProcessTime = Now - dtStart
            mTotalSeconds_Database += saveDBTime.TotalSeconds
            mTotalSeconds_Process += saveProcessTime.TotalSeconds

            ' The method returns True whenever it finishes; failures surface only as exceptions.
            Return True
        End Function
        ''' <summary>
        ''' Moves a student from the exam or not-eligible lists to the thesis list, rebuilding the
        ''' record from dr, which must carry ID_sv, TBCHT10, ID_xep_loai10, TBCHT4, ID_xep_loai4,
        ''' Dieu_kien_xet and Du_lieu_xet.
        ''' </summary>
        Public Function RemoveFromThiTotNghiepToDoAnKhoaLuan(ByVal dr As DataRow, ByVal Nam_hoc As String, ByVal Lan_xet As Integer, ByVal UserName As String) As Boolean
            Try
                Dim drv As DanhSachXetDoAnKhoaLuan = New DanhSachXetDoAnKhoaLuan

                drv.ID_sv = dr("ID_sv")
                drv.Lan_xet = Lan_xet
                drv.Nam_hoc = Nam_hoc

                drv.TBCHT10 = dr("TBCHT10")
                drv.ID_xep_loai10 = dr("ID_xep_loai10")
                drv.TBCHT4 = dr("TBCHT4")
                drv.ID_xep_loai4 = dr("ID_xep_loai4")
                drv.Dieu_kien_xet = dr("Dieu_kien_xet")
                drv.Du_lieu_xet = dr("Du_lieu_xet")
                ' Ghi_chu records that the student was moved by a user.
                drv.Ghi_chu = "Người dùng chuyển từ thi tốt nghiệp sang làm đồ án/khóa luận"
                drv.CreateUserName = UserName
                ' Both deletes run before the insert; an exception from any call reaches the
                ' caller after the earlier calls have already run.
                Delete_DanhSachThiTotNghiep(dr("ID_sv"))
                Delete_DanhSachNoTotNghiep(dr("ID_sv"))
                Insert_DanhSachLuanVan(drv)
                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Moves a student from the thesis list to the exam list; unlike the other moves, it leaves
        ''' the not-eligible list untouched.
        ''' </summary>
        Public Function RemoveFromDoAnKhoaLuanToThiTotNghiep(ByVal dr As DataRow, ByVal Nam_hoc As String, ByVal Lan_xet As Integer, ByVal UserName As String) As Boolean
            Try
                Dim drv As DanhSachXetDoAnKhoaLuan = New DanhSachXetDoAnKhoaLuan
                drv.ID_sv = dr("ID_sv")
                drv.Lan_xet = Lan_xet
                drv.Nam_hoc = Nam_hoc

                drv.TBCHT10 = dr("TBCHT10")
                drv.ID_xep_loai10 = dr("ID_xep_loai10")
                drv.TBCHT4 = dr("TBCHT4")
                drv.ID_xep_loai4 = dr("ID_xep_loai4")
                drv.Dieu_kien_xet = dr("Dieu_kien_xet")
                drv.Du_lieu_xet = dr("Du_lieu_xet")
                drv.Ghi_chu = "Người dùng chuyển từ làm đồ án/khóa luận sang thi tốt nghiệp"
                drv.CreateUserName = UserName
                ' The thesis entry is deleted before the exam entry is inserted.
                Delete_DanhSachLuanVan(dr("ID_sv"))
                Insert_DanhSachThiTotNghiep(drv)
                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Moves a student from the thesis list to the not-eligible list, also removing any exam
        ''' entry for the same ID_sv.
        ''' </summary>
        Public Function RemoveFromDoAnKhoaLuanToNoThiTotNghiep(ByVal dr As DataRow, ByVal Nam_hoc As String, ByVal Lan_xet As Integer, ByVal UserName As String) As Boolean
            Try
                Dim drv As DanhSachXetDoAnKhoaLuan = New DanhSachXetDoAnKhoaLuan
                drv.ID_sv = dr("ID_sv")
                drv.Lan_xet = Lan_xet
                drv.Nam_hoc = Nam_hoc

                drv.TBCHT10 = dr("TBCHT10")
                drv.ID_xep_loai10 = dr("ID_xep_loai10")
                drv.TBCHT4 = dr("TBCHT4")
                drv.ID_xep_loai4 = dr("ID_xep_loai4")
                drv.Dieu_kien_xet = dr("Dieu_kien_xet")
                drv.Du_lieu_xet = dr("Du_lieu_xet")
                ' Here the text goes into Ly_do rather than Ghi_chu, because the not-eligible list
                ' stores its reason in Ly_do.
                drv.Ly_do = "Người dùng chuyển từ làm đồ án/khóa luận sang thi tốt nghiệp"
                drv.CreateUserName = UserName
                ' Both deletes precede the insert, so the student ends up on the not-eligible list
                ' alone.
                Delete_DanhSachLuanVan(dr("ID_sv"))
                Delete_DanhSachThiTotNghiep(dr("ID_sv"))
                Insert_DanhSachNoTotNghiep(drv)
                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
