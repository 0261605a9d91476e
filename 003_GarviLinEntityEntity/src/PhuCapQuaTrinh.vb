''' <summary>
''' Keeps one record as read/write properties, each backed by its own Private field. The two
''' range-date properties differ from the rest: their fields are Nullable(Of Date) and start empty,
''' while the properties expose a plain Date. The getter unwraps the field with .Value and the
''' setter wraps the assigned value. All other properties pass values through unchanged, with
''' Integer and Double fields at 0, Strings at an empty string, and CreateDate and ModifyDate at
''' Date.MinValue.
''' </summary>
Public Class PhuCapQuaTrinh
    Private mID_phu_cap_qua_trinh As Integer = 0
    Public Property ID_phu_cap_qua_trinh() As Integer
        Get
            Return mID_phu_cap_qua_trinh
        End Get
        Set(ByVal Value As Integer)
            mID_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts with no value. The setter always stores one, so once assigned HasValue stays True,
    ''' and nothing in this class can clear it back to empty.
    ''' </summary>
    Private mTu_ngay_phu_cap_qua_trinh As Nullable(Of Date) = Nothing
    Public Property Tu_ngay_phu_cap_qua_trinh() As Date
        Get
            ' Reading this before any assignment throws InvalidOperationException, because .Value
            ' has nothing to return from an empty Nullable. Callers must set the date before they
            ' read it.
            Return mTu_ngay_phu_cap_qua_trinh.Value
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mDen_ngay_phu_cap_qua_trinh As Nullable(Of Date) = Nothing
    Public Property Den_ngay_phu_cap_qua_trinh() As Date
        Get
            ' Same rule as the start date: reading this before it is set throws
            ' InvalidOperationException instead of returning Date.MinValue.
            Return mDen_ngay_phu_cap_qua_trinh.Value
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mID_loai_phu_cap As Integer = 0
    Public Property ID_loai_phu_cap() As Integer
        Get
            Return mID_loai_phu_cap
        End Get
        Set(ByVal Value As Integer)
            mID_loai_phu_cap = Value
        End Set
    End Property
    Private mHe_so_phu_cap_qua_trinh As Double = 0
    Public Property He_so_phu_cap_qua_trinh() As Double
        Get
            Return mHe_so_phu_cap_qua_trinh
        End Get
        Set(ByVal Value As Double)
            mHe_so_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mPhan_tram_huong_phu_cap_qua_trinh As Integer = 0
    Public Property Phan_tram_huong_phu_cap_qua_trinh() As Integer
        Get
            Return mPhan_tram_huong_phu_cap_qua_trinh
        End Get
        Set(ByVal Value As Integer)
            mPhan_tram_huong_phu_cap_qua_trinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Double, unlike the Integer amount in PhuCap, so fractional totals are stored. Nothing here
    ''' computes it from the coefficient and percentage.
    ''' </summary>
    Private mThanh_tien_phu_cap_qua_trinh As Double = 0
    Public Property Thanh_tien_phu_cap_qua_trinh() As Double
        Get
            Return mThanh_tien_phu_cap_qua_trinh
        End Get
        Set(ByVal Value As Double)
            mThanh_tien_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mGhi_chu_phu_cap_qua_trinh As String = ""
    Public Property Ghi_chu_phu_cap_qua_trinh() As String
        Get
            Return mGhi_chu_phu_cap_qua_trinh
        End Get
        Set(ByVal Value As String)
            mGhi_chu_phu_cap_qua_trinh = Value
        End Set
    End Property
    Private mCreateUserName As String = ""
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
    Private mModifyUserName As String = ""
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    Private mCreateDate As Date = Nothing
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property
    Private mModifyDate As Date = Nothing
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
End Class
