''' <summary>
''' Stores one record in six read/write properties over fields declared with Dim, which makes them
''' Private at class level, so these properties are the only outside access. Integer fields start at
''' 0 and String fields at an empty string. No setter checks ranges, so zero or negative values are
''' stored as given.
''' </summary>
Public Class NgachLuong
    Dim mID_ngach_luong As Integer = 0
    Dim mMa_ngach_luong As String = ""
    Dim mTen_ngach_luong As String = ""
    Dim mID_loai_ngach_luong As Integer = 0
    ''' <summary>
    ''' Plain Integer with no bounds check, so an assigned 0 reads the same as the unset default.
    ''' </summary>
    Dim mSo_bac_luong As Integer = 0
    Dim mSo_nam_nang_bac As Integer = 0
    
    Public Property ID_ngach_luong() As Integer
        Get
            Return mID_ngach_luong
        End Get
        Set(ByVal Value As Integer)
            mID_ngach_luong = Value
        End Set
    End Property

    Public Property Ma_ngach_luong() As String
        Get
            Return mMa_ngach_luong
        End Get
        Set(ByVal Value As String)
            mMa_ngach_luong = Value
        End Set
    End Property

    Public Property Ten_ngach_luong() As String
        Get
            Return mTen_ngach_luong
        End Get
        Set(ByVal Value As String)
            mTen_ngach_luong = Value
        End Set
    End Property

    Public Property ID_loai_ngach_luong() As Integer
        Get
            Return mID_loai_ngach_luong
        End Get
        Set(ByVal Value As Integer)
            mID_loai_ngach_luong = Value
        End Set
    End Property

    Public Property So_bac_luong() As Integer
        Get
            Return mSo_bac_luong
        End Get
        Set(ByVal Value As Integer)
            mSo_bac_luong = Value
        End Set
    End Property

    Public Property So_nam_nang_bac() As Integer
        Get
            Return mSo_nam_nang_bac
        End Get
        Set(ByVal Value As Integer)
            mSo_nam_nang_bac = Value
        End Set
    End Property
End Class
