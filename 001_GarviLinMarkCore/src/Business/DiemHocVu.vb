' Builds academic-standing lists from per-student score data: learning warnings and forced
' withdrawal under credit rules, and suspension or withdrawal under year-based rules and for
' second-major students. Each routine loads a student list and score tables once, then re-points a
' shared DataView.RowFilter at one student at a time and hands the filtered rows to
' DiemTongHop.TongHopDiemSinhVien or a rule method. The results are either written back into the
' student rows and returned as a view filtered to rows with a reason, or saved with
' Delete_/Insert_XetLenLopDanhSach. The (ID_he, UserName) constructor must be used for the rule
' object and lookup tables to be set up, because the parameterless one skips all Load_ calls.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.CalcEngine
Namespace Business
    Partial Public Class DiemHocVu
#Region "Khai báo biến"

        ''' <summary>
        ''' Filled from the Don_vi_su_dung setting at construction; XetBuocThoiHocTinChi tests it
        ''' for a substring to decide whether extra registration data is loaded.
        ''' </summary>
        Private mDon_vi_su_dung As String = ""
        Private mID_he As Integer = 0
        Private mUserName As String = ""
        ''' <summary>
        ''' Replaced in the two-argument constructor by an instance built for the given ID_he; its
        ''' Quy_che value picks the rule branch in XetNgungHocThoiHocNienChe.
        ''' </summary>
        Private QC As New QuyCheDaoTaoCore
        ''' <summary>
        ''' Passed to every Load_ call in this file as the fixed unit key.
        ''' </summary>
        Private ID_dv As String = "P1"
        Private mDieuKienDoAnKhoaLuan As DoAnKhoaLuan
        Private mDieuKienThiTotNghiep As ThiTotNghiep
        Private dsXepLoaiChungChi As New GarviLin.MarkCore.Entity.XepLoaiChungChi
        Private dsDiemQuyDoi As New GarviLin.MarkCore.Entity.DiemQuyDoi
        Private dsXepHangTotNghiep As New GarviLin.MarkCore.Entity.XepHangTotNghiep
        Private dsXepHangTotNghiepThangDiem10 As New GarviLin.MarkCore.Entity.XepHangTotNghiepThangDiem10
        Private dsXepHangNamDaoTao As New GarviLin.MarkCore.Entity.XepHangNamDaoTao

        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double
        ''' <summary>
        ''' Kept at class level, so it is shared across students and calls. It is overwritten only
        ''' when a student row has both So_tin_chi and a positive So_nam_dao_tao; otherwise the
        ''' earlier value stays.
        ''' </summary>
        Private mSo_tin_chi_trung_binh_nam As Double = 0
#End Region

#Region "Init"
        Public Sub New()
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString

            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub

        Public Sub New(ByVal ID_he As Integer, ByVal UserName As String)

            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mUserName = UserName
            mID_he = ID_he
            ' The rule object is rebuilt here before the lookup tables load, so they follow this
            ' ID_he instead of the default instance created at field initialization.
            QC = New QuyCheDaoTaoCore(ID_he)
            Load_XepLoaiChungChi()
            Load_DiemQuyDoi()
            Load_XepHangTotNghiep()
            Load_XepHangTotNghiepThangDiem10()
            Load_XepHangNamDaoTao()
            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub
#End Region

#Region "Properties"
        Public Property Don_vi_su_dung() As String
            Get
                Return mDon_vi_su_dung
            End Get
            Set(ByVal value As String)
                mDon_vi_su_dung = value
            End Set
        End Property
        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return QC
            End Get
        End Property
#End Region

#Region "Các hàm kết xuất điểm học vụ online"


#Region "Xét cảnh báo"

        ''' <summary>
        ''' Returns the students who get a learning warning for one semester, or Nothing after
        ''' showing a message if any step throws.
        ''' </summary>
        Public Function XetCanhBaoHocTapTinChi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataView
            Dim Ma_sv As String = ""
            Try

                Dim dsTongHop As New DiemTongHop(mID_he, mUserName)
                Dim dicThongHop_ToanKhoa As IDictionary(Of String, DiemTongHopSinhVien) = New Dictionary(Of String, DiemTongHopSinhVien)
                Dim dicDuLieuXet As IDictionary(Of String, String) = New Dictionary(Of String, String)
                Dim Dem_khong_tinh As Integer = 0
                ' The student list, the whole-course scores and the semester scores are each
                ' loaded once; the loop below only changes filters on them.
                Dim dtSinhVien As DataTable = Load_DanhSach_SinhVien_XetHocVu(Hoc_ky, Nam_hoc, ID_dv, objLop)
                Add_Columns(dtSinhVien)
                Dim dtBangDiem_ToanKhoa As DataTable = Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao(ID_dv, objLop)
                Dim dtBangDiem_HocKy As DataTable = Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)

                For Each drSV As DataRow In dtSinhVien.Rows
                    Dim dsSV As New DiemTongHopSinhVien


                    Dim Nam_hoc_dau As String = drSV("Nam_hoc_dau").ToString
                    Dim Nam_hoc_xet_ky As String = Nam_hoc
                    Dim So_nam_dao_tao As Integer
                    Dim Hoc_ky_hien_tai As Integer
                    ' Rows with an empty Nam_hoc_dau are skipped without being counted, so they
                    ' never get a reason and are not reported at the end.
                    If Nam_hoc_dau <> "" And Nam_hoc_xet_ky <> "" Then

                        'Kiểm tra xem năm cuối là 0 hay "", thì lấy năm hiện tại trong khóa đào tạo
                        So_nam_dao_tao = CInt(Left(Nam_hoc_xet_ky, 4)) - CInt(Left(Nam_hoc_dau, 4)) + 1
                        ' Only reached when Nam_hoc starts one year before Nam_hoc_dau. Otherwise,
                        ' for example, Nam_hoc_dau "2021-2022" and Nam_hoc "2023-2024" give 3
                        ' years, and the current semester is 5 for Hoc_ky 1 or 6 for Hoc_ky 2.
                        If So_nam_dao_tao = 0 Then
                            So_nam_dao_tao = 1
                            If Hoc_ky = 1 Then
                                Hoc_ky_hien_tai = 1
                            Else
                                Hoc_ky_hien_tai = 2
                            End If
                        Else
                            If Hoc_ky = 1 Then
                                Hoc_ky_hien_tai = So_nam_dao_tao * 2 - 1
                            Else
                                Hoc_ky_hien_tai = So_nam_dao_tao * 2
                            End If
                        End If

                        If drSV("ID_dt").ToString <> "" Then

                            ' Cumulative filter: every semester of earlier years plus semesters up
                            ' to Hoc_ky in Nam_hoc. It drops rows flagged Khong_tinh_TBCHT, rows
                            ' with Ghi_chu_hp 'P' and rows with no credits. The year comparison is
                            ' a string comparison, so it relies on year labels starting with the
                            ' four-digit start year.
                            dtBangDiem_ToanKhoa.DefaultView.RowFilter = "Khong_tinh_TBCHT=0" & _
                            " AND Ghi_chu_hp<>'P' AND So_hoc_trinh>0 AND ID_sv=" & drSV("ID_sv").ToString _
                            & " AND ID_dt=" & drSV("ID_dt").ToString _
                            & " AND ((Hoc_ky<=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "')" _
                            & " OR (Nam_hoc<'" & Nam_hoc & "'))"
                            ' Set before the first call that can fail, so the catch message names
                            ' the student whose row was being processed.
                            Ma_sv = drSV("Ma_sv").ToString
                            dsSV = dsTongHop.TongHopDiemSinhVien(dtBangDiem_ToanKhoa.DefaultView, 0, False, Nam_hoc, False, 0, Nothing, False)
                            dicThongHop_ToanKhoa = Me.TongHopDiemTungHocKy(CInt(drSV("ID_sv")), CInt(drSV("ID_dt")), dtBangDiem_HocKy.DefaultView, Hoc_ky, Nam_hoc, Nam_hoc_dau, Nam_hoc_xet_ky)


                            ' The same view is then narrowed to the semester alone. For Hoc_ky 2
                            ' this also takes term 3 of the same year, so that term's debts count
                            ' with the second semester.
                            If Hoc_ky = 2 Then
                                dtBangDiem_ToanKhoa.DefaultView.RowFilter = "Khong_tinh_TBCHT=0" & _
                                " AND Ghi_chu_hp<>'P' AND So_hoc_trinh>0 AND ID_sv=" & drSV("ID_sv").ToString _
                                    & " AND ID_dt=" & drSV("ID_dt").ToString _
                                    & " AND ((Hoc_ky=2 OR Hoc_ky=3) AND Nam_hoc='" & Nam_hoc & "')"
                            Else
                                dtBangDiem_ToanKhoa.DefaultView.RowFilter = "Khong_tinh_TBCHT=0" & _
                                " AND Ghi_chu_hp<>'P' AND So_hoc_trinh>0 AND ID_sv=" & drSV("ID_sv").ToString _
                                    & " AND ID_dt=" & drSV("ID_dt").ToString & " AND (Hoc_ky=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "')"
                            End If

                            dsSV.Tong_so_tin_chi_no_trong_ky = TinhSoTinChiNoTrongKy(dtBangDiem_ToanKhoa.DefaultView)
                            dsSV.Tong_so_tin_chi_dang_ky_trong_ky = CDbl(drSV("Tong_so_tin_chi_dang_ky_trong_ky"))
                            ' For example, So_tin_chi 120 over So_nam_dao_tao 4 gives 30 credits a
                            ' year for TinhNamDaoTao.
                            If drSV("So_tin_chi").ToString <> "" AndAlso drSV("So_nam_dao_tao").ToString <> "" AndAlso CDbl(drSV("So_nam_dao_tao").ToString) > 0 Then
                                mSo_tin_chi_trung_binh_nam = CDbl(drSV("So_tin_chi").ToString) / CDbl(drSV("So_nam_dao_tao").ToString)
                            End If

                            ' The training year used for the warning is replaced here by the
                            ' result of TinhNamDaoTao. Hoc_ky_hien_tai still comes from the calendar years
                            ' above.
                            Dim idx As Integer = dsXepHangNamDaoTao.TinhNamDaoTao(dsSV.Tong_so_hoc_trinh_tich_luy, mSo_tin_chi_trung_binh_nam, CStr(QuyChe.Quy_che))
                            So_nam_dao_tao = idx

                            ' The rule method receives the cumulative summary, the per-semester
                            ' dictionary and the two training-time values. Each key read below
                            ' must exist in its result, or the lookup throws and the catch reports
                            ' the current Ma_sv.
                            dicDuLieuXet = Me.XetCanhBaoHocTapSinhVien(dsSV, dicThongHop_ToanKhoa, So_nam_dao_tao, Hoc_ky_hien_tai)
                            drSV("Tong_so_tin_dang_ky") = dsSV.Tong_so_tin_chi_dang_ky_trong_ky
                            drSV("TBCTL") = dicDuLieuXet("TBCTL")
                            drSV("TBCTK") = dicDuLieuXet("TBCTK")
                            drSV("TBC_ky_xet") = dicDuLieuXet("TBC_ky_xet")
                            drSV("Tong_so_tin_chi_no") = dicDuLieuXet("Tong_so_tin_chi_no")
                            drSV("Nam_dao_tao") = dicDuLieuXet("Nam_dao_tao")
                            drSV("Ly_do") = dicDuLieuXet("Ly_do")
                            drSV("Canh_bao_dang_ky_hoc") = dicDuLieuXet("Canh_bao_dang_ky_hoc")
                            drSV("Du_lieu_xet") = dicDuLieuXet("Du_lieu_xet")
                        Else

                            ' Students with no assigned programme are counted here and reported
                            ' once after the loop instead of failing inside it.
                            Dem_khong_tinh = Dem_khong_tinh + 1

                        End If
                    End If


                Next

                ' Only students who got a non-empty reason stay in the returned view.
                dtSinhVien.DefaultView.RowFilter = "Ly_do<>''"
                If Dem_khong_tinh > 0 Then MsgBox("Có " & Dem_khong_tinh.ToString & " sinh viên không được xét do chưa được gán chương trình đào tạo, bạn hãy kiểm tra lại !")

                Return dtSinhVien.DefaultView

            Catch ex As Exception
                MsgBox("Lỗi tại Ma SV " & Ma_sv & " " & ex.Message)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Forced-withdrawal list under credit rules, built from each student's count of past
        ''' warnings and the number of semesters studied against the maximum allowed.
        ''' </summary>
        Public Function XetBuocThoiHocTinChi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Xet_theo_ky As Boolean) As DataView
            Dim dv As New DataView
            Dim dicCanhBao As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim Nam_hoc_cuoi As String
            Dim Nam_hoc_dau As String
            Dim So_nam_dao_tao As Integer
            Dim dsBuocThoiHoc As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim dtSinhVien As DataTable = Load_DanhSach_SinhVien_XetHocVu(Hoc_ky, Nam_hoc, ID_dv, objLop)
            Dim dtCanhBaoKy As New DataTable
            ' Only for units whose setting holds this substring. Otherwise dtCanhBaoKy stays an
            ' empty table with no columns.
            If Don_vi_su_dung.Contains("TALTEVEX") Then
                dtCanhBaoKy = Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(Hoc_ky, Nam_hoc, objLop)
            End If

            ' Added only when missing, so a list that already has these columns is used as is.
            If Not dtSinhVien.Columns.Contains("Ly_do") Then
                dtSinhVien.Columns.Add("Ly_do", Type.GetType("System.String"))
            End If
            If Not dtSinhVien.Columns.Contains("Du_lieu_xet") Then
                dtSinhVien.Columns.Add("Du_lieu_xet", Type.GetType("System.String"))
            End If
            ' The warning history is loaded once and re-filtered by ID_sv for each student.
            dv = Load_DanhSach_SinhVien_CanhBao(ID_dv, objLop).DefaultView

            For Each drSV As DataRow In dtSinhVien.Rows
                Nam_hoc_dau = drSV("Nam_hoc_dau").ToString
                Nam_hoc_cuoi = drSV("Nam_hoc_cuoi").ToString
                If Nam_hoc_dau <> "" And Nam_hoc_cuoi <> "" Then
                    'Kiểm tra xem năm cuối là 0 hay "", thì lấy năm hiện tại trong khóa đào tạo
                    So_nam_dao_tao = CInt(Left(Nam_hoc_cuoi, 4)) - CInt(Left(Nam_hoc_dau, 4)) + 1
                Else
                    So_nam_dao_tao = 1
                End If

                ' CInt throws on a null So_ky_hoc, and this routine has no handler around the
                ' loop.
                Dim So_ky_hoc_toi_da As Integer = CInt(drSV("So_ky_hoc"))
                Dim So_ky_da_hoc As Integer = So_nam_dao_tao * 2
                If drSV("Hoc_ky_max").ToString = "1" Then
                    So_ky_da_hoc = So_ky_da_hoc - 1
                End If
                dv.RowFilter = "ID_sv=" & drSV("ID_sv").ToString
                dicCanhBao = DemSoLanCanhBao(dv, Xet_theo_ky)
                ' Add requires that the dictionary from DemSoLanCanhBao does not already hold
                ' these two keys.
                dicCanhBao.Add("So_ky_toi_da", CStr(So_ky_hoc_toi_da))
                dicCanhBao.Add("So_ky_da_hoc", CStr(So_ky_da_hoc))
                ' The filter names ID_sv, which the empty column-less table lacks, so the filter
                ' is set only when rows exist.
                If dtCanhBaoKy.Rows.Count > 0 Then
                    dtCanhBaoKy.DefaultView.RowFilter = "ID_sv=" & drSV("ID_sv").ToString
                End If
                dsBuocThoiHoc = XetBuocThoiHocSinhVien(dicCanhBao, dtCanhBaoKy.DefaultView)
                drSV("Ly_do") = dsBuocThoiHoc("Ly_do").ToString
                drSV("Du_lieu_xet") = dsBuocThoiHoc("Du_lieu_xet").ToString
            Next
            dtSinhVien.DefaultView.RowFilter = "Ly_do<>''"
            Return dtSinhVien.DefaultView
        End Function

        ''' <summary>
        ''' Year-based suspension or withdrawal for every student in the class for Nam_hoc. Results
        ''' are stored per student and year rather than returned; the returned view is the
        ''' unfiltered student list.
        ''' </summary>
        Public Function XetNgungHocThoiHocNienChe(ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal UserName As String) As DataView
            Dim dsTongHop As New DiemTongHop(mID_he, mUserName)
            ' Semester 0 and an empty year are passed so that the list is not limited to one term.
            Dim dtSinhVien As DataTable = Load_DanhSach_SinhVien_XetHocVu(0, "", ID_dv, objLop)
            Dim dtBangDiem_ToanKhoa As DataTable = Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao(ID_dv, objLop)
            Dim Nam_hoc_cuoi As String
            Dim Nam_hoc_dau As String
            Dim So_nam_dao_tao As Integer
            Dim dicBuoc_thoi_hoc As IDictionary(Of String, String) = New Dictionary(Of String, String)

            For Each drSV As DataRow In dtSinhVien.Rows
                Dim So_ky_hoc_toi_da As Integer = CInt(drSV("So_ky_hoc"))

                Nam_hoc_dau = drSV("Nam_hoc_dau").ToString
                Nam_hoc_cuoi = drSV("Nam_hoc_cuoi").ToString
                ' So_nam_dao_tao is declared outside the loop. When either year label is four
                ' characters or shorter, it is taken as 1.
                Select Case Nam_hoc_dau.Length > 4 And Nam_hoc.Length > 4
                    Case True
                        'Kiểm tra xem năm cuối là 0 hay "", thì lấy năm hiện tại trong khóa đào tạo
                        So_nam_dao_tao = CInt(Left(Nam_hoc, 4)) - CInt(Left(Nam_hoc_dau, 4)) + 1
                    Case Else
                        So_nam_dao_tao = 1
                End Select
                Dim So_ky_da_hoc As Integer = So_nam_dao_tao * 2
                If drSV("Hoc_ky_max").ToString <> "" AndAlso drSV("Hoc_ky_max").ToString = "1" Then
                    So_ky_da_hoc = So_ky_da_hoc - 1
                End If

                Dim dsTH As New GarviLin.MarkCore.Entity.DiemTongHopSinhVien
                Dim ds_TongHop_Thoi_Hoc_Ngung_hoc As New GarviLin.MarkCore.Entity.DiemTongHopSinhVien

                ' The whole-course summary takes every year up to and including Nam_hoc. Unlike
                ' the warning filters, it does not drop Ghi_chu_hp 'P' rows.
                dtBangDiem_ToanKhoa.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND So_hoc_trinh>0 AND ID_sv=" & drSV("ID_sv").ToString & " AND ID_dt=" & drSV("ID_dt").ToString & " AND Nam_hoc<='" & Nam_hoc & "'"
                ds_TongHop_Thoi_Hoc_Ngung_hoc = dsTongHop.TongHopDiemSinhVien(dtBangDiem_ToanKhoa.DefaultView, 0, False, Nam_hoc, False, 0, Nothing, False)

                ' The same view is re-filtered to Nam_hoc alone for the one-year summary.
                dtBangDiem_ToanKhoa.DefaultView.RowFilter = "Khong_tinh_TBCHT=0 AND So_hoc_trinh>0 AND ID_sv=" & drSV("ID_sv").ToString & " AND ID_dt=" & drSV("ID_dt").ToString & " AND Nam_hoc='" & Nam_hoc & "'"
                dsTH = New GarviLin.MarkCore.Entity.DiemTongHopSinhVien
                dsTH = dsTongHop.TongHopDiemSinhVien(dtBangDiem_ToanKhoa.DefaultView, 0, False, Nam_hoc, False, 0, Nothing, False)

                ' The rule number picks which rule method judges the two summaries. Any other
                ' number gives status 0, which leads to the stored record being deleted below.
                Select Case QC.Quy_che
                    Case 25, 82, 36
                        dicBuoc_thoi_hoc = XetLenLopThoiHocNgungHocQC25(dsTH, ds_TongHop_Thoi_Hoc_Ngung_hoc, So_ky_hoc_toi_da, So_ky_da_hoc, So_nam_dao_tao)
                    Case 22, 34, 42, 92
                        dicBuoc_thoi_hoc = XetLenLopThoiHocNgungHocQC22(dsTH, ds_TongHop_Thoi_Hoc_Ngung_hoc, So_ky_hoc_toi_da, So_ky_da_hoc, So_nam_dao_tao)
                    Case 40
                        dicBuoc_thoi_hoc = XetLenLopThoiHocNgungHocQC40(dsTH, ds_TongHop_Thoi_Hoc_Ngung_hoc, So_ky_hoc_toi_da, So_ky_da_hoc, So_nam_dao_tao)
                    Case Else
                        dicBuoc_thoi_hoc = New Dictionary(Of String, String)
                        dicBuoc_thoi_hoc.Add("Trang_thai", CStr(0))
                        dicBuoc_thoi_hoc.Add("Noi_dung_xet", "")
                        dicBuoc_thoi_hoc.Add("Du_lieu_xet", "")
                End Select
                ' A positive status deletes and then inserts, so running the check again for the
                ' same year replaces the student's record instead of adding a second one. The
                ' TBCHT_nam, TBCHT_toan_khoa and Tong_so_hoc_trinh_no keys must be present in that
                ' case.
                If CInt(dicBuoc_thoi_hoc("Trang_thai")) > 0 Then
                    Dim d As New XetLenLopDanhSach
                    d.Nam_hoc = Nam_hoc
                    d.ID_sv = CInt(drSV("ID_sv"))
                    d.ID_lop = CInt(drSV("ID_lop"))
                    d.TBCHT_nam = CDbl(dicBuoc_thoi_hoc("TBCHT_nam"))
                    d.TBCHT_toan_khoa = CDbl(dicBuoc_thoi_hoc("TBCHT_toan_khoa"))
                    d.Tong_so_hoc_trinh_no = CDbl(dicBuoc_thoi_hoc("Tong_so_hoc_trinh_no"))
                    d.Nam_dao_tao = So_nam_dao_tao
                    d.Trang_thai = CInt(dicBuoc_thoi_hoc("Trang_thai"))
                    d.Ly_do = dicBuoc_thoi_hoc("Noi_dung_xet")
                    d.Du_lieu_xet = dicBuoc_thoi_hoc("Du_lieu_xet")
                    d.CreateUserName = UserName
                    Delete_XetLenLopDanhSach(Nam_hoc, CInt(drSV("ID_sv")))
                    Insert_XetLenLopDanhSach(d)
                Else
                    Delete_XetLenLopDanhSach(Nam_hoc, CInt(drSV("ID_sv")))
                End If

            Next

            Return dtSinhVien.DefaultView
        End Function

        ''' <summary>
        ''' Second-major students whose semester average on the 4-point scale fell below 2 in either
        ''' programme, with both averages attached.
        ''' </summary>
        Public Function XetNgungHocSinhVienNganh2(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objNganh2 As Lop) As DataView
            Try
                ' This summary uses the second-major object's own ID_he rather than mID_he.
                Dim dsTH As New DiemTongHop(objNganh2.ID_he, mUserName)
                dsTH.TongHopDiemHocKyNganh1VaNganh2(Hoc_ky, Nam_hoc, objNganh2)
                Dim dtSV_Nganh2 As DataTable = Load_DanhSachSinhVienNganh2_List(objNganh2)
                Dim dvBangDiem As DataView = Load_DiemHocKy_Nganh1VaNganh2(Hoc_ky, Nam_hoc, objNganh2)
                dtSV_Nganh2.Columns.Add("TBCHT4_01", Type.GetType("System.Double"))
                dtSV_Nganh2.Columns.Add("TBCHT4_02", Type.GetType("System.Double"))

                ' The loop walks backwards because RemoveAt shifts the rows after the removed
                ' index.
                For i As Integer = dtSV_Nganh2.Rows.Count - 1 To 0 Step -1
                    Dim dr As DataRow = dtSV_Nganh2.Rows(i)
                    ' Any row for the student below 2, in either programme, keeps the student. The
                    ' two lookups then copy the first matching average for ID_dt and for ID_dt2.
                    dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND TBCHT4<2"
                    If dvBangDiem.Count > 0 Then
                        If dr("ID_dt").ToString <> "" Then
                            dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt").ToString
                            If dvBangDiem.Count > 0 Then dr("TBCHT4_01") = dvBangDiem(0)("TBCHT4")
                        End If
                        If dr("ID_dt2").ToString <> "" Then
                            dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt2").ToString
                            If dvBangDiem.Count > 0 Then dr("TBCHT4_02") = dvBangDiem(0)("TBCHT4")
                        End If
                    Else
                        dtSV_Nganh2.Rows.RemoveAt(i)
                    End If
                Next
                ' Commits the removals and the filled averages so the table has no pending
                ' changes.
                dtSV_Nganh2.AcceptChanges()
                dtSV_Nganh2.DefaultView.RowFilter = "Ngung_hoc=0 AND Thoi_Hoc=0"
                Dim dvSV_Nganh2 As DataView = dtSV_Nganh2.DefaultView
                ' dvSV_Nganh2 is the table's DefaultView itself, so appending here narrows the
                ' view that is returned. For example, with Hoc_ky 1 and "2023-2024", rows from
                ' semester 1 or later of that year or from any earlier year are kept.
                dvSV_Nganh2.RowFilter &= " AND ((Hoc_ky>=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "') OR Nam_hoc<'" & Nam_hoc & "')"
                Return dtSV_Nganh2.DefaultView
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return Nothing
        End Function

        Public Function XetThoiHocSinhVienNganh2(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objNganh2 As Lop) As DataView
            Try
                Dim dsTH As New DiemTongHop(mID_he, mUserName)
                ' Works out the previous semester. Semester 2 looks back to semester 1 of the same
                ' year; any other value looks back to semester 2 of the year before, so
                ' "2023-2024" becomes "2022-2023".
                Dim Ky_hoc_truoc As Integer = CInt(Hoc_ky)
                Dim Nam_hoc_truoc As String = Nam_hoc
                If Hoc_ky = 2 Then
                    Ky_hoc_truoc = 1
                    Nam_hoc_truoc = Nam_hoc
                Else
                    Ky_hoc_truoc = 2
                    Nam_hoc_truoc = CInt(CDbl(Left(Nam_hoc, 4)) - 1).ToString & "-" & Left(Nam_hoc, 4)
                End If
                ' Summaries are built for both the current and the previous semester before the
                ' two-semester scores are loaded.
                dsTH.TongHopDiemHocKyNganh1VaNganh2(Hoc_ky, Nam_hoc, objNganh2)
                dsTH.TongHopDiemHocKyNganh1VaNganh2(Ky_hoc_truoc, Nam_hoc_truoc, objNganh2)
                Dim dtSV_Nganh2 As DataTable = Load_DanhSachSinhVienNganh2_List(objNganh2)
                Dim dvBangDiem As DataView = Load_DiemHocKy_LienTiep_Nganh2(Hoc_ky, Nam_hoc, Ky_hoc_truoc, Nam_hoc_truoc, objNganh2)
                dtSV_Nganh2.Columns.Add("TBCHT4_01", Type.GetType("System.Double"))
                dtSV_Nganh2.Columns.Add("TBCHT4_02", Type.GetType("System.Double"))

                For i As Integer = dtSV_Nganh2.Rows.Count - 1 To 0 Step -1
                    Dim dr As DataRow = dtSV_Nganh2.Rows(i)
                    ' Only students with exactly two second-major rows below 2 are kept, which
                    ' means both consecutive semesters. Any other count removes the student.
                    dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND TBCHT4<2 AND ID_dt=" & dr("ID_dt2").ToString
                    If dvBangDiem.Count = 2 Then

                        ' The previous semester's average goes into TBCHT4_01 and the current one
                        ' into TBCHT4_02.
                        dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt2").ToString & " AND Hoc_ky=" & Ky_hoc_truoc.ToString & " AND Nam_hoc='" & Nam_hoc_truoc & "'"
                        If dvBangDiem.Count > 0 Then dr("TBCHT4_01") = dvBangDiem(0)("TBCHT4")
                        dvBangDiem.RowFilter = "ID_sv=" & dr("ID_sv").ToString & " AND ID_dt=" & dr("ID_dt2").ToString & " AND Hoc_ky=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "'"
                        If dvBangDiem.Count > 0 Then dr("TBCHT4_02") = dvBangDiem(0)("TBCHT4")

                    Else
                        dtSV_Nganh2.Rows.RemoveAt(i)
                    End If
                Next
                dtSV_Nganh2.AcceptChanges()
                dtSV_Nganh2.DefaultView.RowFilter = "Ngung_hoc=0 AND Thoi_Hoc=0"

                Dim dvSV_Nganh2 As DataView = dtSV_Nganh2.DefaultView
                dvSV_Nganh2.RowFilter &= " AND ((Hoc_ky>=" & Hoc_ky.ToString & " AND Nam_hoc='" & Nam_hoc & "') OR Nam_hoc<'" & Nam_hoc & "')"
                Return dtSV_Nganh2.DefaultView
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return Nothing
        End Function


#End Region

#End Region

    End Class
End Namespace
