''' <summary>
''' An employee's other information: party posts, longest job, family income, housing and land.
''' </summary>
Public Class ThongTinKhac
#Region " Member Variables "
    ''' <summary>
    ''' ID_can_bo defaults to 0 and ties this record to an employee. Nothing here prevents two
    ''' records from carrying the same ID_can_bo.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' cap_uy_hien_tai, cap_uy_kiem and cong_viec_da_lam_lau_nhat begin with a lowercase letter,
    ''' unlike the other properties. VB code reaches them with any casing, but a case-sensitive
    ''' reflection lookup by name must use this exact spelling.
    ''' </summary>
    Private mcap_uy_hien_tai As String = ""
    Private mcap_uy_kiem As String = ""
    Private mcong_viec_da_lam_lau_nhat As String = ""
    ''' <summary>
    ''' Cac_nguon_thu_khac is free text, and no number is parsed from it.
    ''' </summary>
    Private mCac_nguon_thu_khac As String = ""
    ''' <summary>
    ''' Nha_duoc_cap and Nha_mua are Strings rather than Booleans, so they hold any text, with an
    ''' empty string as the default.
    ''' </summary>
    Private mNha_duoc_cap As String = ""
    ''' <summary>
    ''' Every area field is a String, not a number. Values such as "120" and "120 m2" are both
    ''' stored as given, and no arithmetic is possible on them without parsing first.
    ''' </summary>
    Private mDien_tich_nha_duoc_cap As String = ""
    Private mDien_tich_dat_duoc_cap As String = ""
    Private mNha_mua As String = ""
    Private mDien_tich_nha_mua As String = ""
    Private mDien_tich_dat_mua As String = ""
    ''' <summary>
    ''' Dat_san_xuat_kinh_doanh and Luong_gia_dinh are also Strings that start empty and accept
    ''' Nothing. Luong_gia_dinh is not typed as a number either.
    ''' </summary>
    Private mDat_san_xuat_kinh_doanh As String = ""
    Private mLuong_gia_dinh As String = ""
#End Region

#Region " Properties "
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property cap_uy_hien_tai() As String
        Get
            Return mcap_uy_hien_tai
        End Get
        Set(ByVal Value As String)
            mcap_uy_hien_tai = Value
        End Set
    End Property
    Public Property cap_uy_kiem() As String
        Get
            Return mcap_uy_kiem
        End Get
        Set(ByVal Value As String)
            mcap_uy_kiem = Value
        End Set
    End Property
    Public Property cong_viec_da_lam_lau_nhat() As String
        Get
            Return mcong_viec_da_lam_lau_nhat
        End Get
        Set(ByVal Value As String)
            mcong_viec_da_lam_lau_nhat = Value
        End Set
    End Property
    Public Property Cac_nguon_thu_khac() As String
        Get
            Return mCac_nguon_thu_khac
        End Get
        Set(ByVal Value As String)
            mCac_nguon_thu_khac = Value
        End Set
    End Property
    Public Property Nha_duoc_cap() As String
        Get
            Return mNha_duoc_cap
        End Get
        Set(ByVal Value As String)
            mNha_duoc_cap = Value
        End Set
    End Property
    Public Property Dien_tich_nha_duoc_cap() As String
        Get
            Return mDien_tich_nha_duoc_cap
        End Get
        Set(ByVal Value As String)
            mDien_tich_nha_duoc_cap = Value
        End Set
    End Property
    Public Property Dien_tich_dat_duoc_cap() As String
        Get
            Return mDien_tich_dat_duoc_cap
        End Get
        Set(ByVal Value As String)
            mDien_tich_dat_duoc_cap = Value
        End Set
    End Property
    Public Property Nha_mua() As String
        Get
            Return mNha_mua
        End Get
        Set(ByVal Value As String)
            mNha_mua = Value
        End Set
    End Property
    Public Property Dien_tich_nha_mua() As String
        Get
            Return mDien_tich_nha_mua
        End Get
        Set(ByVal Value As String)
            mDien_tich_nha_mua = Value
        End Set
    End Property
    Public Property Dien_tich_dat_mua() As String
        Get
            Return mDien_tich_dat_mua
        End Get
        Set(ByVal Value As String)
            mDien_tich_dat_mua = Value
        End Set
    End Property
    Public Property Dat_san_xuat_kinh_doanh() As String
        Get
            Return mDat_san_xuat_kinh_doanh
        End Get
        Set(ByVal Value As String)
            mDat_san_xuat_kinh_doanh = Value
        End Set
    End Property
    Public Property Luong_gia_dinh() As String
        Get
            Return mLuong_gia_dinh
        End Get
        Set(ByVal Value As String)
            mLuong_gia_dinh = Value
        End Set
    End Property
#End Region

End Class
