''' <summary>
''' An employee's working days in one month.
''' </summary>
Public Class NgayCongThang
#Region " Member Variables "
    ''' <summary>
    ''' ID_can_bo starts at 0, and its setter stores any Integer without a check, so 0 cannot be
    ''' told apart from a key that was never assigned.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' Thang and Nam are plain Integers with no range check. For example, Thang = 13 or Nam = 0 is
    ''' accepted and stored as given.
    ''' </summary>
    Private mThang As Integer = 0
    Private mNam As Integer = 0
    ''' <summary>
    ''' Both day counts are Double, so fractional values such as 21.5 are kept as set. Nothing
    ''' compares So_ngay_cong_thuc_te with So_ngay_cong_thang or limits one by the other.
    ''' </summary>
    Private mSo_ngay_cong_thuc_te As Double = 0
    Private mSo_ngay_cong_thang As Double = 0
    Private mCreateUserName As String = ""
    ''' <summary>
    ''' ID_ngay_cong_thang defaults to 0 like the other Integer keys, and the class never assigns it
    ''' itself.
    ''' </summary>
    Private mID_ngay_cong_thang As Integer = 0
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
    Public Property Thang() As Integer
        Get
            Return mThang
        End Get
        Set(ByVal Value As Integer)
            mThang = Value
        End Set
    End Property
    Public Property Nam() As Integer
        Get
            Return mNam
        End Get
        Set(ByVal Value As Integer)
            mNam = Value
        End Set
    End Property
    Public Property So_ngay_cong_thuc_te() As Double
        Get
            Return mSo_ngay_cong_thuc_te
        End Get
        Set(ByVal Value As Double)
            mSo_ngay_cong_thuc_te = Value
        End Set
    End Property
    Public Property So_ngay_cong_thang() As Double
        Get
            Return mSo_ngay_cong_thang
        End Get
        Set(ByVal Value As Double)
            mSo_ngay_cong_thang = Value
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
    Public Property ID_ngay_cong_thang() As Integer
        Get
            Return mID_ngay_cong_thang
        End Get
        Set(ByVal Value As Integer)
            mID_ngay_cong_thang = Value
        End Set
    End Property
#End Region

End Class
