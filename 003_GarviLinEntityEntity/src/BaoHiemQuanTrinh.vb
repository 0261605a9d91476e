''' <summary>
''' Extends HoSoChinh with a further set of values: identifiers, a date range, a description text,
''' an Integer amount, a flag, two Double rates, a month count and a Double factor. Each public
''' property is a plain pass-through to its private field, so whatever is assigned is returned
''' unchanged, with no range, ordering or null checks. Everything inherited from HoSoChinh is
''' reachable through the same instance alongside these values.
''' </summary>
Public Class BaoHiemQuanTrinh
    Inherits HoSoChinh

#Region " Member Variables "
    Private mID_bao_hiem As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mID_loai_phat_sinh As Integer = 0
    ''' <summary>
    ''' Date fields without an initializer start as Date.MinValue (1 January of year 1), so a record
    ''' whose dates were never assigned reads back that value; a Date can never be Nothing.
    ''' </summary>
    Private mTu_ngay_bao_hiem As Date
    Private mDen_ngay_bao_hiem As Date
    Private mDien_giai_bao_hiem As String = ""
    ''' <summary>
    ''' Integer caps the amount at 2,147,483,647; assigning a larger Long or Decimal through an
    ''' implicit conversion throws OverflowException instead of storing it.
    ''' </summary>
    Private mSo_tien_dong_bao_hiem As Integer = 0
    Private mDong_tai_don_vi As Boolean = False
    Private mTy_le_dong_BHXH As Double = 0
    Private mTy_le_dong_BHYT As Double = 0

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date
    Private mSo_thang_dong_bao_hiem As Integer = 0
    Private mHe_so_luong_dong_bhxh As Double = 0

#End Region

#Region " Properties "

    Public Property ID_bao_hiem() As Integer
        Get
            Return mID_bao_hiem
        End Get
        Set(ByVal value As Integer)
            mID_bao_hiem = value
        End Set
    End Property

    Public Property ID_loai_phat_sinh() As Integer
        Get
            Return mID_loai_phat_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_loai_phat_sinh = Value
        End Set
    End Property
    Public Property Tu_ngay_bao_hiem() As Date
        Get
            Return mTu_ngay_bao_hiem
        End Get
        Set(ByVal value As Date)
            mTu_ngay_bao_hiem = value
        End Set
    End Property

    ''' <summary>
    ''' Set independently of Tu_ngay_bao_hiem; no ordering between the two dates is checked here, so
    ''' an end before the start is stored as given.
    ''' </summary>
    Public Property Den_ngay_bao_hiem() As Date
        Get
            Return mDen_ngay_bao_hiem
        End Get
        Set(ByVal value As Date)
            mDen_ngay_bao_hiem = value
        End Set
    End Property

    ''' <summary>
    ''' Can be set to Nothing; only the initial value is the empty string, so readers should not
    ''' assume a non-null result.
    ''' </summary>
    Public Property Dien_giai_bao_hiem() As String
        Get
            Return mDien_giai_bao_hiem
        End Get
        Set(ByVal Value As String)
            mDien_giai_bao_hiem = Value
        End Set
    End Property
    Public Property So_tien_dong_bao_hiem() As Integer
        Get
            Return mSo_tien_dong_bao_hiem
        End Get
        Set(ByVal Value As Integer)
            mSo_tien_dong_bao_hiem = Value
        End Set
    End Property
    Public Property Dong_tai_don_vi() As Boolean
        Get
            Return mDong_tai_don_vi
        End Get
        Set(ByVal Value As Boolean)
            mDong_tai_don_vi = Value
        End Set
    End Property
    ''' <summary>
    ''' Both rates are Doubles passed through unscaled: whichever scale the caller uses, 0.08 or 8,
    ''' comes back exactly as assigned.
    ''' </summary>
    Public Property Ty_le_dong_BHYT() As Double
        Get
            Return mTy_le_dong_BHYT
        End Get
        Set(ByVal Value As Double)
            mTy_le_dong_BHYT = Value
        End Set
    End Property

    Public Property Ty_le_dong_BHXH() As Double
        Get
            Return mTy_le_dong_BHXH
        End Get
        Set(ByVal Value As Double)
            mTy_le_dong_BHXH = Value
        End Set
    End Property
    Public Property So_thang_dong_bao_hiem() As Integer
        Get
            Return mSo_thang_dong_bao_hiem
        End Get
        Set(ByVal value As Integer)
            mSo_thang_dong_bao_hiem = value
        End Set
    End Property
    Public Property He_so_luong_dong_bhxh() As Double
        Get
            Return mHe_so_luong_dong_bhxh
        End Get
        Set(ByVal value As Double)
            mHe_so_luong_dong_bhxh = value
        End Set
    End Property


#End Region


End Class
