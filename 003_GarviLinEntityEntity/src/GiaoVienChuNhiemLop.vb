''' <summary>
''' A teacher in charge of a class for a period.
''' </summary>
Public Class GiaoVienChuNhiemLop
#Region " Member Variables "
    Private mID_lop As Integer = 0
    ''' <summary>
    ''' Giao_vien_chu_nhiem is a name stored as text and kept apart from ID_cb, so changing one
    ''' never updates the other.
    ''' </summary>
    Private mGiao_vien_chu_nhiem As String = ""
    Private mSo_dien_thoai As String = ""
    Private mGhi_chu_chu_nhiem As String = ""
    ''' <summary>
    ''' ID_cb defaults to 0, like every Integer field here.
    ''' </summary>
    Private mID_cb As Integer = 0
    ''' <summary>
    ''' Tu_ngay and Den_ngay both start at the Date default, midnight on 1 January of year 1, and
    ''' nothing checks that Tu_ngay comes before Den_ngay.
    ''' </summary>
    Private mTu_ngay As Date = Nothing
    Private mDen_ngay As Date = Nothing
    ''' <summary>
    ''' Con_hieu_luc is a stored flag, not worked out from the dates, so a Den_ngay already past
    ''' leaves it True if it was set True.
    ''' </summary>
    Private mCon_hieu_luc As Boolean = False
    ''' <summary>
    ''' ID_chu_nhiem_lop is a plain Integer that the class never assigns itself.
    ''' </summary>
    Private mID_chu_nhiem_lop As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
        End Set
    End Property
    Public Property Giao_vien_chu_nhiem() As String
        Get
            Return mGiao_vien_chu_nhiem
        End Get
        Set(ByVal Value As String)
            mGiao_vien_chu_nhiem = Value
        End Set
    End Property
    Public Property So_dien_thoai() As String
        Get
            Return mSo_dien_thoai
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai = Value
        End Set
    End Property
    Public Property Ghi_chu_chu_nhiem() As String
        Get
            Return mGhi_chu_chu_nhiem
        End Get
        Set(ByVal Value As String)
            mGhi_chu_chu_nhiem = Value
        End Set
    End Property
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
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
    ''' <summary>
    ''' Den_ngay is a non-nullable Date, so an open-ended period cannot be stored as "no date", and
    ''' an unset value equals Date.MinValue.
    ''' </summary>
    Public Property Den_ngay() As Date
        Get
            Return mDen_ngay
        End Get
        Set(ByVal Value As Date)
            mDen_ngay = Value
        End Set
    End Property
    Public Property Con_hieu_luc() As Boolean
        Get
            Return mCon_hieu_luc
        End Get
        Set(ByVal Value As Boolean)
            mCon_hieu_luc = Value
        End Set
    End Property
    Public Property ID_chu_nhiem_lop() As Integer
        Get
            Return mID_chu_nhiem_lop
        End Get
        Set(ByVal Value As Integer)
            mID_chu_nhiem_lop = Value
        End Set
    End Property
#End Region

End Class
