''' <summary>
''' A period in which an employee's service was interrupted.
''' </summary>
Public Class ThoiGianGianDoan
#Region " Member Variables "
    ''' <summary>
    ''' ID_can_bo defaults to 0 and is the only field tying a period to its employee. Nothing here
    ''' stops several periods from sharing the same value.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' Tu_ngay and Den_ngay start as Date.MinValue rather than null, and they are never compared. A
    ''' Den_ngay earlier than Tu_ngay is therefore stored without error.
    ''' </summary>
    Private mTu_ngay As Date = Nothing
    Private mDen_ngay As Date = Nothing
    ''' <summary>
    ''' Noi_dung_gian_doan and Ghi_chu are free-text strings that start empty and accept Nothing.
    ''' </summary>
    Private mNoi_dung_gian_doan As String = ""
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' Khong_xet_len_luong and Khong_xet_phu_cap start False and are independent, so setting one
    ''' never changes the other.
    ''' </summary>
    Private mKhong_xet_len_luong As Boolean = False
    Private mKhong_xet_phu_cap As Boolean = False
    ''' <summary>
    ''' The user-name and date audit fields are plain stored values. The class never fills
    ''' CreateDate or ModifyDate with the current time or copies a user name, so each keeps its
    ''' default (an empty string or Date.MinValue) until a caller sets it.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date = Nothing
    Private mModifyDate As Date = Nothing
    ''' <summary>
    ''' ID_thoi_gian defaults to 0, so from this field alone a new object cannot be told apart from
    ''' one whose key really is 0.
    ''' </summary>
    Private mID_thoi_gian As Integer = 0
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
    Public Property Noi_dung_gian_doan() As String
        Get
            Return mNoi_dung_gian_doan
        End Get
        Set(ByVal Value As String)
            mNoi_dung_gian_doan = Value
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
    Public Property Khong_xet_len_luong() As Boolean
        Get
            Return mKhong_xet_len_luong
        End Get
        Set(ByVal Value As Boolean)
            mKhong_xet_len_luong = Value
        End Set
    End Property
    Public Property Khong_xet_phu_cap() As Boolean
        Get
            Return mKhong_xet_phu_cap
        End Get
        Set(ByVal Value As Boolean)
            mKhong_xet_phu_cap = Value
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
    Public Property ID_thoi_gian() As Integer
        Get
            Return mID_thoi_gian
        End Get
        Set(ByVal Value As Integer)
            mID_thoi_gian = Value
        End Set
    End Property
#End Region

End Class
