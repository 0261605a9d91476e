''' <summary>
''' Carries one record's values as a mutable object, adding its own properties to whatever it
''' inherits from HoSoChinh. Each public property reads and writes exactly one private field with no
''' checks or conversions, so callers can fill the object in any order. Anything left unassigned
''' keeps its default: 0 for integers, False for the Boolean, an empty string for text, and
''' Date.MinValue for dates. No property is derived from another, so keeping the fields consistent
''' with each other is up to the caller.
''' </summary>
Public Class DaiBieuQHHDND
    Inherits HoSoChinh
    
    ''' <summary>
    ''' Starts at 0 until assigned. The setter stores any Integer, including negatives, unchanged.
    ''' </summary>
    Private mID_dai_bieu_QH As Integer = 0
    Public Property ID_dai_bieu_QH() As Integer
        Get
            Return mID_dai_bieu_QH
        End Get
        Set(ByVal value As Integer)
            mID_dai_bieu_QH = value
        End Set
    End Property

    Private mID_can_bo As Integer = 0

    ''' <summary>
    ''' Never initialised, so it reads as Date.MinValue until set. No check keeps it at or before
    ''' Den_ngay_dai_bieu_QH, so a reversed range is stored as given.
    ''' </summary>
    Private mTu_ngay_dai_bieu_QH As Date
    Public Property Tu_ngay_dai_bieu_QH() As Date
        Get
            Return mTu_ngay_dai_bieu_QH
        End Get
        Set(ByVal value As Date)
            mTu_ngay_dai_bieu_QH = value
        End Set
    End Property

    Private mDen_ngay_dai_bieu_QH As Date

    Public Property Den_ngay_dai_bieu_QH() As Date
        Get
            Return mDen_ngay_dai_bieu_QH
        End Get
        Set(ByVal value As Date)
            mDen_ngay_dai_bieu_QH = value
        End Set
    End Property

    ''' <summary>
    ''' A two-state flag. False means both "set to False" and "never set", and nothing here can tell
    ''' those apart.
    ''' </summary>
    Private mLoai_hinh_dai_bieu As Boolean = False
    Public Property Loai_hinh_dai_bieu() As Boolean
        Get
            Return mLoai_hinh_dai_bieu
        End Get
        Set(ByVal value As Boolean)
            mLoai_hinh_dai_bieu = value
        End Set
    End Property

    Private mNhiem_ky As String = ""
    Public Property Nhiem_ky() As String
        Get
            Return mNhiem_ky
        End Get
        Set(ByVal value As String)
            mNhiem_ky = value
        End Set
    End Property

    Private mThong_tin_chi_tiet_dai_bieu_QH As String = ""
    Public Property Thong_tin_chi_tiet_dai_bieu_QH() As String
        Get
            Return mThong_tin_chi_tiet_dai_bieu_QH
        End Get
        Set(ByVal value As String)
            mThong_tin_chi_tiet_dai_bieu_QH = value
        End Set
    End Property

    Private mGhi_chu_dai_bieu_QH As String = ""
    Public Property Ghi_chu_dai_bieu_QH() As String
        Get
            Return mGhi_chu_dai_bieu_QH
        End Get
        Set(ByVal value As String)
            mGhi_chu_dai_bieu_QH = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given. Assigning Nothing replaces the empty-string default, and the getter
    ''' then returns Nothing instead of "".
    ''' </summary>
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
    ''' Plain values with no automatic stamping. CreateDate and ModifyDate stay Date.MinValue until
    ''' a caller assigns them.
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
