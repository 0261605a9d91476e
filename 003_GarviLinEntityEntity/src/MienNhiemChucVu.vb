''' <summary>
''' Holds one record as read/write properties, and each property stores and returns its own private
''' field unchanged, with no validation, conversion or side effects. Integer fields start at 0 and
''' String fields at an empty string, so callers can read any string property before setting it
''' without a null check. The three Date fields have no initializer, so they start at Date.MinValue
''' rather than an empty value. Nothing in the class ties the Integer identifiers to other objects,
''' so matching them up is left to whatever code fills and reads the instance.
''' </summary>
Public Class MienNhiemChucVu
    ''' <summary>
    ''' Zero is also the starting value, so this class alone cannot tell a new instance apart from
    ''' one that was explicitly assigned 0.
    ''' </summary>
    Private mID_mien_nhiem_chuc_vu As Integer = 0
    Public Property ID_mien_nhiem_chuc_vu() As Integer
        Get
            Return mID_mien_nhiem_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_mien_nhiem_chuc_vu = Value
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
    Private mID_bo_nhiem_chuc_vu As Integer = 0
    Public Property ID_bo_nhiem_chuc_vu() As Integer
        Get
            Return mID_bo_nhiem_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_bo_nhiem_chuc_vu = Value
        End Set
    End Property
    Private mHinh_thuc_mien_nhiem As String = ""
    Public Property Hinh_thuc_mien_nhiem() As String
        Get
            Return mHinh_thuc_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mHinh_thuc_mien_nhiem = Value
        End Set
    End Property
    Private mSo_quyet_dinh_mien_nhiem As String = ""
    Public Property So_quyet_dinh_mien_nhiem() As String
        Get
            Return mSo_quyet_dinh_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mSo_quyet_dinh_mien_nhiem = Value
        End Set
    End Property
    ''' <summary>
    ''' Date is a value type, so with no initializer this starts at Date.MinValue and can never be
    ''' Nothing. Code that checks for an unset date has to compare against that value.
    ''' </summary>
    Private mNgay_quyet_dinh_mien_nhiem As Date
    Public Property Ngay_quyet_dinh_mien_nhiem() As Date
        Get
            Return mNgay_quyet_dinh_mien_nhiem
        End Get
        Set(ByVal Value As Date)
            mNgay_quyet_dinh_mien_nhiem = Value
        End Set
    End Property
    Private mNguoi_quyet_dinh_mien_nhiem As String = ""
    Public Property Nguoi_quyet_dinh_mien_nhiem() As String
        Get
            Return mNguoi_quyet_dinh_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mNguoi_quyet_dinh_mien_nhiem = Value
        End Set
    End Property
    Private mCo_quan_quyet_dinh_mien_nhiem As String = ""
    Public Property Co_quan_quyet_dinh_mien_nhiem() As String
        Get
            Return mCo_quan_quyet_dinh_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mCo_quan_quyet_dinh_mien_nhiem = Value
        End Set
    End Property
    Private mLy_do_mien_nhiem As String = ""
    Public Property Ly_do_mien_nhiem() As String
        Get
            Return mLy_do_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mLy_do_mien_nhiem = Value
        End Set
    End Property
    Private mGhi_chu_mien_nhiem As String = ""
    Public Property Ghi_chu_mien_nhiem() As String
        Get
            Return mGhi_chu_mien_nhiem
        End Get
        Set(ByVal Value As String)
            mGhi_chu_mien_nhiem = Value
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
    ''' <summary>
    ''' CreateDate and ModifyDate also default to Date.MinValue. None of the four Create/Modify
    ''' fields is filled in automatically, so the caller has to set them.
    ''' </summary>
    Private mCreateDate As Date
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property
    Private mModifyDate As Date
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
End Class
