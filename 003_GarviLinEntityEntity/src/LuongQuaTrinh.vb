''' <summary>
''' Stores one span as private fields behind pass-through properties, with Tu_ngay_luong_qua_trinh
''' and Den_ngay_luong_qua_trinh bounding it. ID_luong_qua_trinh is its own key, and ID_can_bo is
''' kept alongside it. Unlike Luong and LuongDaXet, all amounts and percentages here are Double,
''' So_tien_luong_qua_trinh and Phan_tram_vuot_khung_qua_trinh included. Copying from those classes
''' widens without loss, while copying back into their Integer properties needs rounding. No
''' property checks or derives another.
''' </summary>
Public Class LuongQuaTrinh
    ''' <summary>
    ''' Starts at 0 with no uniqueness check; the class does not generate or validate this key.
    ''' </summary>
    Private mID_luong_qua_trinh As Integer = 0
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' Neither date is compared with the other, so an instance can hold Den_ngay earlier than
    ''' Tu_ngay. Both read as Date.MinValue until set.
    ''' </summary>
    Private mTu_ngay_luong_qua_trinh As Date = Nothing
    Private mDen_ngay_luong_qua_trinh As Date = Nothing
    Private mID_ngach_luong_qua_trinh As Integer = 0
    Private mBac_luong_qua_trinh As Integer = 0
    ''' <summary>
    ''' The Double factor and the Double amount below are independent fields; So_tien is not
    ''' computed from He_so inside the class.
    ''' </summary>
    Private mHe_so_luong_qua_trinh As Double = 0
    ''' <summary>
    ''' Double here but Integer in Luong and LuongDaXet; assigning 1500000.5 to those via CInt gives
    ''' 1500000.
    ''' </summary>
    Private mSo_tien_luong_qua_trinh As Double = 0
    Private mPhan_tram_huong_luong_qua_trinh As Double = 0

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date = Nothing
    Private mModifyDate As Date = Nothing
    ''' <summary>
    ''' Starts as "", unlike Luong's note field, which starts as Nothing.
    ''' </summary>
    Private mGhi_chu_luong_qua_trinh As String = ""
    ''' <summary>
    ''' Double, while the matching values in Luong and LuongDaXet are Integer, so a fraction such as
    ''' 5.5 survives only here.
    ''' </summary>
    Private mPhan_tram_vuot_khung_qua_trinh As Double = 0


    Public Property ID_luong_qua_trinh() As Integer
        Get
            Return mID_luong_qua_trinh
        End Get
        Set(ByVal value As Integer)
            mID_luong_qua_trinh = value
        End Set
    End Property
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Public Property Tu_ngay_luong_qua_trinh() As Date
        Get
            Return mTu_ngay_luong_qua_trinh
        End Get
        Set(ByVal value As Date)
            mTu_ngay_luong_qua_trinh = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Date.MinValue when the span has no end date assigned, since that is the field's
    ''' initial value.
    ''' </summary>
    Public Property Den_ngay_luong_qua_trinh() As Date
        Get
            Return mDen_ngay_luong_qua_trinh
        End Get
        Set(ByVal value As Date)
            mDen_ngay_luong_qua_trinh = value
        End Set
    End Property

    Public Property ID_ngach_luong_qua_trinh() As Integer
        Get
            Return mID_ngach_luong_qua_trinh
        End Get
        Set(ByVal value As Integer)
            mID_ngach_luong_qua_trinh = value
        End Set
    End Property

    Public Property Bac_luong_qua_trinh() As Integer
        Get
            Return mBac_luong_qua_trinh
        End Get
        Set(ByVal value As Integer)
            mBac_luong_qua_trinh = value
        End Set
    End Property

    Public Property He_so_luong_qua_trinh() As Double
        Get
            Return mHe_so_luong_qua_trinh
        End Get
        Set(ByVal value As Double)
            mHe_so_luong_qua_trinh = value
        End Set
    End Property
    Public Property Phan_tram_huong_luong_qua_trinh() As Double
        Get
            Return mPhan_tram_huong_luong_qua_trinh
        End Get
        Set(ByVal value As Double)
            mPhan_tram_huong_luong_qua_trinh = value
        End Set
    End Property

    Public Property So_tien_luong_qua_trinh() As Double
        Get
            Return mSo_tien_luong_qua_trinh
        End Get
        Set(ByVal value As Double)
            mSo_tien_luong_qua_trinh = value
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
    Public Property Ghi_chu_luong_qua_trinh() As String
        Get
            Return mGhi_chu_luong_qua_trinh
        End Get
        Set(ByVal value As String)
            mGhi_chu_luong_qua_trinh = value
        End Set
    End Property
    ''' <summary>
    ''' The setter takes any Double, including negatives and values above 100.
    ''' </summary>
    Public Property Phan_tram_vuot_khung_qua_trinh() As Double
        Get
            Return mPhan_tram_vuot_khung_qua_trinh
        End Get
        Set(ByVal value As Double)
            mPhan_tram_vuot_khung_qua_trinh = value
        End Set
    End Property
End Class
