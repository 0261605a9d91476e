''' <summary>
''' Holds one record of two integer identifiers, an Integer field Nam_danh_gia, a Double total, a
''' note and four creation and modification values, each read and written through a pass-through
''' property. It inherits nothing and runs no validation, so any combination of values can be
''' stored.
''' </summary>
Public Class DanhGiaCanBo

#Region " Member Variables "
    Private mID_can_bo As Integer = 0
    Private mID_ket_qua_danh_gia As Integer = 0
    ''' <summary>
    ''' Integer, so only whole numbers fit, and 0 doubles as the unset default.
    ''' </summary>
    Private mNam_danh_gia As Integer = 0
    ''' <summary>
    ''' A Double holds fractional totals; binary rounding means 0.1 + 0.2 gives 0.30000000000000004,
    ''' so equality tests on summed totals need a tolerance.
    ''' </summary>
    Private mTong_diem_danh_gia As Double = 0.0
    Private mGhi_chu_danh_gia As String = ""
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' Explicitly Date.MinValue, the same value an uninitialised Date field gets; comparing to
    ''' Date.MinValue tells whether a date was ever set, unless that exact value was assigned.
    ''' </summary>
    Private mCreateDate As Date = Date.MinValue
    Private mModifyDate As Date = Date.MinValue
#End Region
#Region "Properties"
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
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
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
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property ID_ket_qua_danh_gia() As Integer
        Get
            Return mID_ket_qua_danh_gia
        End Get
        Set(ByVal Value As Integer)
            mID_ket_qua_danh_gia = Value
        End Set
    End Property
    Public Property Nam_danh_gia() As Integer
        Get
            Return mNam_danh_gia
        End Get
        Set(ByVal Value As Integer)
            mNam_danh_gia = Value
        End Set
    End Property
    Public Property Tong_diem_danh_gia() As Double
        Get
            Return mTong_diem_danh_gia
        End Get
        Set(ByVal Value As Double)
            mTong_diem_danh_gia = Value
        End Set
    End Property
    Public Property Ghi_chu_danh_gia() As String
        Get
            Return mGhi_chu_danh_gia
        End Get
        Set(ByVal Value As String)
            mGhi_chu_danh_gia = Value
        End Set
    End Property

#End Region
   
End Class
