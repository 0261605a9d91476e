''' <summary>
''' Holds a current set of values in private fields, each exposed by a pass-through property with no
''' validation or calculation. Its numbers mix types: the percentages and factors He_so_luong,
''' Phan_tram_huong_luong and He_so_chenh_lech_luong are Double, while So_tien_luong and
''' Phan_tram_vuot_khung are Integer. Moving values between these properties, or to and from
''' LuongDaXet and LuongQuaTrinh, therefore needs conversions. No property depends on another, so
''' So_tien_luong is never derived from He_so_luong inside the class.
''' </summary>
Public Class Luong
    Private mID_can_bo As Integer = 0
    Private mID_ngach_luong As Integer = 0
    Private mBac_luong As Integer = 0
    ''' <summary>
    ''' Initializing a Date to Nothing yields Date.MinValue, the same result as leaving it
    ''' uninitialized as HoSoChinhTri does.
    ''' </summary>
    Private mNgay_huong_luong As Date = Nothing
    Private mNgay_xet_luong_lan_sau As Date = Nothing
    ''' <summary>
    ''' Double here, but LuongDaXet keeps the matching value as Integer. Converting 82.5 there with
    ''' CInt gives 82, because VB rounds a .5 to the even neighbour.
    ''' </summary>
    Private mPhan_tram_huong_luong As Double = 0
    Private mHe_so_luong As Double = 0
    ''' <summary>
    ''' Integer, so a Double amount needs a narrowing conversion. CInt(2.5) gives 2, and any value
    ''' above 2,147,483,647 throws OverflowException.
    ''' </summary>
    Private mSo_tien_luong As Integer = 0
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date = Nothing
    Private mModifyDate As Date = Nothing
    ''' <summary>
    ''' The only String here without an initializer, so it starts as Nothing rather than "". Calling
    ''' .Length on it before it is set throws NullReferenceException.
    ''' </summary>
    Private mGhi_chu_luong_hien_tai As String
    ''' <summary>
    ''' Integer, unlike the Double percentage above; fractional values cannot be held.
    ''' </summary>
    Private mPhan_tram_vuot_khung As Integer = 0
    Private mPhu_cap_uu_dai As Boolean = False
    Private mHe_so_chenh_lech_luong As Double = 0

    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Public Property ID_ngach_luong() As Integer
        Get
            Return mID_ngach_luong
        End Get
        Set(ByVal value As Integer)
            mID_ngach_luong = value
        End Set
    End Property

    Public Property Bac_luong() As Integer
        Get
            Return mBac_luong
        End Get
        Set(ByVal value As Integer)
            mBac_luong = value
        End Set
    End Property

    Public Property Ngay_huong_luong() As Date
        Get
            Return mNgay_huong_luong
        End Get
        Set(ByVal value As Date)
            mNgay_huong_luong = value
        End Set
    End Property

    Public Property Ngay_xet_luong_lan_sau() As Date
        Get
            Return mNgay_xet_luong_lan_sau
        End Get
        Set(ByVal value As Date)
            mNgay_xet_luong_lan_sau = value
        End Set
    End Property

    Public Property Phan_tram_huong_luong() As Double
        Get
            Return mPhan_tram_huong_luong
        End Get
        Set(ByVal value As Double)
            mPhan_tram_huong_luong = value
        End Set
    End Property

    Public Property He_so_luong() As Double
        Get
            Return mHe_so_luong
        End Get
        Set(ByVal value As Double)
            mHe_so_luong = value
        End Set
    End Property

    Public Property So_tien_luong() As Integer
        Get
            Return mSo_tien_luong
        End Get
        Set(ByVal value As Integer)
            mSo_tien_luong = value
        End Set
    End Property

    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for a fresh instance, unlike the other String getters here, which return "".
    ''' </summary>
    Public Property Ghi_chu_luong_hien_tai() As String
        Get
            Return mGhi_chu_luong_hien_tai
        End Get
        Set(ByVal value As String)
            mGhi_chu_luong_hien_tai = value
        End Set
    End Property

    Public Property Phan_tram_vuot_khung() As Integer
        Get
            Return mPhan_tram_vuot_khung
        End Get
        Set(ByVal value As Integer)
            mPhan_tram_vuot_khung = value
        End Set
    End Property

    Public Property Phu_cap_uu_dai() As Boolean
        Get
            Return mPhu_cap_uu_dai
        End Get
        Set(ByVal value As Boolean)
            mPhu_cap_uu_dai = value
        End Set
    End Property

    Public Property He_so_chenh_lech_luong() As Double
        Get
            Return mHe_so_chenh_lech_luong
        End Get
        Set(ByVal value As Double)
            mHe_so_chenh_lech_luong = value
        End Set
    End Property

End Class
