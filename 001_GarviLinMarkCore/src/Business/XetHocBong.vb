' Selects scholarship recipients from a class list and saves the result.
' Load_DanhSachSinhVien_XetHocBong can re-aggregate term grades and conduct scores first. It then
' loads the candidate rows and marks each row's eligibility in DuDKXetHB. Each eligible row also
' gets a band and amount from the band list loaded by the constructor, and the view is then
' sorted. XetDuyetHocBong takes that sorted view and accepts rows from the top until a quota by
' count or by money is reached, adjusts the cut at tied scores, and replaces the stored list. The
' quota and amount properties must be set before XetDuyetHocBong; Ghi_chu_xet_hoc_bong is set by
' the loading method and extended by the approval method.
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity
Namespace Business
    Public Class XetHocBong
#Region "Khai bao bien"
        ''' <summary>
        ''' Unit code read from the Don_vi_su_dung parameter; compared with fixed codes to decide
        ''' the bonus-point reset and the removal of allowance recipients.
        ''' </summary>
        Private mDon_vi_su_dung As String = ""
        Private mID_he As Int32 = 0
        Private mUserName As String = ""
        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double

        ''' <summary>
        ''' Band list for this ID_he, filled by Load_XepLoaiHocBong in descending Tu_diem_ht then
        ''' Tu_diem_rl order; only the parameterised constructor fills it.
        ''' </summary>
        Private dsXepLoaiHocBong As New XepLoaiHocBong
        ''' <summary>
        ''' Rules object. ThangDiem_XetHocBong = 0 selects the 10-point columns and any other value
        ''' the 4-point ones; TBCMR_XetHocBong &gt; 0 selects TBCMR columns over TBCHT columns
        ''' throughout the class.
        ''' </summary>
        Public QC As New QuyCheDaoTaoCore
#End Region
#Region "Declare Constructors"
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Don_vi_su_dung is read through the default QC before QC is replaced by the instance for
        ''' ID_he; the bands must be loaded here because XepLoaiHocBong looks them up.
        ''' </summary>
        Public Sub New(ByVal ID_he As Integer, ByVal UserName As String)
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mUserName = UserName
            mID_he = ID_he
            QC = New QuyCheDaoTaoCore(ID_he)
            Load_XepLoaiHocBong(ID_he)
            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub
#End Region

#Region "Xet hoc bong"
        ''' <summary>
        ''' Returns the candidate view in the order that XetDuyetHocBong fills places; when
        ''' Tong_hop_du_lieu is False the stored aggregates are used as they are.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_XetHocBong(ByVal Phuong_an_xet As Integer, ByVal Hoc_ky As Integer, _
                                                         ByVal Nam_hoc As String, _
                                                         ByVal objLop As Lop, Optional ByVal Tong_hop_du_lieu As Boolean = True) As DataView
            Dim xhbDAL As New XetHocBongDAL
            Dim dthDAL As New DiemTongHop(mID_he, mUserName)
            Dim drlDAL As New DiemRenLuyenTongHop(mID_he, mUserName)
            ' Load sinh vien
            Dim dt_sv As DataTable = dthDAL.Load_DanhSachSinhVien_TongHop(objLop)
            If Tong_hop_du_lieu Then
                ' Tong hop diem hoc ky
                dthDAL.TongHopDiemHocKy_XetHocBong(Hoc_ky, Nam_hoc, objLop, False)
                ' Tong hop diem ren luyen 
                drlDAL.TongHopDiemRenLuyenHocKy(dt_sv, objLop, Hoc_ky, Nam_hoc)
            End If
            ' Load danh sach xet hoc bong
            Dim dvDSXHB As DataView = xhbDAL.Load_DanhSachSinhVien_XetHocBong(Phuong_an_xet, Hoc_ky, Nam_hoc, objLop).DefaultView
            For i As Int32 = 0 To dvDSXHB.Count - 1
                ' For every unit except CDYTHT, the bonus-point column is cleared on each row.
                If mDon_vi_su_dung <> "CDYTHT" Then dvDSXHB.Item(i)("Diem_thuong_hoc_bong") = 0
                ' Eligibility is decided before grading; only rows with DuDKXetHB > 0 are graded,
                ' and the others keep the ID_xep_loai_hb they were loaded with.
                DuDieuKienXetHocBong(dvDSXHB.Item(i).Row, QC.ThangDiem_XetHocBong)
                If CDbl(dvDSXHB.Item(i)("DuDKXetHB").ToString) > 0 Then
                    XepLoaiHocBong(dvDSXHB.Item(i).Row)
                End If
            Next

            If QC.ThangDiem_XetHocBong = 0 Then
                If QC.TBCMR_XetHocBong > 0 Then
                    ' After grading, Ma_xep_loai is 1, 2 or 3 for XS, GI and KH, so ascending
                    ' order puts the best band first, then the higher score, then the higher
                    ' conduct total.
                    dvDSXHB.Sort = "Ma_xep_loai, TBCMR10 DESC, Tong_diem_rl DESC"
                    Ghi_chu_xet_hoc_bong = "Xét theo TBCMR10 và tổng điểm rèn luyện"
                Else
                    dvDSXHB.Sort = "Ma_xep_loai, TBCHT10 DESC, Tong_diem_rl DESC"
                    Ghi_chu_xet_hoc_bong = "Xét theo TBCHT10 và tổng điểm rèn luyện"
                End If
            Else
                If QC.TBCMR_XetHocBong > 0 Then
                    dvDSXHB.Sort = "Ma_xep_loai, TBCMR4 DESC, Tong_diem_rl DESC"
                    Ghi_chu_xet_hoc_bong = "Xét theo TBCMR4 và tổng điểm rèn luyện"
                Else
                    dvDSXHB.Sort = "Ma_xep_loai, TBCHT4 DESC, Tong_diem_rl DESC"
                    Ghi_chu_xet_hoc_bong = "Xét theo TBCHT4 và tổng điểm rèn luyện"
                End If
            End If
            Return dvDSXHB
        End Function
        ''' <summary>
        ''' Marks DaXetHB on rows of dvDanhSachHB and saves the accepted rows; the view must already
        ''' be sorted by Load_DanhSachSinhVien_XetHocBong, since acceptance runs from the top down.
        ''' </summary>
        Public Sub XetDuyetHocBong(ByVal Phuong_an_xet As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
                                   ByVal dvDanhSachHB As DataView, ByVal ID_lop_list As String)
            Dim SoXuatThuCong As Integer
            Dim TongTienThucCong As Integer = 0
            Dim TBCHT As Double
            Dim TongDiemRL As Double
            Dim tong_so_xuat_hoc_bong As Integer = dvDanhSachHB.Count
            Dim i As Int32, j As Int32

            ' A percentage overrides So_xuat_hb and is taken of all rows before filtering: 45 rows
            ' at 10 percent gives 4.5, which assignment to the Integer property rounds to 4 (half
            ' to even).
            If Phan_tram_sv > 0 Then
                ' Tính tổng số xuất có thể xét theo phần trăm
                So_xuat_hb = tong_so_xuat_hoc_bong * Phan_tram_sv / 100
            End If

            ' For DHPHENIKAA, students on the allowance list are removed from the view and its
            ' table before any selection.
            If mDon_vi_su_dung = "DHPHENIKAA" Then
                LoaiSVHuongTroCap(Hoc_ky, Nam_hoc, dvDanhSachHB, ID_lop_list)
            End If

            ' Only eligible rows that have a band take part in the rest of the pass.
            dvDanhSachHB.RowFilter = "DuDKXetHB>0 AND ID_xep_loai_hb>0"

            ' Lay_nhieu_hon chooses which side of a tie at the cut is favoured; the note records
            ' this and whether the quota is a count (So_xuat_hb > 0) or an amount.
            If Lay_nhieu_hon Then
                If So_xuat_hb > 0 Then

                    Ghi_chu_xet_hoc_bong = Ghi_chu_xet_hoc_bong + ", lấy nhiều SV hơn theo số xuất"
                Else
                    Ghi_chu_xet_hoc_bong = Ghi_chu_xet_hoc_bong + ", lấy nhiều SV hơn theo số tiền"
                End If

            Else
                If So_xuat_hb > 0 Then
                    Ghi_chu_xet_hoc_bong = Ghi_chu_xet_hoc_bong + ", lấy ít SV hơn theo số xuất"
                Else
                    Ghi_chu_xet_hoc_bong = Ghi_chu_xet_hoc_bong + ", lấy ít SV hơn theo số tiền"
                End If

            End If

            ' Xét hoc bong thu cong
            For i = 0 To dvDanhSachHB.Count - 1
                ' Every filtered row starts as not accepted, so a rerun on the same view does not
                ' keep earlier marks.
                dvDanhSachHB(i)("DaXetHB") = 0 ' Dat tat ca la khong dat truoc
                dvDanhSachHB(i)("Ghi_chu") = Ghi_chu_xet_hoc_bong
            Next
            dvDanhSachHB.RowFilter = "DuDKXetHB>0 AND ID_xep_loai_hb>0"
            ' Counts accepted rows; it is also the position just past the last accepted row, which
            ' the tie pass uses.
            Dim so_sv_cuoi As Int32 = 0
            For i = 0 To dvDanhSachHB.Count - 1
                ' TBCHT and TongDiemRL are overwritten on each iteration, so after the loop they
                ' hold the scores of the row where it stopped.
                If QC.ThangDiem_XetHocBong = 0 Then
                    If QC.TBCMR_XetHocBong > 0 Then
                        TBCHT = dvDanhSachHB(i)("TBCMR10")
                    Else
                        TBCHT = dvDanhSachHB(i)("TBCHT10")
                    End If
                Else
                    If QC.TBCMR_XetHocBong > 0 Then
                        TBCHT = dvDanhSachHB(i)("TBCMR4")
                    Else
                        TBCHT = dvDanhSachHB(i)("TBCHT4")
                    End If


                End If
                TongDiemRL = dvDanhSachHB(i)("Tong_diem_rl")
                ' Count quota: the first So_xuat_hb rows are accepted; with So_xuat_hb = 3, rows 0
                ' to 2 are taken and the loop stops at row 3.
                If So_xuat_hb > 0 Then
                    If SoXuatThuCong < So_xuat_hb Then
                        dvDanhSachHB(i)("DaXetHB") = 1
                        SoXuatThuCong = SoXuatThuCong + 1
                        so_sv_cuoi = so_sv_cuoi + 1
                    Else
                        Exit For
                    End If
                Else
                    ' Amount quota: rows are accepted while the running total plus this row's
                    ' HB_HT stays within So_tien_xet_hoc_bong; the first row that would exceed it
                    ' stops the loop, even if a cheaper row follows. With limit 10 and amounts 4,
                    ' 4, 3, two rows (8) are taken and the loop stops at 11.
                    If TongTienThucCong + CInt(dvDanhSachHB(i)("HB_HT")) <= So_tien_xet_hoc_bong Then
                        dvDanhSachHB(i)("DaXetHB") = 1
                        If dvDanhSachHB(i)("HB_HT").ToString <> "" Then TongTienThucCong += dvDanhSachHB(i)("HB_HT").ToString
                        so_sv_cuoi = so_sv_cuoi + 1
                    Else
                        Exit For
                    End If
                End If
            Next
            ' The tie pass starts at the last accepted row and compares against the kept score
            ' pair. It runs only when the loop stopped at a refused row (so the pair is that
            ' row's), and only if the last accepted row's scores equal it; it ignores Ma_xep_loai.
            If so_sv_cuoi > 0 AndAlso so_sv_cuoi < dvDanhSachHB.Count Then
                If Lay_nhieu_hon Then
                    ' Marks following rows as accepted while their scores equal the kept pair, so
                    ' tied students past the quota are also taken; a quota of 3 with rows 2 and 3
                    ' tied gives 4 accepted.
                    For j = so_sv_cuoi - 1 To dvDanhSachHB.Count - 1
                        If KiemTraSinhVienBangDiemNhau(dvDanhSachHB(j).Row, TBCHT, TongDiemRL) Then
                            dvDanhSachHB(j)("DaXetHB") = 1
                        Else
                            Exit For
                        End If
                    Next
                Else
                    ' Walks back and un-accepts rows tied with the refused row, dropping the whole
                    ' tie group; a quota of 3 with rows 2 and 3 tied leaves 2 accepted.
                    For j = so_sv_cuoi - 1 To 0 Step -1
                        If KiemTraSinhVienBangDiemNhau(dvDanhSachHB(j).Row, TBCHT, TongDiemRL) Then
                            dvDanhSachHB(j)("DaXetHB") = 0
                        Else
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Luu danh sach vao du lieu
            Luu_DanhSach_HocBong(Phuong_an_xet, Hoc_ky, Nam_hoc, dvDanhSachHB, ID_lop_list)
        End Sub
        ''' <summary>
        ''' True when the row's chosen score column and Tong_diem_rl equal the given values; the
        ''' column is chosen by the same rule flags as elsewhere, and each cell is compared through
        ''' its text form.
        ''' </summary>
        Private Function KiemTraSinhVienBangDiemNhau(ByVal dr As DataRow, ByVal TBCHT As Double, ByVal Tong_diem_rl As Double) As Boolean
            If QC.ThangDiem_XetHocBong = 0 Then
                If QC.TBCMR_XetHocBong > 0 Then
                    ' xet diem trung binh mon rèn luyện
                    If TBCHT = dr("TBCMR10").ToString AndAlso Tong_diem_rl = dr("Tong_diem_rl").ToString Then Return True
                Else
                    If TBCHT = dr("TBCHT10").ToString AndAlso Tong_diem_rl = dr("Tong_diem_rl").ToString Then Return True
                End If
            Else
                If QC.TBCMR_XetHocBong > 0 Then
                    ' xet diem trung binh mon rèn luyện
                    If TBCHT = dr("TBCMR4").ToString AndAlso Tong_diem_rl = dr("Tong_diem_rl").ToString Then Return True
                Else
                    If TBCHT = dr("TBCHT4").ToString AndAlso Tong_diem_rl = dr("Tong_diem_rl").ToString Then Return True
                End If

            End If
            Return False
        End Function

        ''' <summary>
        ''' Sets DuDKXetHB to 1 only when there is no disciplinary entry, no failed course by any of
        ''' the three counts, and the average meets the threshold (TBCHT10 &gt;= 7 or TBCHT4 &gt;=
        ''' 2.5); this check always uses TBCHT, even when ranking uses TBCMR.
        ''' </summary>
        Private Sub DuDieuKienXetHocBong(ByVal dr As DataRow, ByVal Thang_diem_xet As Integer)
            dr("DuDKXetHB") = 0
            If dr("Xu_ly_ky_luat").ToString = "" _
             AndAlso CInt(dr("Tong_so_mon_khong_dat_tbchp").ToString) = 0 _
             AndAlso CInt(dr("Tong_so_mon_khong_dat_thi").ToString) = 0 _
             AndAlso CInt(dr("Tong_so_mon_khong_dat_kiem_tra").ToString) = 0 Then
                If Thang_diem_xet = 0 Then
                    If CDbl(dr("TBCHT10").ToString) >= 7 Then dr("DuDKXetHB") = 1
                Else
                    If CDbl(dr("TBCHT4").ToString) >= 2.5 Then dr("DuDKXetHB") = 1
                End If
                ' Credit minimum applies only when set: with So_tin_chi_xet = 15, a row with 14
                ' credits loses eligibility.
                If So_tin_chi_xet > 0 AndAlso CDbl(dr("Tong_so_hoc_trinh")) < So_tin_chi_xet Then dr("DuDKXetHB") = 0
            End If
        End Sub
        ''' <summary>
        ''' Writes the matching band into ID_xep_loai_hb, Ma_xep_loai, Xep_loai_HB and HB_HT; when
        ''' no band matches it clears them and returns False.
        ''' </summary>
        Private Function XepLoaiHocBong(ByVal dr As DataRow) As Boolean
            Dim xlhb As New XepLoaiHocBong

            ' Tim xep loai hoc bong theo diem thi, tich luy va diem ren luyen
            Dim sotien As Int32
            Dim Tu_diem_ht As Double, Tu_diem_ht4 As Double
            Dim Tong_diem_rl As Double
            ' An empty conduct total is read as 0.
            If dr("Tong_diem_rl").ToString <> "" Then Tong_diem_rl = dr("Tong_diem_rl")

            If QC.ThangDiem_XetHocBong = 0 Then
                If QC.TBCMR_XetHocBong > 0 Then
                    Tu_diem_ht = dr("TBCMR10")
                Else
                    Tu_diem_ht = dr("TBCHT10")
                End If

                xlhb = dsXepLoaiHocBong.XepLoaiHocBongThang10(Tu_diem_ht, Tong_diem_rl)
            Else
                If QC.TBCMR_XetHocBong > 0 Then
                    Tu_diem_ht4 = dr("TBCMR4")
                Else
                    Tu_diem_ht4 = dr("TBCHT4")
                End If


                xlhb = dsXepLoaiHocBong.XepLoaiHocBongThang4(Tu_diem_ht4, Tong_diem_rl)
            End If
            If xlhb.ID_xep_loai_hb > 0 Then
                dr("ID_xep_loai_hb") = xlhb.ID_xep_loai_hb
                ' XS, GI and KH become 1, 2 and 3 so that an ascending sort on Ma_xep_loai ranks
                ' the best band first.
                dr("Ma_xep_loai") = xlhb.Ma_xep_loai.Replace("XS", "1").Replace("GI", "2").Replace("KH", "3")
                dr("Xep_loai_HB") = xlhb.Ten_xep_loai
                dr("HB_HT") = xlhb.So_tien
                ' A nonzero per-band amount from the properties overrides the table amount;
                ' SoTienHocBong accepts both letter and digit codes and sees the digits here.
                sotien = SoTienHocBong(dr, Xs_so_tien, Gioi_so_tien, Kha_so_tien)
                If sotien > 0 Then
                    dr("HB_HT") = sotien
                End If
                Return True
            Else
                dr("ID_xep_loai_hb") = 0
                dr("Ma_xep_loai") = ""
                dr("Xep_loai_HB") = ""
                dr("HB_HT") = 0
                Return False
            End If
        End Function
        Private Function SoTienHocBong(ByVal dr As DataRow, _
                                       ByVal Xs_so_tien As Integer, _
                                       ByVal Gioi_so_tien As Integer, _
                                       ByVal Kha_so_tien As Integer) As Integer
            ' Any other code gives 0, which leaves the table amount in place.
            Select Case dr("Ma_xep_loai").ToString.ToUpper
                Case "KH", "3"
                    Return Kha_so_tien
                Case "GI", "2"
                    Return Gioi_so_tien
                Case "XS", "1"
                    Return Xs_so_tien
                Case Else
                    Return 0
            End Select
        End Function
        Private Sub LoaiSVHuongTroCap(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
                                      ByVal dvDanhSachHB As DataView, ByVal ID_lop_list As String)
            Dim dtDSTroCap As DataTable = DanhSach_TroCap(Hoc_ky, Nam_hoc, ID_lop_list)
            ' Iterates backwards so that deleting a row does not shift rows not yet visited.
            For i As Int32 = dvDanhSachHB.Count - 1 To 0 Step -1
                For j As Int32 = 0 To dtDSTroCap.Rows.Count - 1
                    If dvDanhSachHB.Item(i)("ID_sv").ToString = dtDSTroCap.Rows(j)("ID_sv").ToString Then
                        dvDanhSachHB.Item(i).Delete()
                        Exit For
                    End If
                Next
            Next
            ' AcceptChanges removes the deleted rows from the table, so they take no further part
            ' in selection or saving.
            dvDanhSachHB.Table.AcceptChanges()
        End Sub

        Private Sub Load_XepLoaiHocBong(ByVal ID_he As Integer)
            Dim objDAL As New XetHocBongDAL
            Dim dv As DataView = objDAL.Load_XepLoaiHocBong.DefaultView
            ' Keeps only bands for this ID_he, highest thresholds first; the band lookup relies on
            ' this list.
            dv.RowFilter = "ID_he=" & ID_he.ToString
            dv.Sort = "Tu_diem_ht DESC, Tu_diem_rl DESC"
            For i As Int32 = 0 To dv.Count - 1
                Dim xlhb As New XepLoaiHocBong
                xlhb.ID_xep_loai_hb = dv.Item(i)("ID_xep_loai_hb")
                xlhb.Ma_xep_loai = dv.Item(i)("Ma_xep_loai")
                ' Thresholds are rounded to two decimals.
                xlhb.Tu_diem_ht = Math.Round(dv.Item(i)("Tu_diem_ht"), 2)
                xlhb.Tu_diem_ht4 = Math.Round(dv.Item(i)("Tu_diem_ht4"), 2)
                xlhb.Tu_diem_rl = Math.Round(dv.Item(i)("Tu_diem_rl"), 2)
                xlhb.Ten_xep_loai = dv.Item(i)("Ten_xep_loai")
                xlhb.So_tien = dv.Item(i)("So_tien")
                dsXepLoaiHocBong.Add(xlhb)
            Next
        End Sub
        Private Function DanhSach_TroCap(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_lops As String) As DataTable
            Try
                Dim objDAL As New XetHocBongDAL
                Dim dt As DataTable = objDAL.Load_DanhSachTroCap_List(Hoc_ky, Nam_hoc, ID_lops)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Sub Luu_DanhSach_HocBong(ByVal Phuong_an_xet As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, _
                                         ByVal dvDanhSachHB As DataView, ByVal ID_lop_list As String)
            Dim objDAL As New XetHocBongDAL
            ' Existing records for this option, term, year and class list are deleted first, so
            ' saving replaces rather than adds.
            objDAL.Delete_DanhSachHocBong(Phuong_an_xet, Hoc_ky, Nam_hoc, ID_lop_list)
            For i As Integer = 0 To dvDanhSachHB.Count - 1
                ' Iterates the view as filtered by XetDuyetHocBong and inserts only rows with
                ' DaXetHB set; ID_phan_bo is always 0.
                If dvDanhSachHB.Item(i)("DaXetHB") Then
                    Dim obj As New DanhSachHocBong
                    obj.ID_sv = dvDanhSachHB.Item(i)("ID_sv")
                    obj.ID_phan_bo = 0
                    obj.ID_xep_loai_hb = dvDanhSachHB.Item(i)("ID_xep_loai_hb")
                    ' Empty amounts are saved as 0.
                    obj.HB_HT = IIf(dvDanhSachHB.Item(i)("HB_HT").ToString = "", 0, dvDanhSachHB.Item(i)("HB_HT"))
                    obj.HB_CS = IIf(dvDanhSachHB.Item(i)("HB_CS").ToString = "", 0, dvDanhSachHB.Item(i)("HB_CS"))
                    obj.Hoc_ky = Hoc_ky
                    obj.Nam_hoc = Nam_hoc
                    obj.Phuong_an_xet = Phuong_an_xet
                    obj.Ghi_chu = Ghi_chu_xet_hoc_bong
                    objDAL.Insert_DanhSachHocBong(obj)
                End If
            Next
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Inputs to XetDuyetHocBong: tie handling, count or percentage quota, money quota, minimum
        ''' credits for eligibility, and per-band amounts that override the table.
        ''' </summary>
        Public Property Lay_nhieu_hon As Boolean = False
        Public Property So_xuat_hb As Integer
        Public Property Phan_tram_sv As Double
        Public Property So_tien_xet_hoc_bong As Integer
        Public Property So_tin_chi_xet As Double
        Public Property So_tin_chi As Integer
        Public Property Xs_so_tien As Integer
        Public Property Gioi_so_tien As Integer
        Public Property Kha_so_tien As Integer
        Public Property Ghi_chu_xet_hoc_bong As String
#End Region

    End Class
End Namespace
