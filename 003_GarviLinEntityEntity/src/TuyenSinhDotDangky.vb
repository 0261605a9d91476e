''' <summary>
''' An admission registration round: year, round, admission method and dates.
''' </summary>
Public Class TuyenSinhDotDangky
#Region " Member Variables "
    ''' <summary>
    ''' Nam_tuyen_sinh is an Integer with no range check, unlike Nam_hoc in TochucThi, which is a
    ''' String.
    ''' </summary>
    Private mNam_tuyen_sinh As Integer = 0
    Private mDot_tuyen_sinh As Integer = 0
    Private mID_phuong_thuc_xet_tuyen As Integer = 0
    ''' <summary>
    ''' Tu_ngay and Den_ngay start as Date.MinValue (Nothing for a Date), and the setters do not
    ''' compare them, so any pair of dates is stored in either order.
    ''' </summary>
    Private mTu_ngay As Date = Nothing
    Private mDen_ngay As Date = Nothing
    ''' <summary>
    ''' ID_dot_dang_ky is an ordinary settable Integer that defaults to 0, and the class neither
    ''' generates it nor checks it for uniqueness.
    ''' </summary>
    Private mID_dot_dang_ky As Integer = 0
#End Region

#Region " Properties "
    Public Property Nam_tuyen_sinh() As Integer
        Get
            Return mNam_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mNam_tuyen_sinh = Value
        End Set
    End Property
    Public Property Dot_tuyen_sinh() As Integer
        Get
            Return mDot_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mDot_tuyen_sinh = Value
        End Set
    End Property
    Public Property ID_phuong_thuc_xet_tuyen() As Integer
        Get
            Return mID_phuong_thuc_xet_tuyen
        End Get
        Set(ByVal Value As Integer)
            mID_phuong_thuc_xet_tuyen = Value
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
    Public Property ID_dot_dang_ky() As Integer
        Get
            Return mID_dot_dang_ky
        End Get
        Set(ByVal Value As Integer)
            mID_dot_dang_ky = Value
        End Set
    End Property
#End Region

End Class
