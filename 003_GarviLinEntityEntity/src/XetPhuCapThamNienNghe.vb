''' <summary>
''' Holds one record as read/write properties over private fields, with two parallel sets of values:
''' a _cu set and a _moi set. Each set has a Double coefficient, a Date and an Integer amount.
''' Integer round, month and year numbers, a date, two text values and four audit values sit
''' alongside them. Nothing links the sets, so a caller preparing the _moi values must assign all
''' three itself, and the _cu values stay as they were. No setter validates its input, and
''' unassigned values keep 0, an empty string, or Date.MinValue.
''' </summary>
Public Class XetPhuCapThamNienNghe
    Private mID_xet_phu_cap_tham_nien_nghe As Integer = 0
    Public Property ID_xet_phu_cap_tham_nien_nghe() As Integer
        Get
            Return mID_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As Integer)
            mID_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    ''' <summary>
    ''' Integer link by value only, 0 until set.
    ''' </summary>
    Private mID_chuc_danh As Integer = 0
    Public Property ID_chuc_danh() As Integer
        Get
            Return mID_chuc_danh
        End Get
        Set(ByVal value As Integer)
            mID_chuc_danh = value
        End Set
    End Property

    ''' <summary>
    ''' Round, month and year are separate Integers defaulting to 0. The month is not range-checked,
    ''' so 0 and 13 are both stored.
    ''' </summary>
    Private mDot_xet_phu_cap_tham_nien_nghe As Integer = 0
    Public Property Dot_xet_phu_cap_tham_nien_nghe() As Integer
        Get
            Return mDot_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As Integer)
            mDot_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    Private mThang_xet_phu_cap_tham_nien_nghe As Integer = 0
    Public Property Thang_xet_phu_cap_tham_nien_nghe() As Integer
        Get
            Return mThang_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As Integer)
            mThang_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    Private mNam_xet_phu_cap_tham_nien_nghe As Integer = 0
    Public Property Nam_xet_phu_cap_tham_nien_nghe() As Integer
        Get
            Return mNam_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As Integer)
            mNam_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    ''' <summary>
    ''' 0.0 and 0 are the same Double. An untouched object therefore shows equal _cu and _moi
    ''' coefficients.
    ''' </summary>
    Private mHe_so_phu_cap_tham_nien_cu As Double = 0.0
    Public Property He_so_phu_cap_tham_nien_cu() As Double
        Get
            Return mHe_so_phu_cap_tham_nien_cu
        End Get
        Set(ByVal value As Double)
            mHe_so_phu_cap_tham_nien_cu = value
        End Set
    End Property

    ''' <summary>
    ''' Date.MinValue until set, as with the other dates here.
    ''' </summary>
    Private mNgay_huong_phu_cap_tham_nien_cu As Date
    Public Property Ngay_huong_phu_cap_tham_nien_cu() As Date
        Get
            Return mNgay_huong_phu_cap_tham_nien_cu
        End Get
        Set(ByVal value As Date)
            mNgay_huong_phu_cap_tham_nien_cu = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer amount, so a computed Double must be converted first. CInt(1234.5) gives 1234,
    ''' because halves round to even.
    ''' </summary>
    Private mSo_tien_phu_cap_tham_nien_cu As Integer = 0
    Public Property So_tien_phu_cap_tham_nien_cu() As Integer
        Get
            Return mSo_tien_phu_cap_tham_nien_cu
        End Get
        Set(ByVal value As Integer)
            mSo_tien_phu_cap_tham_nien_cu = value
        End Set
    End Property

    ''' <summary>
    ''' The _moi counterpart of the coefficient above. It is independent of it and is not compared
    ''' or copied from it.
    ''' </summary>
    Private mHe_so_phu_cap_tham_nien_moi As Double = 0
    Public Property He_so_phu_cap_tham_nien_moi() As Double
        Get
            Return mHe_so_phu_cap_tham_nien_moi
        End Get
        Set(ByVal value As Double)
            mHe_so_phu_cap_tham_nien_moi = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing requires this date to fall after Ngay_huong_phu_cap_tham_nien_cu.
    ''' </summary>
    Private mNgay_huong_phu_cap_tham_nien_moi As Date
    Public Property Ngay_huong_phu_cap_tham_nien_moi() As Date
        Get
            Return mNgay_huong_phu_cap_tham_nien_moi
        End Get
        Set(ByVal value As Date)
            mNgay_huong_phu_cap_tham_nien_moi = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer like the _cu amount. Values over 2,147,483,647 cannot be stored and make CInt
    ''' throw OverflowException.
    ''' </summary>
    Private mSo_tien_phu_cap_tham_nien_moi As Integer = 0
    Public Property So_tien_phu_cap_tham_nien_moi() As Integer
        Get
            Return mSo_tien_phu_cap_tham_nien_moi
        End Get
        Set(ByVal value As Integer)
            mSo_tien_phu_cap_tham_nien_moi = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from both benefit dates and never derived from them here.
    ''' </summary>
    Private mNgay_xet_phu_cap_tham_nien_nghe As Date
    Public Property Ngay_xet_phu_cap_tham_nien_nghe() As Date
        Get
            Return mNgay_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As Date)
            mNgay_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    ''' <summary>
    ''' Text values accept any string, including Nothing, which then replaces the "" default.
    ''' </summary>
    Private mLy_do_xet_phu_cap_tham_nien_nghe As String = ""
    Public Property Ly_do_xet_phu_cap_tham_nien_nghe() As String
        Get
            Return mLy_do_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As String)
            mLy_do_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    Private mGhi_chu_xet_phu_cap_tham_nien_nghe As String = ""
    Public Property Ghi_chu_xet_phu_cap_tham_nien_nghe() As String
        Get
            Return mGhi_chu_xet_phu_cap_tham_nien_nghe
        End Get
        Set(ByVal value As String)
            mGhi_chu_xet_phu_cap_tham_nien_nghe = value
        End Set
    End Property

    ''' <summary>
    ''' The audit user names and dates are set only by callers. Nothing here updates them when
    ''' another property changes.
    ''' </summary>
    Private mCreateUserName As String = ""
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Private mModifyUserName As String = ""
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Private mCreateDate As Date
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    Private mModifyDate As Date
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

End Class
