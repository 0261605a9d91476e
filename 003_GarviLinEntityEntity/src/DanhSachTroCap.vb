''' <summary>
''' A student's grant for one term.
''' </summary>
Public Class DanhSachTroCap
#Region " Member Variables "
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' ID_dt_hb is a plain Integer that defaults to 0.
    ''' </summary>
    Private mID_dt_hb As Integer = 0
    ''' <summary>
    ''' Sotien_trocap, Sotien_trocap_hoctap and Phantram_trocap are three independent Doubles, and
    ''' none is computed from another. Storing 200 with Phantram_trocap at 50 does not make
    ''' Sotien_trocap_hoctap 100.
    ''' </summary>
    Private mSotien_trocap As Double = 0
    Private mGhi_chu As String = ""
    Private mSotien_trocap_hoctap As Double = 0
    ''' <summary>
    ''' Phantram_trocap has no range check, so values such as 150 or -5 are stored unchanged.
    ''' </summary>
    Private mPhantram_trocap As Double = 0
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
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
    Public Property ID_dt_hb() As Integer
        Get
            Return mID_dt_hb
        End Get
        Set(ByVal Value As Integer)
            mID_dt_hb = Value
        End Set
    End Property
    ''' <summary>
    ''' Amounts are Doubles, so sums of them can carry tiny binary rounding differences.
    ''' </summary>
    Public Property Sotien_trocap() As Double
        Get
            Return mSotien_trocap
        End Get
        Set(ByVal Value As Double)
            mSotien_trocap = Value
        End Set
    End Property
    ''' <summary>
    ''' Ghi_chu starts empty and accepts Nothing; once it is set to Nothing, the getter returns
    ''' Nothing, not an empty string.
    ''' </summary>
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
    Public Property Sotien_trocap_hoctap() As Double
        Get
            Return mSotien_trocap_hoctap
        End Get
        Set(ByVal Value As Double)
            mSotien_trocap_hoctap = Value
        End Set
    End Property
    Public Property Phantram_trocap() As Double
        Get
            Return mPhantram_trocap
        End Get
        Set(ByVal Value As Double)
            mPhantram_trocap = Value
        End Set
    End Property
#End Region

End Class
