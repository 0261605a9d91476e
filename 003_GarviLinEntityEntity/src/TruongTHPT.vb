''' <summary>
''' A high school: its code, name, district, province and area.
''' </summary>
Public Class TruongTHPT
#Region " Member Variables "
    ''' <summary>
    ''' Every field is set on its own and stored as given, and nothing here validates a code or
    ''' checks that it matches the name kept beside it.
    ''' </summary>
    Private mMa_truong_THPT As String = ""
    ''' <summary>
    ''' The string fields start as the empty string rather than Nothing, so reading one on a new
    ''' object never gives Nothing unless a caller has set it.
    ''' </summary>
    Private mTen_truong_THPT As String = ""
    Private mDia_chi_truong_THPT As String = ""
    ''' <summary>
    ''' Ma_tinh_THPT and Ten_tinh_THPT are separate strings, as are Ma_huyen_THPT and
    ''' Ten_huyen_THPT, so changing one of a pair does not update the other.
    ''' </summary>
    Private mMa_tinh_THPT As String = ""
    Private mTen_tinh_THPT As String = ""
    Private mMa_huyen_THPT As String = ""
    Private mTen_huyen_THPT As String = ""
    ''' <summary>
    ''' This is the only numeric field; it defaults to 0, and the class does not distinguish that
    ''' default from a value set to 0.
    ''' </summary>
    Private mID_kv_THPT As Integer = 0
    ''' <summary>
    ''' Defaults to False, so an object whose flag was never set reads the same as one set to False.
    ''' </summary>
    Private mTruong_DTNT As Boolean = False
#End Region

#Region " Properties "
    Public Property Ma_truong_THPT() As String
        Get
            Return mMa_truong_THPT
        End Get
        Set(ByVal Value As String)
            mMa_truong_THPT = Value
        End Set
    End Property
    Public Property Ten_truong_THPT() As String
        Get
            Return mTen_truong_THPT
        End Get
        Set(ByVal Value As String)
            mTen_truong_THPT = Value
        End Set
    End Property
    Public Property Dia_chi_truong_THPT() As String
        Get
            Return mDia_chi_truong_THPT
        End Get
        Set(ByVal Value As String)
            mDia_chi_truong_THPT = Value
        End Set
    End Property
    Public Property Ma_tinh_THPT() As String
        Get
            Return mMa_tinh_THPT
        End Get
        Set(ByVal Value As String)
            mMa_tinh_THPT = Value
        End Set
    End Property
    Public Property Ten_tinh_THPT() As String
        Get
            Return mTen_tinh_THPT
        End Get
        Set(ByVal Value As String)
            mTen_tinh_THPT = Value
        End Set
    End Property
    Public Property Ma_huyen_THPT() As String
        Get
            Return mMa_huyen_THPT
        End Get
        Set(ByVal Value As String)
            mMa_huyen_THPT = Value
        End Set
    End Property
    Public Property Ten_huyen_THPT() As String
        Get
            Return mTen_huyen_THPT
        End Get
        Set(ByVal Value As String)
            mTen_huyen_THPT = Value
        End Set
    End Property
    Public Property ID_kv_THPT() As Integer
        Get
            Return mID_kv_THPT
        End Get
        Set(ByVal Value As Integer)
            mID_kv_THPT = Value
        End Set
    End Property
    Public Property Truong_DTNT() As Boolean
        Get
            Return mTruong_DTNT
        End Get
        Set(ByVal Value As Boolean)
            mTruong_DTNT = Value
        End Set
    End Property
#End Region

End Class
