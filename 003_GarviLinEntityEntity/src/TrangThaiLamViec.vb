''' <summary>
''' Holds an Integer key, one text value and three Boolean flags as independent read/write
''' properties.
''' </summary>
Public Class TrangThaiLamViec
    Private mID_trang_thai_lam_viec As Integer = 0
    Public Property ID_trang_thai_lam_viec() As Integer
        Get
            Return mID_trang_thai_lam_viec
        End Get
        Set(ByVal value As Integer)
            mID_trang_thai_lam_viec = value
        End Set
    End Property

    Private mTrang_thai_lam_viec As String = ""
    Public Property Trang_thai_lam_viec() As String
        Get
            Return mTrang_thai_lam_viec
        End Get
        Set(ByVal value As String)
            mTrang_thai_lam_viec = value
        End Set
    End Property

    ''' <summary>
    ''' The three flags are separate Booleans that all start False. Nothing prevents more than one
    ''' from being True at once.
    ''' </summary>
    Private mThoi_viec As Boolean = False
    Public Property Thoi_viec() As Boolean
        Get
            Return mThoi_viec
        End Get
        Set(ByVal value As Boolean)
            mThoi_viec = value
        End Set
    End Property

    Private mVe_huu As Boolean = False
    Public Property Ve_huu() As Boolean
        Get
            Return mVe_huu
        End Get
        Set(ByVal value As Boolean)
            mVe_huu = value
        End Set
    End Property

    Private mKhong_tinh_luong As Boolean = False
    Public Property Khong_tinh_luong() As Boolean
        Get
            Return mKhong_tinh_luong
        End Get
        Set(ByVal value As Boolean)
            mKhong_tinh_luong = value
        End Set
    End Property

End Class
