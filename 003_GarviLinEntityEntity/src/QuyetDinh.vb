''' <summary>
''' Holds one record as read/write properties, each backed by a Private field declared just above it
''' and returned or stored unchanged. Several fields come in pairs ending _cu and _moi that sit side
''' by side; the class never compares them or copies one into the other, so any link between the two
''' values is up to the caller. Loai_quyet_dinh is a plain Integer, so nothing here decides which
''' other fields matter for a given value. Every field exists on every instance and keeps its
''' default of 0, an empty string or Date.MinValue until set.
''' </summary>
Public Class QuyetDinh
    Private mID_quyet_dinh As Integer = 0
    Public Property ID_quyet_dinh() As Integer
        Get
            Return mID_quyet_dinh
        End Get
        Set(ByVal Value As Integer)
            mID_quyet_dinh = Value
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
    ''' Any Integer is accepted, including 0, which is also the default; no enumeration restricts
    ''' the values.
    ''' </summary>
    Private mLoai_quyet_dinh As Integer = 0
    Public Property Loai_quyet_dinh() As Integer
        Get
            Return mLoai_quyet_dinh
        End Get
        Set(ByVal Value As Integer)
            mLoai_quyet_dinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a String, so the value is free text and is checked for neither format nor
    ''' uniqueness.
    ''' </summary>
    Private mSo_quyet_dinh As String = ""
    Public Property So_quyet_dinh() As String
        Get
            Return mSo_quyet_dinh
        End Get
        Set(ByVal Value As String)
            mSo_quyet_dinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Initialised to Nothing, which for a Date means Date.MinValue. Tu_ngay, Den_ngay, CreateDate
    ''' and ModifyDate below work the same way.
    ''' </summary>
    Private mNgay_quyet_dinh As Date = Nothing
    Public Property Ngay_quyet_dinh() As Date
        Get
            Return mNgay_quyet_dinh
        End Get
        Set(ByVal Value As Date)
            mNgay_quyet_dinh = Value
        End Set
    End Property
    Private mNguoi_ky_quyet_dinh As String = ""
    Public Property Nguoi_ky_quyet_dinh() As String
        Get
            Return mNguoi_ky_quyet_dinh
        End Get
        Set(ByVal Value As String)
            mNguoi_ky_quyet_dinh = Value
        End Set
    End Property
    Private mDon_vi_quyet_dinh As String = ""
    Public Property Don_vi_quyet_dinh() As String
        Get
            Return mDon_vi_quyet_dinh
        End Get
        Set(ByVal Value As String)
            mDon_vi_quyet_dinh = Value
        End Set
    End Property
    Private mNoi_dung_quyet_dinh As String = ""

    Public Property Noi_dung_quyet_dinh() As String
        Get
            Return mNoi_dung_quyet_dinh
        End Get
        Set(ByVal Value As String)
            mNoi_dung_quyet_dinh = Value
        End Set
    End Property
    ''' <summary>
    ''' Tu_ngay and Den_ngay are independent. Nothing checks that Den_ngay is on or after Tu_ngay,
    ''' so a reversed range is stored as given.
    ''' </summary>
    Private mTu_ngay As Date = Nothing
    Public Property Tu_ngay() As Date
        Get
            Return mTu_ngay
        End Get
        Set(ByVal Value As Date)
            mTu_ngay = Value
        End Set
    End Property
    Private mDen_ngay As Date = Nothing
    Public Property Den_ngay() As Date
        Get
            Return mDen_ngay
        End Get
        Set(ByVal Value As Date)
            mDen_ngay = Value
        End Set
    End Property
    ''' <summary>
    ''' This field and ID_phong_ban_moi both start at 0, so if only one side was set, the other
    ''' still reads 0. A reader cannot tell a 0 meaning unset from a 0 that was assigned.
    ''' </summary>
    Private mID_phong_ban_cu As Integer = 0

    Public Property ID_phong_ban_cu() As Integer
        Get
            Return mID_phong_ban_cu
        End Get
        Set(ByVal Value As Integer)
            mID_phong_ban_cu = Value
        End Set
    End Property
    Private mID_phong_ban_moi As Integer = 0
    Public Property ID_phong_ban_moi() As Integer
        Get
            Return mID_phong_ban_moi
        End Get
        Set(ByVal Value As Integer)
            mID_phong_ban_moi = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as the _cu/_moi pair above: two independent Integers, both 0 until assigned.
    ''' </summary>
    Private mID_trang_thai_lam_viec_cu As Integer = 0
    Public Property ID_trang_thai_lam_viec_cu() As Integer
        Get
            Return mID_trang_thai_lam_viec_cu
        End Get
        Set(ByVal Value As Integer)
            mID_trang_thai_lam_viec_cu = Value
        End Set
    End Property
    Private mID_trang_thai_lam_viec_moi As Integer = 0
    Public Property ID_trang_thai_lam_viec_moi() As Integer
        Get
            Return mID_trang_thai_lam_viec_moi
        End Get
        Set(ByVal Value As Integer)
            mID_trang_thai_lam_viec_moi = Value
        End Set
    End Property
    Private mGhi_chu As String = ""
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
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
