''' <summary>
''' A student's tuition support application and its approval.
''' </summary>
Public Class DanhSachHoTroHocPhi
#Region " Member Variables "
    ''' <summary>
    ''' ID_sv, ID_loai_chi_tieu and ID_tinh_dau_thau are Integer keys, all 0 on a new object, and
    ''' none is checked here.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mID_loai_chi_tieu As Integer = 0
    Private mID_tinh_dau_thau As Integer = 0
    ''' <summary>
    ''' Nguoi_dang_ky and Nguoi_duyet are plain strings, each set separately.
    ''' </summary>
    Private mNguoi_dang_ky As String = ""
    ''' <summary>
    ''' An Integer ordering, 0 by default. Nothing here checks its range or duplicates across
    ''' applications.
    ''' </summary>
    Private mThu_tu_uu_tien As Integer = 0
    ''' <summary>
    ''' 0 on a new object.
    ''' </summary>
    Private mID_ho_tro As Integer = 0
    ''' <summary>
    ''' Hoc_ky and Nam_hoc together place the application in a term. Hoc_ky is an Integer, while
    ''' Nam_hoc is a String kept in whatever form the caller supplies, with no format check.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' An Integer code, 0 by default. So_quyet_dinh, Ngay_quyet_dinh and Nguoi_duyet are separate
    ''' fields that nothing here ties to it.
    ''' </summary>
    Private mTrang_thai As Integer = 0
    Private mSo_quyet_dinh As String = ""
    ''' <summary>
    ''' Starts as Nothing, which for a Date is DateTime.MinValue, so an application without a
    ''' decision carries that minimum date.
    ''' </summary>
    Private mNgay_quyet_dinh As Date = Nothing
    ''' <summary>
    ''' Free text, "" on a new object.
    ''' </summary>
    Private mNoi_dung As String = ""
    Private mNguoi_duyet As String = ""
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_loai_chi_tieu() As Integer
        Get
            Return mID_loai_chi_tieu
        End Get
        Set(ByVal Value As Integer)
            mID_loai_chi_tieu = Value
        End Set
    End Property
    Public Property ID_tinh_dau_thau() As Integer
        Get
            Return mID_tinh_dau_thau
        End Get
        Set(ByVal Value As Integer)
            mID_tinh_dau_thau = Value
        End Set
    End Property
    Public Property Nguoi_dang_ky() As String
        Get
            Return mNguoi_dang_ky
        End Get
        Set(ByVal Value As String)
            mNguoi_dang_ky = Value
        End Set
    End Property
    Public Property Thu_tu_uu_tien() As Integer
        Get
            Return mThu_tu_uu_tien
        End Get
        Set(ByVal Value As Integer)
            mThu_tu_uu_tien = Value
        End Set
    End Property
    Public Property ID_ho_tro() As Integer
        Get
            Return mID_ho_tro
        End Get
        Set(ByVal Value As Integer)
            mID_ho_tro = Value
        End Set
    End Property
    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky = Value
        End Set
    End Property
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    Public Property Trang_thai() As Integer
        Get
            Return mTrang_thai
        End Get
        Set(ByVal Value As Integer)
            mTrang_thai = Value
        End Set
    End Property
    Public Property So_quyet_dinh() As String
        Get
            Return mSo_quyet_dinh
        End Get
        Set(ByVal Value As String)
            mSo_quyet_dinh = Value
        End Set
    End Property
    Public Property Ngay_quyet_dinh() As Date
        Get
            Return mNgay_quyet_dinh
        End Get
        Set(ByVal Value As Date)
            mNgay_quyet_dinh = Value
        End Set
    End Property
    Public Property Noi_dung() As String
        Get
            Return mNoi_dung
        End Get
        Set(ByVal Value As String)
            mNoi_dung = Value
        End Set
    End Property
    Public Property Nguoi_duyet() As String
        Get
            Return mNguoi_duyet
        End Get
        Set(ByVal Value As String)
            mNguoi_duyet = Value
        End Set
    End Property
#End Region

End Class
