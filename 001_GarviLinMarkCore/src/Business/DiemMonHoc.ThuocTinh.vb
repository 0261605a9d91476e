Imports System.Math
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity

Namespace Business
    Partial Public Class DiemMonHoc
        '==== Mon học: là một môn học cụ thể, điểm, qui chế được lưu trong các thuộc tính sau ====
        'Đơn vị sử dung: trường dữ liệu này được dùng để PHÂN BIỆT qui chế đào tạo
        'Lưu trữ thông tin học 1 môn học cho 1 lớp môn học (nếu là sinh viên thì hiểu là học phần) tại trường
        'Số lần lần kiểm tra, ID_thanh_phan, Ho_thanh_phan, Cac_lan_hoc_max, Cach_tinh_diem_thanh_phan_max In qui_che_dao_tao
        'Lưu trữ danh sách thành phần điểm của môn học: ID_thanh_phan, So_lan_kiem_tra, Cac_lan_hoc, Cach_tinh_diem_thanh_phan
        'Môn thực hành hay là lý thuyết hoặc cả thực hành và lý thuyết
        'Có phải là môn tốt <> Lưu trữ thông tin khai báo cần dùng trong "cau_hinh_tot_nghiep" nghiệp hay không
        'Có phải là môn tốt <> Lưu trữ thông tin khai báo cần dùng trong "cau_hinh_tot_nghiep" nghiệp hay không
        'Có phải là môn chuyên ngành hay không <> Lưu trữ thông tin khai báo cần dùng trong "cau_hinh_tot_nghiep" nghiệp hay không
        'Số học trình
        'Số tiết lý thuyết, số tiết thực hành và số tiết bài tập
        'Số học trình thực hành
        'Chỉ số Để biết khi tính Tổng bình quân chỉ số có tính cả môn học hay không
#Region " Cac thuoc tinh duoc them moi do cong tac nhap diem"
        'Thuộc tính Cap_nhat_diem của deletenode là muốn xem có cập nhật tự động vào điểm học phần trong bảng diem_mon_hoc hay không
        'Thuoc tinh Cap_nhat_dieu_kien_du_thi la muon xem co main form co cap nhat dieu kien du thi hay khong
#End Region

        ''' <summary>
        ''' Moves one component grade, keyed by ID_diem, ID_thanh_phan, Lan_kiem_tra and Lan_hoc,
        ''' from Hoc_ky_cu/Nam_hoc_cu to Hoc_ky_moi/Nam_hoc_moi. Returns False and writes nothing
        ''' when those keys already exist in the target term, so a move never lands on an existing
        ''' record. Returns True once the update call returns.
        ''' </summary>
        Public Function Chuyen_HocKyNamHocDiemThanhPhan( _
            ByVal UserName As String, _
            ByVal ID_diem As Integer, _
            ByVal ID_thanh_phan As Integer, _
            ByVal Lan_kiem_tra As Integer, _
            ByVal Lan_hoc As Integer, _
            ByVal Hoc_ky_cu As Integer, ByVal Nam_hoc_cu As String, _
            ByVal Hoc_ky_moi As Integer, ByVal Nam_hoc_moi As String) As Boolean
            Try
                Dim bIsTonTai As Boolean
                Dim objDAL As New DiemMonHoc_DAL
                ' The existence check looks at the new term, not the old one. A nonzero result
                ' means the target slot is taken. Whether the source record exists is not checked
                ' here.
                bIsTonTai = (CheckExist_DiemThanhPhan(ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc, Hoc_ky_moi, Nam_hoc_moi) <> 0)
                If bIsTonTai = False Then
                    objDAL.Update_DiemThanhPhan_HocKy_NamHoc(UserName, _
                        ID_diem, ID_thanh_phan, _
                        Lan_kiem_tra, Lan_hoc, Hoc_ky_cu, Nam_hoc_cu, Hoc_ky_moi, Nam_hoc_moi)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Writes one user-event row under grade management, marked as a data change. It is stamped
        ''' with local time Now and an empty workstation field. Exceptions from the insert reach the
        ''' caller.
        ''' </summary>
        Public Sub SaveLog(UserName As String, Noi_dung As String)
            Dim sk As New SuKienNguoiDung, objDAL As New DiemMonHoc_DAL()
            With sk
                .ID_phan_he = PhanHe.Quan_tri_mon_hoc
                .Su_kien = PhanQuyen_DAL.eSuKien.Thay_doi_du_lieu
                .UserName = UserName
                .Thoi_diem = Now
                .May_tram = ""
                .Noi_dung = Noi_dung
                .Chuc_nang = PhanQuyen_DAL.QuanLyDiemHocPhan.QuanLyDiemHocPhan
            End With
            objDAL.Insert_SuKienNguoiDung(sk)
        End Sub
        ''' <summary>
        ''' Default indexer: obj(x) looks up by ID_diem, not by position. It returns the position of
        ''' the first match, or -1 when there is none, and scans the whole list on every call. Use
        ''' getDiem for access by position.
        ''' </summary>
        Default Public ReadOnly Property Tim_idx_diem(ByVal ID_diem As Integer) As Integer
            Get
                For i As Integer = 0 To arrDiem.Count - 1
                    If DirectCast(arrDiem(i), Diem).ID_diem = ID_diem Then Return i
                Next
                Return -1
            End Get
        End Property
        ''' <summary>
        ''' Returns So_thanh_phan_chon as stored, not the row count of DanhSachThanhPhan.
        ''' </summary>
        Public ReadOnly Property SoThanhPhanDiem() As Integer
            Get
                Return So_thanh_phan_chon
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return arrDiem.Count
            End Get
        End Property
        Private Sub Add(ByVal diem As Diem)
            arrDiem.Add(diem)
        End Sub
        ''' <summary>
        ''' idx is a position, so a -1 taken unchecked from Tim_idx_diem throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private Sub Remove(ByVal idx As Integer)
            arrDiem.RemoveAt(idx)
        End Sub
        ''' <summary>
        ''' Access by position. Throws ArgumentOutOfRangeException outside 0 to Count - 1, and
        ''' InvalidCastException if the element is not a Diem.
        ''' </summary>
        Private Property Diem(ByVal idx As Integer) As Diem
            Get
                Return DirectCast(arrDiem(idx), Diem)
            End Get
            Set(ByVal Value As Diem)
                arrDiem(idx) = Value
            End Set
        End Property
        ''' <summary>
        ''' Access by position, unlike the default indexer, which takes an ID_diem. The same range
        ''' and cast exceptions apply.
        ''' </summary>
        Public ReadOnly Property getDiem(ByVal idx As Integer) As Diem
            Get
                Return DirectCast(arrDiem(idx), Diem)
            End Get
        End Property
        Public Property Don_vi_su_dung() As String
            Get
                Return Me.mDon_vi_su_dung
            End Get
            Set(ByVal Value As String)
                Me.mDon_vi_su_dung = Value
            End Set
        End Property
        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return Me.QC
            End Get
        End Property
        'Thú tự thanh phần trong cấu trúc điểm
        Public ReadOnly Property ThanhPhanDiem() As ThanhPhanDiem
            Get
                Return Me.dsThanhPhanDiem
            End Get
        End Property
        ''' <summary>
        ''' Returns the stored DataTable itself, so rows a caller edits change this object's
        ''' component list.
        ''' </summary>
        Public ReadOnly Property DanhSachThanhPhan() As DataTable
            Get
                Return Me.mDanhSachThanhPhan
            End Get
        End Property
        Public Property Cap_nhat_dieu_kien_du_thi() As Boolean
            Get
                Return Me.mCap_nhat_dieu_kien_du_thi
            End Get
            Set(ByVal value As Boolean)
                Me.mCap_nhat_dieu_kien_du_thi = value
            End Set
        End Property
        Public Property Cap_nhat_diem_hoc_phan() As Boolean
            Get
                Return Me.mCap_nhat_diem_hoc_phan
            End Get
            Set(ByVal value As Boolean)
                Me.mCap_nhat_diem_hoc_phan = value
            End Set
        End Property
        Public Property Mon_thuc_hanh() As Boolean
            Get
                Return Me.mMon_thuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                Me.mMon_thuc_hanh = Value
            End Set
        End Property
        Public Property Mon_ly_thuyet_thuc_hanh() As Boolean
            Get
                Return Me.mMon_ly_thuyet_thuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                Me.mMon_ly_thuyet_thuc_hanh = Value
            End Set
        End Property
        Public Property Mon_tot_nghiep() As Boolean
            Get
                Return Me.mMon_tot_nghiep
            End Get
            Set(ByVal Value As Boolean)
                Me.mMon_tot_nghiep = Value
            End Set
        End Property
        Public Property Mon_dieu_kien_tot_nghiep() As Boolean
            Get
                Return Me.mMon_dieu_kien_tot_nghiep
            End Get
            Set(ByVal Value As Boolean)
                Me.mMon_dieu_kien_tot_nghiep = Value
            End Set
        End Property
        Public Property Mon_chuyen_nganh() As Boolean
            Get
                Return Me.mMon_chuyen_nganh
            End Get
            Set(ByVal Value As Boolean)
                Me.mMon_chuyen_nganh = Value
            End Set
        End Property
        Public Property So_hoc_trinh() As Double
            Get
                Return Me.mSo_hoc_trinh
            End Get
            Set(ByVal Value As Double)
                Me.mSo_hoc_trinh = Value
            End Set
        End Property
        Public Property So_tiet_LT() As Double
            Get
                Return Me.mSo_tiet_LT
            End Get
            Set(ByVal Value As Double)
                Me.mSo_tiet_LT = Value
            End Set
        End Property
        Public Property So_tiet_TH() As Double
            Get
                Return Me.mSo_tiet_TH
            End Get
            Set(ByVal Value As Double)
                Me.mSo_tiet_TH = Value
            End Set
        End Property
        Public Property So_tiet_BT() As Double
            Get
                Return Me.mSo_tiet_BT
            End Get
            Set(ByVal Value As Double)
                Me.mSo_tiet_BT = Value
            End Set
        End Property
        Public Property Tong_so_tiet() As Double
            Get
                Return Me.mTong_so_tiet
            End Get
            Set(ByVal Value As Double)
                Me.mTong_so_tiet = Value
            End Set
        End Property
        Public Property So_hoc_trinh_thuc_hanh() As Double
            Get
                Return Me.mSo_hoc_trinh_thuc_hanh
            End Get
            Set(ByVal Value As Double)
                Me.mSo_hoc_trinh_thuc_hanh = Value
            End Set
        End Property
        Public Property Khong_tinh_TBCHT() As Double
            Get
                Return Me.mKhong_tinh_TBCHT
            End Get
            Set(ByVal Value As Double)
                Me.mKhong_tinh_TBCHT = Value
            End Set
        End Property
        Public Property Thang_nhap_diem() As Double
            Get
                Return Me.mThang_nhap_diem
            End Get
            Set(ByVal Value As Double)
                Me.mThang_nhap_diem = Value
            End Set
        End Property
        Public Property Diem_TBCHP_dat() As Double
            Get
                Return Me.mDiem_TBCHP_dat
            End Get
            Set(ByVal Value As Double)
                Me.mDiem_TBCHP_dat = Value
            End Set
        End Property
        Public Property Diem_thi_dat() As Double
            Get
                Return Me.mDiem_thi_dat
            End Get
            Set(ByVal Value As Double)
                Me.mDiem_thi_dat = Value
            End Set
        End Property
        Public Property Cong_thuc_tinh_diem_TBCHP() As String
            Get
                Return Me.mCong_thuc_tinh_diem_TBCHP
            End Get
            Set(ByVal Value As String)
                Me.mCong_thuc_tinh_diem_TBCHP = Value
            End Set
        End Property
        Public Property Cong_thuc_tinh_diem_TBCBP() As String
            Get
                Return Me.mCong_thuc_tinh_diem_TBCBP
            End Get
            Set(ByVal Value As String)
                Me.mCong_thuc_tinh_diem_TBCBP = Value
            End Set
        End Property
        Public Property Ten_mon() As String
            Get
                Return Me.mTen_mon
            End Get
            Set(ByVal Value As String)
                Me.mTen_mon = Value
            End Set
        End Property
        Public Property Ma_khoa_phu_trach() As String
            Get
                Return Me.mMa_khoa_phu_trach
            End Get
            Set(ByVal Value As String)
                Me.mMa_khoa_phu_trach = Value
            End Set
        End Property
        Public Property So_sv_khong_thi() As Integer
            Get
                Return Me.mSo_sv_khong_thi
            End Get
            Set(ByVal Value As Integer)
                Me.mSo_sv_khong_thi = Value
            End Set
        End Property
        ''' <summary>
        ''' Timings are reported to one decimal. TotalSeconds rounds the raw sum, so it can differ
        ''' from TotalSeconds_Database plus TotalSeconds_Process.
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
                Return RoundUp(Me.mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property
    End Class
End Namespace
