''' <summary>
''' Holds an integer identifier, two text values, a flag and an integer amount, each exposed through
''' a public read/write property that stores and returns its field without checks.
''' </summary>
Public Class ChucDanh
#Region " Member Variables "
    Private mID_chuc_danh As Integer = 0
    Private mMa_chuc_danh As String = ""
    Private mTen_chuc_danh As String = ""
    ''' <summary>
    ''' The literal 0 is converted to Boolean, so the field starts False, the same as leaving it
    ''' uninitialised; any nonzero integer would have become True.
    ''' </summary>
    Private mHuong_phu_cap_tham_nien As Boolean = 0
    Private mPhu_cap_uu_dai_chuc_danh As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_chuc_danh() As Integer
        Get
            Return mID_chuc_danh
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_danh = Value
        End Set
    End Property
    Public Property Ma_chuc_danh() As String
        Get
            Return mMa_chuc_danh
        End Get
        Set(ByVal Value As String)
            mMa_chuc_danh = Value
        End Set
    End Property
    Public Property Ten_chuc_danh() As String
        Get
            Return mTen_chuc_danh
        End Get
        Set(ByVal Value As String)
            mTen_chuc_danh = Value
        End Set
    End Property
    Public Property Huong_phu_cap_tham_nien() As Boolean
        Get
            Return mHuong_phu_cap_tham_nien
        End Get
        Set(ByVal Value As Boolean)
            mHuong_phu_cap_tham_nien = Value
        End Set
    End Property
    ''' <summary>
    ''' Whole numbers only; a fractional value assigned through an implicit conversion is rounded to
    ''' even, so 2.5 becomes 2.
    ''' </summary>
    Public Property Phu_cap_uu_dai_chuc_danh() As Integer
        Get
            Return mPhu_cap_uu_dai_chuc_danh
        End Get
        Set(ByVal Value As Integer)
            mPhu_cap_uu_dai_chuc_danh = Value
        End Set
    End Property
#End Region


End Class
