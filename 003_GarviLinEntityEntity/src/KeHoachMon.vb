''' <summary>
''' Holds one record in private fields declared in the Declare region, each mirrored by a same-named
''' read/write property in the Property region. Every property is a direct pass-through: no
''' validation, no derived values and no link between fields. Integers default to 0 and Strings to
''' an empty string. The two range dates have no initializer, and the exam date is set to Nothing,
''' so all three start at the Date default of midnight, 1 January 0001. Setters can be called in any
''' order, because none reads another field.
''' </summary>
Public Class KeHoachMon
#Region "Declare"
    ''' <summary>
    ''' Dim at class level declares Private fields, so these behave like the Private fields in the
    ''' other entity classes and can be reached only through the properties below.
    ''' </summary>
    Dim mID_kh_mon As Integer = 0
    Dim mHoc_ky As Integer = 0
    Dim mNam_hoc As String = ""
    Dim mID_lop As Integer = 0
    ''' <summary>
    ''' Stored separately from mID_lop. Setting one never changes the other.
    ''' </summary>
    Dim mID_lop_gep As Integer = 0
    Dim mID_mon As Integer = 0
    Dim mLoai_gio As Integer = 0
    ''' <summary>
    ''' Integer, so it holds whole numbers only, unlike the Double credit field in DuBaoLopTinChi.
    ''' </summary>
    Dim mSo_hoc_trinh As Integer = 0
    Dim mSo_tiet_ctdt As Integer = 0
    Dim mSo_tiet_tuan As Integer = 0
    ''' <summary>
    ''' Top_thu, STT_mon, ID_cb, ID_phong, Ca_hoc and Giai_doan are plain Integers defaulting to 0,
    ''' and no setter restricts their range.
    ''' </summary>
    Dim mTop_thu As Integer = 0
    Dim mSTT_mon As Integer = 0
    Dim mID_cb As Integer = 0
    Dim mID_phong As Integer = 0
    Dim mCa_hoc As Integer = 0
    Dim mGiai_doan As Integer = 0
    ''' <summary>
    ''' Nothing checks that Tu_tuan is at most Den_tuan. Setting 10 and then 5 stores both as given,
    ''' so code that walks from one week to the other must check the order itself.
    ''' </summary>
    Dim mTu_tuan As Integer = 0
    Dim mDen_tuan As Integer = 0

    ''' <summary>
    ''' With no initializer, both dates start at Date's default, 1/1/0001 00:00:00, which equals
    ''' Date.MinValue. Callers can test against that value to detect an unset range. As with the
    ''' weeks, the start is not checked against the end.
    ''' </summary>
    Dim mTu_ngay As Date
    Dim mDen_ngay As Date
    Dim mKy_hieu As String = ""
    Dim mTen_mon As String = ""
    ''' <summary>
    ''' Chia_cap_tiet is a free-form string defaulting to empty. This class does not parse it.
    ''' </summary>
    Dim mChia_cap_tiet As String = ""

    Dim mGhi_chu As String = ""

    ''' <summary>
    ''' Assigning Nothing to a Date stores its default value, so an unset Ngay_thi equals
    ''' Date.MinValue rather than a null. This matches the two uninitialized dates above.
    ''' </summary>
    Dim mNgay_thi As Date = Nothing
    Dim mCa_thi As Integer = 0

#End Region

#Region "Property"
    ''' <summary>
    ''' The exam pair is declared last but exposed first. The order of properties has no effect on
    ''' behaviour.
    ''' </summary>
    Public Property Ca_thi() As Integer
        Get
            Return mCa_thi
        End Get
        Set(ByVal Value As Integer)
            mCa_thi = Value
        End Set
    End Property
    Public Property Ngay_thi() As Date
        Get
            Return mNgay_thi
        End Get
        Set(ByVal Value As Date)
            mNgay_thi = Value
        End Set
    End Property
    ''' <summary>
    ''' Ky_hieu and Ten_mon are plain strings that default to empty, and the setters accept Nothing.
    ''' </summary>
    Public Property Ky_hieu() As String
        Get
            Return mKy_hieu
        End Get
        Set(ByVal Value As String)
            mKy_hieu = Value
        End Set
    End Property
    Public Property Ten_mon() As String
        Get
            Return mTen_mon
        End Get
        Set(ByVal Value As String)
            mTen_mon = Value
        End Set
    End Property

    Public Property ID_kh_mon() As Integer
        Get
            Return mID_kh_mon
        End Get
        Set(ByVal Value As Integer)
            mID_kh_mon = Value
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
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
        End Set
    End Property
    Public Property ID_lop_gep() As Integer
        Get
            Return mID_lop_gep
        End Get
        Set(ByVal Value As Integer)
            mID_lop_gep = Value
        End Set
    End Property
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    Public Property Loai_gio() As Integer
        Get
            Return mLoai_gio
        End Get
        Set(ByVal Value As Integer)
            mLoai_gio = Value
        End Set
    End Property
    Public Property So_hoc_trinh() As Integer
        Get
            Return mSo_hoc_trinh
        End Get
        Set(ByVal Value As Integer)
            mSo_hoc_trinh = Value
        End Set
    End Property
    Public Property So_tiet_ctdt() As Integer
        Get
            Return mSo_tiet_ctdt
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet_ctdt = Value
        End Set
    End Property
    Public Property So_tiet_tuan() As Integer
        Get
            Return mSo_tiet_tuan
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet_tuan = Value
        End Set
    End Property
    Public Property Top_thu() As Integer
        Get
            Return mTop_thu
        End Get
        Set(ByVal Value As Integer)
            mTop_thu = Value
        End Set
    End Property
    Public Property STT_mon() As Integer
        Get
            Return mSTT_mon
        End Get
        Set(ByVal Value As Integer)
            mSTT_mon = Value
        End Set
    End Property
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
    Public Property ID_phong() As Integer
        Get
            Return mID_phong
        End Get
        Set(ByVal Value As Integer)
            mID_phong = Value
        End Set
    End Property
    Public Property Ca_hoc() As Integer
        Get
            Return mCa_hoc
        End Get
        Set(ByVal Value As Integer)
            mCa_hoc = Value
        End Set
    End Property
    Public Property Giai_doan() As Integer
        Get
            Return mGiai_doan
        End Get
        Set(ByVal Value As Integer)
            mGiai_doan = Value
        End Set
    End Property
    Public Property Tu_tuan() As Integer
        Get
            Return mTu_tuan
        End Get
        Set(ByVal Value As Integer)
            mTu_tuan = Value
        End Set
    End Property
    Public Property Den_tuan() As Integer
        Get
            Return mDen_tuan
        End Get
        Set(ByVal Value As Integer)
            mDen_tuan = Value
        End Set
    End Property
    Public Property Tu_ngay() As Date
        Get
            Return mTu_ngay
        End Get
        Set(ByVal Value As Date)
            mTu_ngay = Value
        End Set
    End Property
    Public Property Den_ngay() As Date
        Get
            Return mDen_ngay
        End Get
        Set(ByVal Value As Date)
            mDen_ngay = Value
        End Set
    End Property
    Public Property Chia_cap_tiet() As String
        Get
            Return mChia_cap_tiet
        End Get
        Set(ByVal Value As String)
            mChia_cap_tiet = Value
        End Set
    End Property
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
#End Region

End Class
