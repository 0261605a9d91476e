''' <summary>
''' Stores one record as read/write properties over Dim fields, which are Private at class level,
''' and each property passes its value through with no checks or calculation. No property is derived
''' from another: the Double coefficient, Integer percentage and Integer amount are independent, so
''' a caller that needs them consistent must set all three. The Date fields are explicitly
''' initialised to Nothing, which for Date means Date.MinValue, not an empty value.
''' </summary>
Public Class PhuCap
    Dim mID_phu_cap As Integer = 0
    Dim mID_can_bo As Integer = 0
    Dim mID_loai_phu_cap As Integer = 0
    ''' <summary>
    ''' Double, so fractional coefficients are kept, while the percentage and amount fields next to
    ''' it hold whole numbers only.
    ''' </summary>
    Dim mHe_so_phu_cap As Double = 0
    Dim mPhan_tram_huong_phu_cap As Integer = 0
    ''' <summary>
    ''' Integer limits the amount to Integer.MaxValue (2,147,483,647). Converting a larger Long or
    ''' Double into it with CInt raises OverflowException before the setter runs.
    ''' </summary>
    Dim mSo_tien_phu_cap As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue, so this is the same as leaving the field
    ''' uninitialised.
    ''' </summary>
    Dim mNgay_huong_phu_cap As Date = Nothing
    Dim mCreateUserName As String = ""
    Dim mModifyUserName As String = ""
    Dim mCreateDate As Date = Nothing
    Dim mModifyDate As Date = Nothing

    Public Property ID_phu_cap() As Integer
        Get
            Return mID_phu_cap
        End Get
        Set(ByVal Value As Integer)
            mID_phu_cap = Value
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

    Public Property ID_loai_phu_cap() As Integer
        Get
            Return mID_loai_phu_cap
        End Get
        Set(ByVal Value As Integer)
            mID_loai_phu_cap = Value
        End Set
    End Property

    Public Property He_so_phu_cap() As Double
        Get
            Return mHe_so_phu_cap
        End Get
        Set(ByVal Value As Double)
            mHe_so_phu_cap = Value
        End Set
    End Property

    Public Property Phan_tram_huong_phu_cap() As Integer
        Get
            Return mPhan_tram_huong_phu_cap
        End Get
        Set(ByVal Value As Integer)
            mPhan_tram_huong_phu_cap = Value
        End Set
    End Property

    Public Property So_tien_phu_cap() As Integer
        Get
            Return mSo_tien_phu_cap
        End Get
        Set(ByVal Value As Integer)
            mSo_tien_phu_cap = Value
        End Set
    End Property

    Public Property Ngay_huong_phu_cap() As Date
        Get
            Return mNgay_huong_phu_cap
        End Get
        Set(ByVal Value As Date)
            mNgay_huong_phu_cap = Value
        End Set
    End Property


    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property

    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property

    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
End Class
