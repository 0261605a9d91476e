''' <summary>
''' Holds one record of plain values in private fields, each exposed through a read/write property
''' named like the field without the leading m. Every getter returns its field and every setter
''' stores the value unchanged, with no range check, so zero, negative or repeated values pass
''' through as given. There are no methods and no shared state, so callers may set and read
''' properties in any order. On a fresh instance the Integers read 0, the two Doubles read 0.0 and
''' the String reads an empty string.
''' </summary>
Public Class DuBaoLopTinChi

    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string calls on Nam_hoc of a fresh
    ''' instance do not throw. The setter will still store Nothing if given it.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' Declared Double while the counts around it are Integer, so a fractional value such as 2.5 is
    ''' kept as set.
    ''' </summary>
    Private mSo_tin_chi As Double = 0
    Private mID_lop As Integer = 0
    ''' <summary>
    ''' These four counts are independent fields. Nothing here sums them or keeps them consistent,
    ''' so any total must be computed by the caller.
    ''' </summary>
    Private mSo_sv_hoc_lan1 As Integer = 0
    Private mSo_sv_hoc_lai As Integer = 0
    Private mSo_sv_hoc_nganh2 As Integer = 0
    Private mSo_sv_chua_hoc As Integer = 0
    ''' <summary>
    ''' Four more independent Integers defaulting to 0. No check ties them to So_tin_chi or to each
    ''' other.
    ''' </summary>
    Private mLy_thuyet As Integer = 0
    Private mThuc_hanh As Integer = 0
    Private mBai_tap As Integer = 0
    Private mBai_tap_lon As Integer = 0

    ''' <summary>
    ''' A Double that defaults to 0, not 1. A caller that multiplies by He_so without first setting
    ''' it gets 0, for example 3 × 0 = 0.
    ''' </summary>
    Private mHe_so As Double = 0
    

    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky = Value
        End Set
    End Property
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    Public Property So_tin_chi() As Double
        Get
            Return mSo_tin_chi
        End Get
        Set(ByVal Value As Double)
            mSo_tin_chi = Value
        End Set
    End Property
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
        End Set
    End Property
    Public Property So_sv_hoc_lan1() As Integer
        Get
            Return mSo_sv_hoc_lan1
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_hoc_lan1 = Value
        End Set
    End Property
    Public Property So_sv_hoc_lai() As Integer
        Get
            Return mSo_sv_hoc_lai
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_hoc_lai = Value
        End Set
    End Property
    Public Property So_sv_hoc_nganh2() As Integer
        Get
            Return mSo_sv_hoc_nganh2
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_hoc_nganh2 = Value
        End Set
    End Property
    Public Property So_sv_chua_hoc() As Integer
        Get
            Return mSo_sv_chua_hoc
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_chua_hoc = Value
        End Set
    End Property
    Public Property Ly_thuyet() As Integer
        Get
            Return mLy_thuyet
        End Get
        Set(ByVal Value As Integer)
            mLy_thuyet = Value
        End Set
    End Property
    Public Property Thuc_hanh() As Integer
        Get
            Return mThuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mThuc_hanh = Value
        End Set
    End Property
    Public Property Bai_tap() As Integer
        Get
            Return mBai_tap
        End Get
        Set(ByVal Value As Integer)
            mBai_tap = Value
        End Set
    End Property
    Public Property Bai_tap_lon() As Integer
        Get
            Return mBai_tap_lon
        End Get
        Set(ByVal Value As Integer)
            mBai_tap_lon = Value
        End Set
    End Property
    Public Property He_so() As Double
        Get
            Return mHe_so
        End Get
        Set(ByVal Value As Double)
            mHe_so = Value
        End Set
    End Property

End Class
