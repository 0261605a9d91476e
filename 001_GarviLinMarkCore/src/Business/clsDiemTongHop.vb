' Business logic for aggregated grades and graduation review, plus a summary of which required
' admission documents each student has submitted. Fill_HocPhan maps curriculum rows into
' ChuongTrinhDaoTaoChiTiet objects. The Load_ methods append grading and ranking bands to
' collection fields, which the summary properties later read. Those properties count students per
' band and give percentages. The graduation-review methods pass their arguments to a new
' DiemTongHopDAL and return its tables. GiayToNhanTongHop builds a student view with one "x"
' column per required document, and Load_DanhSachSinhVien_GiayToNop_TongHop must run before its
' dvGiayToYeuCau field is filled.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Business

Namespace Business

    Partial Public Class DiemTongHop

#Region "  Global Declare  "
#End Region

        ''' <summary>
        ''' Builds one curriculum-detail entity from a row. The first eight columns are assigned
        ''' directly, so they must hold convertible values. The six flag columns that follow are
        ''' read more leniently.
        ''' </summary>
        Private Function Fill_HocPhan(ByVal row As DataRow) As ChuongTrinhDaoTaoChiTiet
            Try
                Dim mHocPhan As New ChuongTrinhDaoTaoChiTiet

                mHocPhan.STT_mon = row("STT_mon")
                mHocPhan.ID_dt = row("ID_dt")
                mHocPhan.ID_mon = row("ID_mon")
                mHocPhan.Ky_hieu = row("Ky_hieu")
                mHocPhan.Ten_mon = row("Ten_mon")
                mHocPhan.So_hoc_trinh = row("So_hoc_trinh")
                mHocPhan.Ky_thu = row("Ky_thu")
                mHocPhan.Khong_tinh_TBCHT = row("Khong_tinh_TBCHT")

                ' DBNull.Value.ToString yields an empty string, so a null flag column becomes
                ' False rather than failing conversion. The same check repeats for every flag
                ' below.
                If row("Mon_thuc_hanh").ToString = "" Then
                    mHocPhan.Mon_thuc_hanh = False
                Else
                    mHocPhan.Mon_thuc_hanh = row("Mon_thuc_hanh")
                End If

                If row("Mon_ly_thuyet_thuc_hanh").ToString = "" Then
                    mHocPhan.Mon_ly_thuyet_thuc_hanh = False
                Else
                    mHocPhan.Mon_ly_thuyet_thuc_hanh = row("Mon_ly_thuyet_thuc_hanh")
                End If
                If row("Mon_tot_nghiep").ToString = "" Then
                    mHocPhan.Mon_tot_nghiep = False
                Else
                    mHocPhan.Mon_tot_nghiep = row("Mon_tot_nghiep")
                End If

                If row("Mon_dk_tn").ToString = "" Then
                    mHocPhan.Mon_dk_tn = False
                Else
                    mHocPhan.Mon_dk_tn = row("Mon_dk_tn")
                End If
                If row("Mon_khoa_luan").ToString = "" Then
                    mHocPhan.Mon_khoa_luan = False
                Else
                    mHocPhan.Mon_khoa_luan = row("Mon_khoa_luan")
                End If

                If row("Tu_chon").ToString = "" Then
                    mHocPhan.Tu_chon = False
                Else
                    mHocPhan.Tu_chon = row("Tu_chon")
                End If

                Return mHocPhan
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Loads every 4-point band and keeps only those whose ID_he matches, through the RowFilter
        ''' text, for example "ID_he=3". Bounds are rounded to two decimals with RoundUp. Rows are
        ''' appended to dsXepLoaiHocTap without clearing it first, so a second call adds the bands
        ''' again.
        ''' </summary>
        Private Sub Load_XepLoaiHocTap(ByVal ID_he As Integer)
            Dim objDiemThi_DAL As New DiemTongHopDAL
            Dim data As DataView
            data = objDiemThi_DAL.Load_XepLoaiHocTap().DefaultView
            data.RowFilter = "ID_he=" & ID_he.ToString
            Dim i As Integer
            Dim mdata As XepLoaiHocTap
            For i = 0 To data.Count - 1
                mdata = New XepLoaiHocTap
                mdata.ID_xep_loai = data(i)("ID_xep_loai")
                mdata.Ma_xep_loai = data(i)("Ma_xep_loai")
                mdata.Tu_diem = RoundUp(data(i)("Tu_diem"), 2)
                mdata.Den_diem = RoundUp(data(i)("Den_diem"), 2)
                mdata.Xep_loai = data(i)("Xep_loai")
                mdata.Xep_loai_en = data(i)("Xep_loai_en").ToString
                ' An upper bound that rounds to exactly 4 is stored as 4.1. This lifts the top
                ' band's limit above the highest score on the 4-point scale.
                If mdata.Den_diem = 4 Then mdata.Den_diem = 4.1
                dsXepLoaiHocTap.Add(mdata)
            Next
        End Sub

        ''' <summary>
        ''' The 10-point counterpart of Load_XepLoaiHocTap. Here the DAL call filters by ID_he
        ''' itself, and the results are appended to dsXepLoaiHocTap10.
        ''' </summary>
        Private Sub Load_XepLoaiHocTap10(ByVal ID_he As Integer)
            Dim objDiemThi_DAL As New DiemTongHopDAL
            Dim dt As DataTable
            dt = objDiemThi_DAL.Load_XepLoaiHocTap_thangdiem10(ID_he)
            Dim i As Integer
            Dim mdata As Xeploaihoctap_thangdiem10
            For i = 0 To dt.Rows.Count - 1
                mdata = New Xeploaihoctap_thangdiem10
                mdata.ID_xep_loai = dt.Rows(i)("ID_xep_loai")
                mdata.Ma_Xep_loai = dt.Rows(i)("Ma_xep_loai")
                mdata.Tu_diem = RoundUp(dt.Rows(i)("Tu_diem"), 2)
                mdata.Den_diem = RoundUp(dt.Rows(i)("Den_diem"), 2)
                mdata.Xep_loai = dt.Rows(i)("Xep_loai")
                mdata.Xep_loai_en = dt.Rows(i)("Xep_loai_en").ToString
                ' An upper bound of exactly 10 is widened to 10.1, in the same way the 4-point
                ' loader widens 4.
                If mdata.Den_diem = 10 Then mdata.Den_diem = 10.1
                dsXepLoaiHocTap10.Add(mdata)
            Next
        End Sub

        ''' <summary>
        ''' Copies the ranking bands as returned, with no rounding and no ID_he filter.
        ''' </summary>
        Private Sub Load_XepHangHocLuc()
            Dim objDiemThi_DAL As New DiemTongHopDAL
            Dim dt As DataTable
            dt = objDiemThi_DAL.Load_XepHangHocLuc()
            Dim i As Integer
            Dim mdata As XepHangHocLuc
            For i = 0 To dt.Rows.Count - 1
                mdata = New XepHangHocLuc
                mdata.ID_xep_hang = dt.Rows(i)("ID_xep_hang")
                mdata.Tu_diem = dt.Rows(i)("Tu_diem")
                mdata.Den_diem = dt.Rows(i)("Den_diem")
                mdata.Xep_hang = dt.Rows(i)("Xep_hang")
                mdata.Xep_hang_en = dt.Rows(i)("Xep_hang_en")
                dsXepHangHocLuc.Add(mdata)
            Next
        End Sub

        ''' <summary>
        ''' Copies the credit ranges that map to a year of study, with no filtering.
        ''' </summary>
        Private Sub Load_XepHangNamDaoTao()
            Dim objDiemThi_DAL As New DiemTongHopDAL
            Dim dt As DataTable
            dt = objDiemThi_DAL.Load_XepHangNamDaoTao()
            Dim i As Integer
            Dim mdata As XepHangNamDaoTao
            For i = 0 To dt.Rows.Count - 1
                mdata = New XepHangNamDaoTao
                mdata.ID_xep_hang = dt.Rows(i)("ID_xep_hang")
                mdata.Tu_tin_chi = dt.Rows(i)("Tu_tin_chi")
                mdata.Den_tin_chi = dt.Rows(i)("Den_tin_chi")
                mdata.Nam_thu = dt.Rows(i)("Nam_thu")
                dsXepHangNamDaoTao.Add(mdata)
            Next
        End Sub

        ''' <summary>
        ''' Formats with as many zeros as requested, capped at three by Left("000", n). For example,
        ''' 2 gives "#0.00", so 3.14159 becomes "3.14", while 5 still gives "#0.000". A value of 0
        ''' or less returns the number's default string conversion, so 3.5 becomes "3.5".
        ''' </summary>
        Private Function FormatSoThapPhan(ByVal Gia_tri As Double, ByVal Chu_so_lam_tron As Integer) As String
            If Chu_so_lam_tron > 0 Then
                Return Format(Gia_tri, "#0." & Left("000", Chu_so_lam_tron))
            Else
                Return Gia_tri
            End If
        End Function

        ''' <summary>
        ''' Adds 1e-7 before Math.Round, whose default mode rounds midpoints to even. This turns
        ''' 2.125 into 2.13 instead of 2.12, and lifts a stored 2.34499999 to 2.35. It is not a
        ''' ceiling: 2.341 still becomes 2.34.
        ''' </summary>
        Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            Return Math.Round(val + 0.0000001, digits)
        End Function

        ''' <summary>
        ''' Lấy Danh sách Sinh viên xét tốt nghiệp
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            ' Passes the class and major straight to the DAL and returns its table untouched. The
            ' list methods that follow work the same way.
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiep(objLop, Nganh)
            Return data
        End Function

        Public Function Delete_DanhSachSinhVienXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer) As Integer
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            ' Returns whatever integer the DAL delete reports.
            Return objDiemTotNghiep_DAL.Delete_DanhSachSinhVienXetTotNghiep(objLop, Nganh)
        End Function

        Public Function DanhSachSinhVienDangKyXetTotNghiep(ByVal objLop As Lop, ByVal Nganh As Integer, ByVal Nam_hoc As String, ByVal Dot_xet As Integer) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienDangKyXetTotNghiep(objLop, Nganh, Nam_hoc, Dot_xet)
            Return data
        End Function

        ''' <summary>
        ''' ID_lops is forwarded as a single string, so its format is whatever the DAL query
        ''' expects. Exceptions from the DAL are rethrown to the caller.
        ''' </summary>
        Public Function TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ByVal ID_lops As String) As DataTable
            Try
                Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
                Dim data As DataTable
                data = objDiemTotNghiep_DAL.TongHop_No_HocPhi_KinhPhiDT_ToanKhoa(ID_lops)
                Return data
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The Nganh2 variants take a dsID_dt string instead of a Lop object.
        ''' </summary>
        Public Function Delete_DanhSachSinhVienXetTotNghiepNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As Integer
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Return objDiemTotNghiep_DAL.Delete_DanhSachSinhVienXetTotNghiepNganh2(dsID_dt, Nganh)
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNganh2(dsID_dt, Nganh)
            Return data
        End Function

        ''' <summary>
        ''' Lấy Danh sách Sinh viên xét tốt nghiệp có nợ chứng chỉ
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoChungChi(ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoChungChi(objLop, Nganh)
            Return data
        End Function

        ''' <summary>
        ''' Takes the graduation decision date rather than a major.
        ''' </summary>
        Public Function DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(ByVal objLop As Lop, ByVal Ngay_quyet_dinh_xet_tn As Date) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoChungChiHetHieuLuc(objLop, Ngay_quyet_dinh_xet_tn)
            Return data
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNoSuaChuaLuanVan(ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoSuaChuaLuanVan(objLop, Nam_hoc)
            Return data
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNoGiayTo(ByVal objLop As Lop) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoGiayTo(objLop)
            Return data
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNoHocPhi(ByVal objLop As Lop) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoHocPhi(objLop)
            Return data
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNoKhac(ByVal objLop As Lop) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoKhac(objLop)
            Return data
        End Function

        Public Function DanhSachSinhVienXetTotNghiepNoChungChiNganh2(ByVal dsID_dt As String, ByVal Nganh As Integer) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.DanhSachSinhVienXetTotNghiepNoChungChiNganh2(dsID_dt, Nganh)
            Return data
        End Function

        ''' <summary>
        ''' Lấy danh sách sinh viên chưa tốt nghiệp
        ''' </summary>
        Public Function DanhSachSinhVienChuaTotNghiep(ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Nganh As Integer) As DataTable
            Dim mDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim mDataTable As DataTable
            ' Only Nganh = 1 uses the first query. Any other value, such as 0 or 3, goes to the
            ' Nganh2 query.
            If Nganh = 1 Then
                mDataTable = mDiemTotNghiep_DAL.DanhSachSinhVienChuaTotNghiep(Nam_hoc, objLop, Nganh)
            Else
                mDataTable = mDiemTotNghiep_DAL.DanhSachSinhVienChuaTotNghiepNganh2(Nam_hoc, objLop, Nganh)
            End If
            Return mDataTable
        End Function

        ''' <summary>
        ''' Returns the DAL's discipline table for the given ID_lops string.
        ''' </summary>
        Public Function Load_KyLuatLop(ByVal ID_lops As String) As DataTable
            Dim objDiemTotNghiep_DAL As New DiemTongHopDAL
            Dim data As DataTable
            data = objDiemTotNghiep_DAL.Load_KyLuatLop(ID_lops)
            Return data
        End Function

        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return QC
            End Get
        End Property
        Public Property Don_vi_su_dung() As String
            Get
                Return mDon_vi_su_dung
            End Get
            Set(ByVal value As String)
                mDon_vi_su_dung = value
            End Set
        End Property

        Public ReadOnly Property MonHoc() As ChuongTrinhDaoTaoChiTiet
            Get
                Return dsMonHoc
            End Get
        End Property
        Public ReadOnly Property ThanhPhanDiem() As ThanhPhanDiem
            Get
                Return dsThanhPhanDiem
            End Get
        End Property

        ''' <summary>
        ''' Returns a detached copy that holds only the rows visible through mDanhSachMonHoc, in the
        ''' view's current filter and sort order. Clone copies the schema without rows, and each row
        ''' is rebuilt from its ItemArray. Adding or removing rows in the result therefore leaves
        ''' the source table unchanged.
        ''' </summary>
        Public ReadOnly Property DanhSachMonHoc() As DataTable
            Get
                Dim dt As DataTable = mDanhSachMonHoc.Table.Clone
                Dim row As DataRow
                Dim i As Integer
                For i = 0 To mDanhSachMonHoc.Count - 1
                    row = dt.NewRow
                    row.ItemArray = mDanhSachMonHoc(i).Row.ItemArray
                    dt.Rows.Add(row)
                Next
                Return dt
            End Get
        End Property

        Public ReadOnly Property XepLoaiHocTap() As XepLoaiHocTap
            Get
                Return dsXepLoaiHocTap
            End Get
        End Property
        Public ReadOnly Property Xeploaihoctap_thangdiem10() As Xeploaihoctap_thangdiem10
            Get
                Return dsXepLoaiHocTap10
            End Get
        End Property

        ''' <summary>
        ''' Tổng hợp Phân loại Kết quả kiểm tra theo quy chế đào tạo
        ''' </summary>
        ''' <param name="dvDiem">Dataview Sinh viên - Môn học</param>
        Default Public ReadOnly Property TongHopPhanLoaiKetQuaKiem_Thang4(ByVal dvDiem As DataView) As String
            Get
                ' For each 4-point band in load order, counts the rows of dvDiem whose
                ' ID_xep_loai4 equals the band ID. It then appends a line of the form "name: n",
                ' three tabs, and "Tỷ lệ :p % ", for example 3 of 40 rows giving 7.5. Rows
                ' matching no loaded band still count in the denominator, so the percentages can
                ' total less than 100. An empty ID_xep_loai4 value makes CDbl throw. With no bands
                ' loaded, the result is an empty string.
                Dim str As String = ""
                Dim i, j, n As Integer
                For i = 0 To dsXepLoaiHocTap.Count - 1
                    n = 0
                    For j = 0 To dvDiem.Count - 1
                        If dsXepLoaiHocTap(i).ID_xep_loai = CDbl(dvDiem(j)("ID_xep_loai4").ToString) Then
                            n = n + 1
                        End If
                    Next
                    str &= dsXepLoaiHocTap(i).Xep_loai & ": " & n.ToString & vbTab.ToString & vbTab.ToString & vbTab.ToString
                    ' The division is floating-point, so an empty dvDiem gives 0/0. That is NaN,
                    ' which is written into the text.
                    str &= "Tỷ lệ :" & Math.Round(CDbl(n.ToString) / dvDiem.Count * 100, 2).ToString & " % " & vbCrLf
                Next
                Return str
            End Get
        End Property

        ''' <summary>
        ''' The 10-point version of the summary above. It matches column ID_xep_loai10 against
        ''' dsXepLoaiHocTap10, with the same percentage and empty-view behaviour.
        ''' </summary>
        Public ReadOnly Property TongHopPhanLoaiKetQuaKiem_Thang10(ByVal dvDiem As DataView) As String
            Get
                Dim str As String = ""
                Dim i, j, n As Integer
                For i = 0 To dsXepLoaiHocTap10.Count - 1
                    n = 0
                    For j = 0 To dvDiem.Count - 1
                        If dsXepLoaiHocTap10(i).ID_xep_loai = CDbl(dvDiem(j)("ID_xep_loai10").ToString) Then
                            n = n + 1
                        End If
                    Next

                    str &= dsXepLoaiHocTap10(i).Xep_loai & ": " & n.ToString & vbTab.ToString & vbTab.ToString & vbTab.ToString
                    str &= "Tỷ lệ :" & Math.Round(n / dvDiem.Count * 100, 2).ToString & " % " & vbCrLf

                Next
                Return str
            End Get
        End Property

        ''' <summary>
        ''' The timing properties round to one decimal through RoundUp, so 1.25 seconds reads as
        ''' 1.3. TotalSeconds sums the two raw values before rounding.
        ''' </summary>
        Public ReadOnly Property TotalSeconds_Database() As Double
            Get
                Return RoundUp(mTotalSeconds_Database, 1)
            End Get
        End Property

        Public ReadOnly Property TotalSeconds_Process() As Double
            Get
                Return RoundUp(mTotalSeconds_Process, 1)
            End Get
        End Property

        Public ReadOnly Property TotalSeconds() As Double
            Get
                Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the system ID and user name from the constructor. It also exposes the
    ''' required-document view once the summary load has run. The parameterless constructor leaves
    ''' ID_he at 0 and the user name empty.
    ''' </summary>
    Public Class GiayToNhanTongHop
        Dim mDon_vi_su_dung As String = ""
        Dim mID_he As Integer = 0
        Dim mUserName As String = ""

        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double
        ''' <summary>
        ''' Stays Nothing until Load_DanhSachSinhVien_GiayToNop_TongHop assigns it. After that, it
        ''' lists the required documents that became the GT columns.
        ''' </summary>
        Public dvGiayToYeuCau As DataView
        Sub New()

        End Sub
        Sub New(ByVal ID_he As Integer, ByVal UserName As String)
            mUserName = UserName
            mID_he = ID_he
            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub
        ''' <summary>
        ''' Loads the students matching the filters. It then loads the required documents and all
        ''' submissions for those filters, and widens the student table with one column per required
        ''' document plus a notes column. Each cell is marked "x" where the student has a submission
        ''' for that document.
        ''' </summary>
        Public Function Load_DanhSachSinhVien_GiayToNop_TongHop(ByVal Nam_tuyen_sinh As Integer, ByVal ID_he_tuyen_sinh As Integer, ByVal ID_nganh_tuyen_sinh As Integer, ByVal objLop As Lop) As DataView
            Dim myDAL As New GiayToNhanTongHopDAL
            Dim dvData As DataView
            dvData = myDAL.Load_DanhSachSinhVien(Nam_tuyen_sinh, ID_he_tuyen_sinh, ID_nganh_tuyen_sinh, objLop).DefaultView
            ' The system and intake year used to choose required documents come from objLop when
            ' positive. Otherwise they come from the first student row, and if there are no
            ' students they stay 0.
            Dim ID_he As Integer
            Dim Khoa As Integer

            'Load danh sách giấy tờ yêu cầu
            If objLop.ID_he > 0 Then
                ID_he = objLop.ID_he
            ElseIf dvData.Count > 0 Then
                ID_he = dvData(0)("id_he_nhap_hoc")
            End If

            ' The intake year follows the same fallback, taking Khoa_hoc_nhap_hoc from the first
            ' student when objLop.Khoa_hoc is not positive.
            If objLop.Khoa_hoc > 0 Then
                Khoa = objLop.Khoa_hoc
            ElseIf dvData.Count > 0 Then
                Khoa = dvData(0)("Khoa_hoc_nhap_hoc")
            End If

            dvGiayToYeuCau = myDAL.Load_DanhSach_GiayTo_QuyDinh(ID_he, Khoa).DefaultView

            Dim dvGiayToDaNop As DataView
            ' All submissions are fetched once for the same filters, then narrowed per student and
            ' document by RowFilter inside the loop.
            dvGiayToDaNop = myDAL.Load_DanhSach_GiayTo_SinhVien_Nop(Nam_tuyen_sinh, ID_he_tuyen_sinh, ID_nganh_tuyen_sinh, objLop).DefaultView

            Dim i, j As Integer

            ' Column names are "GT" plus the document ID, so ID 7 gives "GT7". They are added to
            ' the DAL table behind dvData. A document ID listed twice would make Columns.Add throw
            ' DuplicateNameException. Columns added by name are String-typed, which fits the "x"
            ' marker.
            For i = 0 To dvGiayToYeuCau.Count - 1
                dvData.Table.Columns.Add("GT" & dvGiayToYeuCau(i)("ID_giay_to").ToString)
            Next
            dvData.Table.Columns.Add("Ghi_chu_giay_to")

            Dim ghi_chu As String
            For i = 0 To dvData.Count - 1
                ghi_chu = ""
                ' Entry dates whose year is before 2000 are blanked to DBNull in the returned
                ' data.
                If Year(dvData(i)("Ngay_nhap_hoc")) < 2000 Then
                    dvData(i)("Ngay_nhap_hoc") = DBNull.Value
                End If
                For j = 0 To dvGiayToYeuCau.Count - 1
                    ' The filter is rebuilt for every student and document pair by concatenating
                    ' the two IDs, so both must be plain numeric values. Any match counts as
                    ' submitted, and only the first matching row's note is used.
                    dvGiayToDaNop.RowFilter = "ID_sv=" & dvData(i)("ID_sv").ToString & " AND ID_giay_to=" & dvGiayToYeuCau(j)("ID_giay_to").ToString
                    If dvGiayToDaNop.Count > 0 Then
                        dvData(i)("GT" & dvGiayToYeuCau(j)("ID_giay_to").ToString) = "x"
                        If dvGiayToDaNop(0)("Ghi_chu_nop").ToString <> "" Then
                            ghi_chu &= dvGiayToDaNop(0)("Ghi_chu_nop").ToString & "; "
                        End If
                    End If
                Next
                If ghi_chu <> "" Then
                    ' Drops the trailing "; ", so "A; B; " becomes "A; B". Students with no notes
                    ' keep DBNull in Ghi_chu_giay_to.
                    ghi_chu = Left(ghi_chu, ghi_chu.Length - 2)
                    dvData(i)("Ghi_chu_giay_to") = ghi_chu
                End If
            Next
            ' Returns the same DefaultView it started from, now over the widened table, so the
            ' caller sees the added GT and notes columns.
            Return dvData
        End Function

    End Class
End Namespace
