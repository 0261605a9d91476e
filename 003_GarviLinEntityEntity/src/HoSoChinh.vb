''' <summary>
''' Holds one record as plain private fields behind read-write properties, and is the base class of
''' DaoTaoBoiDuong and DaoTaoChuyenMon, which add their own fields on top. No property validates or
''' converts its value, and each setter writes exactly one field. ID_trang_thai_lam_viec has a text
''' counterpart, Trang_thai_lam_viec, that is stored separately. Unset values are the defaults: 0
''' for Integers, an empty string for Strings, False for Booleans, and Date.MinValue for every Date
''' field, whether or not the field has an initializer.
''' </summary>
Public Class HoSoChinh
    ''' <summary>
    ''' Also reached through the derived classes. They do not redeclare the ID_can_bo property, so
    ''' their ID_can_bo reads and writes this field.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    Private mID_phong_ban As Integer = 0
    ''' <summary>
    ''' The numeric state and Trang_thai_lam_viec are independent. Setting one does not refresh the
    ''' other, so a caller changing one must set both.
    ''' </summary>
    Private mID_trang_thai_lam_viec As Integer = 0
    Private mTrang_thai_lam_viec As String = ""
    ''' <summary>
    ''' Stored as a string, with no check here that it is well-formed or points to anything.
    ''' </summary>
    Private murl_anh As String = ""
    Private mMa_can_bo As String = ""
    Private mHo_ten As String = ""
    Private mID_gioi_tinh As Integer = 0
    Private mTen_goi_khac As String = ""
    Private mBi_danh As String = ""
    ''' <summary>
    ''' Nothing for a Date means Date.MinValue, so a Ngay_sinh that was never assigned reads back as
    ''' 1 January 0001. A test such as Ngay_sinh = Nothing is True exactly when it holds that value.
    ''' </summary>
    Private mNgay_sinh As Date = Nothing
    ''' <summary>
    ''' Each place group pairs free text with two integer IDs. Nothing here checks that
    ''' ID_huyen_noi_sinh belongs to ID_tinh_noi_sinh or that the text matches them, and the same
    ''' holds for the que_quan, thuong_tru and noi_o groups.
    ''' </summary>
    Private mDia_chi_noi_sinh As String = ""
    Private mID_tinh_noi_sinh As Integer = 0
    Private mID_huyen_noi_sinh As Integer = 0
    Private mDia_chi_que_quan As String = ""
    Private mID_tinh_que_quan As Integer = 0
    Private mID_huyen_que_quan As Integer = 0
    Private mDia_chi_thuong_tru As String = ""
    Private mID_tinh_thuong_tru As Integer = 0
    Private mID_huyen_thuong_tru As Integer = 0
    Private mDia_chi_noi_o As String = ""
    Private mID_tinh_noi_o As Integer = 0
    Private mID_huyen_noi_o As Integer = 0
    ''' <summary>
    ''' These IDs start at 0, so an unset value and an explicit 0 look the same to anything reading
    ''' the object.
    ''' </summary>
    Private mID_ton_giao As Integer = 0
    Private mID_dan_toc As Integer = 0
    Private mID_quoc_tich As Integer = 0
    Private mID_tinh_trang_hon_nhan As Integer = 0
    Private mID_thanh_phan_gia_dinh As Integer = 0
    Private mID_thanh_phan_ban_than As Integer = 0
    ''' <summary>
    ''' As a String, this value keeps leading zeros, unlike the Integer fields; no length or digit
    ''' check is done.
    ''' </summary>
    Private mSo_CMND As String = ""
    Private mNgay_cap_CMND As Date = Nothing
    Private mNoi_cap_CMND As String = ""
    ''' <summary>
    ''' Phone and account values are stored as given, including Nothing, because every String setter
    ''' assigns without substitution. After such an assignment the getter returns Nothing instead of
    ''' the initial empty string.
    ''' </summary>
    Private mDien_thoai_di_dong As String = ""
    Private mDien_thoai_nha_rieng As String = ""
    Private mDien_thoai_co_quan As String = ""
    Private mEmail As String = ""
    Private mSo_tai_khoan_ngan_hang As String = ""
    Private mTen_ngan_hang As String = ""
    Private mChi_nhanh_ngan_hang As String = ""
    Private mSo_so_BHXH As String = ""
    Private mNoi_cap_so_BHXH As String = ""
    Private mNgay_cap_so_BHXH As Date = Nothing
    ''' <summary>
    ''' Has no initializer, unlike Tham_gia_BHXH, but a Boolean field still starts False, so the two
    ''' begin equal.
    ''' </summary>
    Private mCo_so_BHXH_khong As Boolean
    ''' <summary>
    ''' Also has no initializer. A Date field starts at Date.MinValue exactly as the = Nothing
    ''' fields do, so no case needs separate handling.
    ''' </summary>
    Private mNgay_tham_gia_BHXH As Date
    ''' <summary>
    ''' Not linked to Co_so_BHXH_khong or Ngay_tham_gia_BHXH. Setting it True leaves the date at
    ''' Date.MinValue unless that is assigned too.
    ''' </summary>
    Private mTham_gia_BHXH As Boolean = False
    Private mGhi_chu_BHXH As String = ""
    Private mMa_so_tcn As String = ""
    Private mNgay_cap_tcn As Date = Nothing
    Private mDon_vi_quan_ly_tcn As String = ""
    ''' <summary>
    ''' The derived classes redeclare CreateUserName, ModifyUserName, CreateDate and ModifyDate,
    ''' which hides these four. A derived object accessed as HoSoChinh uses these fields, while one
    ''' accessed as its own type uses its own, so both copies must be set if both views are read.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' Start at Date.MinValue. Nothing in the class stamps the current time, so they keep that
    ''' value until a caller assigns them.
    ''' </summary>
    Private mCreateDate As Date
    Private mModifyDate As Date

    ''' <summary>
    ''' The setter accepts any Integer, including 0 and negatives; no uniqueness or range rule is
    ''' enforced here.
    ''' </summary>
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(value As Integer)
            mID_can_bo = value
        End Set
    End Property
    Public Property ID_phong_ban() As Integer
        Get
            Return mID_phong_ban
        End Get
        Set(ByVal value As Integer)
            mID_phong_ban = value
        End Set
    End Property
    Public Property ID_trang_thai_lam_viec() As Integer
        Get
            Return mID_trang_thai_lam_viec
        End Get
        Set(value As Integer)
            mID_trang_thai_lam_viec = value
        End Set
    End Property
    Public Property Trang_thai_lam_viec() As String
        Get
            Return mTrang_thai_lam_viec
        End Get
        Set(value As String)
            mTrang_thai_lam_viec = value
        End Set
    End Property
    Public Property url_anh() As String
        Get
            Return murl_anh
        End Get
        Set(ByVal value As String)
            murl_anh = value
        End Set
    End Property
    Public Property Ma_can_bo() As String
        Get
            Return mMa_can_bo
        End Get
        Set(value As String)
            mMa_can_bo = value
        End Set
    End Property
    Public Property Ho_ten() As String
        Get
            Return mHo_ten
        End Get
        Set(value As String)
            mHo_ten = value
        End Set
    End Property
    Public Property ID_gioi_tinh() As Integer
        Get
            Return mID_gioi_tinh
        End Get
        Set(value As Integer)
            mID_gioi_tinh = value
        End Set
    End Property
    Public Property Ten_goi_khac() As String
        Get
            Return mTen_goi_khac
        End Get
        Set(value As String)
            mTen_goi_khac = value
        End Set
    End Property
    Public Property Bi_danh() As String
        Get
            Return mBi_danh
        End Get
        Set(ByVal value As String)
            mBi_danh = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns a Date value, so it can signal an unset value only by returning
    ''' Date.MinValue.
    ''' </summary>
    Public Property Ngay_sinh() As Date
        Get
            Return mNgay_sinh
        End Get
        Set(ByVal value As Date)
            mNgay_sinh = value
        End Set
    End Property
    Public Property Dia_chi_noi_sinh() As String
        Get
            Return mDia_chi_noi_sinh
        End Get
        Set(value As String)
            mDia_chi_noi_sinh = value
        End Set
    End Property
    Public Property ID_tinh_noi_sinh() As Integer
        Get
            Return mID_tinh_noi_sinh
        End Get
        Set(value As Integer)
            mID_tinh_noi_sinh = value
        End Set
    End Property
    Public Property ID_huyen_noi_sinh() As Integer
        Get
            Return mID_huyen_noi_sinh
        End Get
        Set(value As Integer)
            mID_huyen_noi_sinh = value
        End Set
    End Property
    Public Property Dia_chi_que_quan() As String
        Get
            Return mDia_chi_que_quan
        End Get
        Set(value As String)
            mDia_chi_que_quan = value
        End Set
    End Property
    Public Property ID_tinh_que_quan() As Integer
        Get
            Return mID_tinh_que_quan
        End Get
        Set(value As Integer)
            mID_tinh_que_quan = value
        End Set
    End Property
    Public Property ID_huyen_que_quan() As Integer
        Get
            Return mID_huyen_que_quan
        End Get
        Set(value As Integer)
            mID_huyen_que_quan = value
        End Set
    End Property
    Public Property Dia_chi_thuong_tru() As String
        Get
            Return mDia_chi_thuong_tru
        End Get
        Set(value As String)
            mDia_chi_thuong_tru = value
        End Set
    End Property
    Public Property ID_tinh_thuong_tru() As Integer
        Get
            Return mID_tinh_thuong_tru
        End Get
        Set(value As Integer)
            mID_tinh_thuong_tru = value
        End Set
    End Property
    Public Property ID_huyen_thuong_tru() As Integer
        Get
            Return mID_huyen_thuong_tru
        End Get
        Set(value As Integer)
            mID_huyen_thuong_tru = value
        End Set
    End Property
    Public Property Dia_chi_noi_o() As String
        Get
            Return mDia_chi_noi_o
        End Get
        Set(value As String)
            mDia_chi_noi_o = value
        End Set
    End Property
    Public Property ID_tinh_noi_o() As Integer
        Get
            Return mID_tinh_noi_o
        End Get
        Set(value As Integer)
            mID_tinh_noi_o = value
        End Set
    End Property
    Public Property ID_huyen_noi_o() As Integer
        Get
            Return mID_huyen_noi_o
        End Get
        Set(value As Integer)
            mID_huyen_noi_o = value
        End Set
    End Property
    Public Property ID_ton_giao() As Integer
        Get
            Return mID_ton_giao
        End Get
        Set(value As Integer)
            mID_ton_giao = value
        End Set
    End Property
    Public Property ID_dan_toc() As Integer
        Get
            Return mID_dan_toc
        End Get
        Set(value As Integer)
            mID_dan_toc = value
        End Set
    End Property
    Public Property ID_quoc_tich() As Integer
        Get
            Return mID_quoc_tich
        End Get
        Set(value As Integer)
            mID_quoc_tich = value
        End Set
    End Property
    Public Property ID_tinh_trang_hon_nhan() As Integer
        Get
            Return mID_tinh_trang_hon_nhan
        End Get
        Set(value As Integer)
            mID_tinh_trang_hon_nhan = value
        End Set
    End Property
    Public Property ID_thanh_phan_gia_dinh() As Integer
        Get
            Return mID_thanh_phan_gia_dinh
        End Get
        Set(value As Integer)
            mID_thanh_phan_gia_dinh = value
        End Set
    End Property
    Public Property ID_thanh_phan_ban_than() As Integer
        Get
            Return mID_thanh_phan_ban_than
        End Get
        Set(value As Integer)
            mID_thanh_phan_ban_than = value
        End Set
    End Property
    Public Property So_CMND() As String
        Get
            Return mSo_CMND
        End Get
        Set(value As String)
            mSo_CMND = value
        End Set
    End Property
    ''' <summary>
    ''' Kept separately from So_CMND, so clearing the number leaves this date in place.
    ''' </summary>
    Public Property Ngay_cap_CMND() As Date
        Get
            Return mNgay_cap_CMND
        End Get
        Set(ByVal value As Date)
            mNgay_cap_CMND = value
        End Set
    End Property
    Public Property Noi_cap_CMND() As String
        Get
            Return mNoi_cap_CMND
        End Get
        Set(value As String)
            mNoi_cap_CMND = value
        End Set
    End Property
    Public Property Dien_thoai_di_dong() As String
        Get
            Return mDien_thoai_di_dong
        End Get
        Set(value As String)
            mDien_thoai_di_dong = value
        End Set
    End Property
    Public Property Dien_thoai_nha_rieng() As String
        Get
            Return mDien_thoai_nha_rieng
        End Get
        Set(value As String)
            mDien_thoai_nha_rieng = value
        End Set
    End Property
    Public Property Dien_thoai_co_quan() As String
        Get
            Return mDien_thoai_co_quan
        End Get
        Set(ByVal value As String)
            mDien_thoai_co_quan = value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return mEmail
        End Get
        Set(ByVal value As String)
            mEmail = value
        End Set
    End Property
    Public Property So_tai_khoan_ngan_hang() As String
        Get
            Return mSo_tai_khoan_ngan_hang
        End Get
        Set(value As String)
            mSo_tai_khoan_ngan_hang = value
        End Set
    End Property
    Public Property Ten_ngan_hang() As String
        Get
            Return mTen_ngan_hang
        End Get
        Set(value As String)
            mTen_ngan_hang = value
        End Set
    End Property
    Public Property Chi_nhanh_ngan_hang() As String
        Get
            Return mChi_nhanh_ngan_hang
        End Get
        Set(value As String)
            mChi_nhanh_ngan_hang = value
        End Set
    End Property
    Public Property So_so_BHXH() As String
        Get
            Return mSo_so_BHXH
        End Get
        Set(value As String)
            mSo_so_BHXH = value
        End Set
    End Property
    Public Property Noi_cap_so_BHXH() As String
        Get
            Return mNoi_cap_so_BHXH
        End Get
        Set(value As String)
            mNoi_cap_so_BHXH = value
        End Set
    End Property
    Public Property Ngay_cap_so_BHXH() As Date
        Get
            Return mNgay_cap_so_BHXH
        End Get
        Set(value As Date)
            mNgay_cap_so_BHXH = value
        End Set
    End Property
    Public Property Co_so_BHXH_khong() As Boolean
        Get
            Return mCo_so_BHXH_khong
        End Get
        Set(value As Boolean)
            mCo_so_BHXH_khong = value
        End Set
    End Property
    Public Property Ngay_tham_gia_BHXH() As Date
        Get
            Return mNgay_tham_gia_BHXH
        End Get
        Set(value As Date)
            mNgay_tham_gia_BHXH = value
        End Set
    End Property
    Public Property Tham_gia_BHXH() As Boolean
        Get
            Return mTham_gia_BHXH
        End Get
        Set(value As Boolean)
            mTham_gia_BHXH = value
        End Set
    End Property
    Public Property Ghi_chu_BHXH() As String
        Get
            Return mGhi_chu_BHXH
        End Get
        Set(value As String)
            mGhi_chu_BHXH = value
        End Set
    End Property
    Public Property Ma_so_tcn() As String
        Get
            Return mMa_so_tcn
        End Get
        Set(ByVal value As String)
            mMa_so_tcn = value
        End Set
    End Property
    ''' <summary>
    ''' Set independently of Ma_so_tcn, so this date can remain set while Ma_so_tcn is empty.
    ''' </summary>
    Public Property Ngay_cap_tcn() As Date
        Get
            Return mNgay_cap_tcn
        End Get
        Set(value As Date)
            mNgay_cap_tcn = value
        End Set
    End Property
    Public Property Don_vi_quan_ly_tcn() As String
        Get
            Return mDon_vi_quan_ly_tcn
        End Get
        Set(value As String)
            mDon_vi_quan_ly_tcn = value
        End Set
    End Property
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(value As String)
            mCreateUserName = value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(value As String)
            mModifyUserName = value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(value As Date)
            mCreateDate = value
        End Set
    End Property
    ''' <summary>
    ''' Not compared with CreateDate, so a value earlier than CreateDate is stored as given.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property
End Class
