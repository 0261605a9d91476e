''' <summary>
''' Holds one record as read/write properties over private fields, in the same pattern as
''' PhuCapThamNien but with two differences. Its two range dates sit on nullable backing fields, and
''' the getters turn those fields back into plain Date values. Its amount is a Double rather than an
''' Integer. No property derives or validates another, and unassigned values keep their defaults.
''' </summary>
Public Class PhuCapThamNienHienTai
    Private mID_phu_cap_tham_nien_qua_trinh As Integer = 0
    Public Property ID_phu_cap_tham_nien_qua_trinh() As Integer
        Get
            Return mID_phu_cap_tham_nien_qua_trinh
        End Get
        Set(ByVal value As Integer)
            mID_phu_cap_tham_nien_qua_trinh = value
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
    ''' The backing field is nullable but the property is Date. An unset date reads as Nothing
    ''' (Date.MinValue), which the DAL sends as NULL.
    ''' </summary>
    Private mTu_ngay_phu_cap_tham_nien_qua_trinh As Date?
    Public Property Tu_ngay_phu_cap_tham_nien_qua_trinh() As Date
        Get
            ' HasValue is lost here. A caller cannot tell an unset date from one explicitly set to
            ' Date.MinValue.
            Return mTu_ngay_phu_cap_tham_nien_qua_trinh.GetValueOrDefault()
        End Get
        Set(ByVal value As Date)
            ' Every assignment wraps the value, so afterwards HasValue is True. No path through
            ' this property returns the field to its unset state.
            mTu_ngay_phu_cap_tham_nien_qua_trinh = New Date?(value)
        End Set
    End Property

    ''' <summary>
    ''' Same nullable pattern as the start date. It stays without a value until the setter runs
    ''' once.
    ''' </summary>
    Private mDen_ngay_phu_cap_tham_nien_qua_trinh As Date?
    Public Property Den_ngay_phu_cap_tham_nien_qua_trinh() As Date
        Get
            Return mDen_ngay_phu_cap_tham_nien_qua_trinh.GetValueOrDefault()
        End Get
        Set(ByVal value As Date)
            mDen_ngay_phu_cap_tham_nien_qua_trinh = New Date?(value)
        End Set
    End Property

    ''' <summary>
    ''' A Double coefficient defaulting to 0. No relation to the amount below is computed here.
    ''' </summary>
    Private mHe_so_phu_cap_tham_nien_qua_trinh As Double = 0
    Public Property He_so_phu_cap_tham_nien_qua_trinh() As Double
        Get
            Return mHe_so_phu_cap_tham_nien_qua_trinh
        End Get
        Set(ByVal value As Double)
            mHe_so_phu_cap_tham_nien_qua_trinh = value
        End Set
    End Property

    Private mSo_tien_phu_cap_tham_nien_qua_trinh As Double = 0
    ''' <summary>
    ''' A Double here, whereas PhuCapThamNien keeps its amount as an Integer. Copying between the
    ''' two needs a conversion, and CInt rounds halves to even, so 2.5 becomes 2.
    ''' </summary>
    Public Property So_tien_phu_cap_tham_nien_qua_trinh() As Double
        Get
            Return mSo_tien_phu_cap_tham_nien_qua_trinh
        End Get
        Set(ByVal value As Double)
            mSo_tien_phu_cap_tham_nien_qua_trinh = value
        End Set
    End Property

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

    ''' <summary>
    ''' The audit dates are ordinary Date fields, not nullable ones. Unset, they read as
    ''' Date.MinValue.
    ''' </summary>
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
