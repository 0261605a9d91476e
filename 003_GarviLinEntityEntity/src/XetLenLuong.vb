''' <summary>
''' Holds one record as read/write properties over Private fields that are all declared at the top,
''' each returned and stored unchanged. The values form matching _cu and _moi groups: an Integer
''' step, a Double coefficient, an Integer percentage, an Integer amount and a Date. The class does
''' no calculation between the groups, and nothing new is derived from the old values, so callers
''' must fill both groups. Nam_xet, Thang_xet and Dot_xet are separate Integers with no range
''' checks, so Thang_xet, for example, accepts 13 or 0.
''' </summary>
Public Class XetLenLuong
    Private mID_can_bo As Integer = 0
    Private mID_ngach_luong As Integer = 0
    ''' <summary>
    ''' Bac_luong_cu and Bac_luong_moi are independent. No rule here requires the new step to be
    ''' higher than the old one, so equal or lower values are stored as given.
    ''' </summary>
    Private mBac_luong_cu As Integer = 0
    Private mHe_so_luong_cu As Double = 0
    Private mPhan_tram_huong_luong_cu As Integer = 0
    ''' <summary>
    ''' Integer, so amounts are whole numbers up to Integer.MaxValue. A fractional source value must
    ''' be converted first, and CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private mSo_tien_luong_cu As Integer = 0
    ''' <summary>
    ''' No initializer, so Ngay_huong_luong_cu and Ngay_huong_luong_moi both start at Date.MinValue.
    ''' That is the same value that the explicit Nothing gives Ngay_xet_len_luong_moi below.
    ''' </summary>
    Private mNgay_huong_luong_cu As Date
    Private mBac_luong_moi As Integer = 0
    Private mHe_so_luong_moi As Double = 0
    Private mPhan_tram_huong_luong_moi As Integer = 0
    Private mSo_tien_luong_moi As Integer = 0
    Private mNgay_huong_luong_moi As Date
    Private mNam_xet As Integer = 0
    Private mThang_xet As Integer = 0
    Private mDot_xet As Integer = 0
    Private mNgay_xet_len_luong_moi As Date = Nothing
    ''' <summary>
    ''' A whole-number percentage defaulting to 0. No bound keeps it between 0 and 100.
    ''' </summary>
    Private mPhan_tram_vuot_khung_moi As Integer = 0

    Public Property Ngay_xet_len_luong_moi() As Date
        Get
            Return mNgay_xet_len_luong_moi
        End Get
        Set(ByVal Value As Date)
            mNgay_xet_len_luong_moi = Value
        End Set
    End Property

    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property ID_ngach_luong() As Integer
        Get
            Return mID_ngach_luong
        End Get
        Set(ByVal Value As Integer)
            mID_ngach_luong = Value
        End Set
    End Property
    Public Property Bac_luong_cu() As Integer
        Get
            Return mBac_luong_cu
        End Get
        Set(ByVal Value As Integer)
            mBac_luong_cu = Value
        End Set
    End Property
    Public Property He_so_luong_cu() As Double
        Get
            Return mHe_so_luong_cu
        End Get
        Set(ByVal Value As Double)
            mHe_so_luong_cu = Value
        End Set
    End Property
    Public Property Phan_tram_huong_luong_cu() As Integer
        Get
            Return mPhan_tram_huong_luong_cu
        End Get
        Set(ByVal Value As Integer)
            mPhan_tram_huong_luong_cu = Value
        End Set
    End Property
    Public Property So_tien_luong_cu() As Integer

        Get
            Return mSo_tien_luong_cu
        End Get
        Set(ByVal Value As Integer)
            mSo_tien_luong_cu = Value
        End Set
    End Property
    Public Property Ngay_huong_luong_cu() As Date
        Get
            Return mNgay_huong_luong_cu
        End Get
        Set(ByVal Value As Date)
            mNgay_huong_luong_cu = Value
        End Set
    End Property
    Public Property Bac_luong_moi() As Integer
        Get
            Return mBac_luong_moi
        End Get
        Set(ByVal Value As Integer)
            mBac_luong_moi = Value
        End Set
    End Property
    Public Property He_so_luong_moi() As Double
        Get
            Return mHe_so_luong_moi
        End Get
        Set(ByVal Value As Double)
            mHe_so_luong_moi = Value
        End Set
    End Property
    Public Property Phan_tram_huong_luong_moi() As Integer
        Get
            Return mPhan_tram_huong_luong_moi
        End Get
        Set(ByVal Value As Integer)
            mPhan_tram_huong_luong_moi = Value
        End Set
    End Property
    Public Property So_tien_luong_moi() As Integer
        Get
            Return mSo_tien_luong_moi
        End Get
        Set(ByVal Value As Integer)
            mSo_tien_luong_moi = Value
        End Set
    End Property
    Public Property Ngay_huong_luong_moi() As Date
        Get
            Return mNgay_huong_luong_moi
        End Get
        Set(ByVal Value As Date)
            mNgay_huong_luong_moi = Value
        End Set
    End Property
    Public Property Nam_xet() As Integer
        Get
            Return mNam_xet
        End Get
        Set(ByVal Value As Integer)
            mNam_xet = Value
        End Set
    End Property
    Public Property Thang_xet() As Integer
        Get
            Return mThang_xet
        End Get
        Set(ByVal Value As Integer)
            mThang_xet = Value
        End Set
    End Property
    Public Property Dot_xet() As Integer
        Get
            Return mDot_xet
        End Get
        Set(ByVal Value As Integer)
            mDot_xet = Value
        End Set
    End Property

    Public Property Phan_tram_vuot_khung_moi() As Integer
        Get
            Return mPhan_tram_vuot_khung_moi
        End Get
        Set(ByVal Value As Integer)
            mPhan_tram_vuot_khung_moi = Value
        End Set
    End Property
End Class
