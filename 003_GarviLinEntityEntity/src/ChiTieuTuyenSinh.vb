''' <summary>
''' An admission quota of one year, training system and major, with its floor mark.
''' </summary>
Public Class ChiTieuTuyenSinh
#Region " Member Variables "
    ''' <summary>
    ''' Nam_tuyen_sinh, ID_he and ID_nganh together name the quota. The class itself does not
    ''' enforce their uniqueness.
    ''' </summary>
    Private mNam_tuyen_sinh As Integer = 0
    Private mID_he As Integer = 0
    Private mID_nganh As Integer = 0
    ''' <summary>
    ''' Chi_tieu_tuyen_sinh and Chi_tieu_tuyen_sinh1 are two separate counts. Nothing here relates
    ''' one to the other or checks that either is non-negative.
    ''' </summary>
    Private mChi_tieu_tuyen_sinh As Integer = 0
    Private mChi_tieu_tuyen_sinh1 As Integer = 0
    ''' <summary>
    ''' A Double, so a floor mark such as 15.5 keeps its fractional part.
    ''' </summary>
    Private mDiem_san_xet_tuyen As Double = 0
    ''' <summary>
    ''' The row key, 0 on a new object.
    ''' </summary>
    Private mID_chi_tieu_tuyen_sinh As Integer = 0
#End Region

#Region " Properties "
    Public Property Nam_tuyen_sinh() As Integer
        Get
            Return mNam_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mNam_tuyen_sinh = Value
        End Set
    End Property
    Public Property ID_he() As Integer
        Get
            Return mID_he
        End Get
        Set(ByVal Value As Integer)
            mID_he = Value
        End Set
    End Property
    Public Property ID_nganh() As Integer
        Get
            Return mID_nganh
        End Get
        Set(ByVal Value As Integer)
            mID_nganh = Value
        End Set
    End Property
    Public Property Chi_tieu_tuyen_sinh() As Integer
        Get
            Return mChi_tieu_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mChi_tieu_tuyen_sinh = Value
        End Set
    End Property
    Public Property Chi_tieu_tuyen_sinh1() As Integer
        Get
            Return mChi_tieu_tuyen_sinh1
        End Get
        Set(ByVal Value As Integer)
            mChi_tieu_tuyen_sinh1 = Value
        End Set
    End Property
    Public Property Diem_san_xet_tuyen() As Double
        Get
            Return mDiem_san_xet_tuyen
        End Get
        Set(ByVal Value As Double)
            mDiem_san_xet_tuyen = Value
        End Set
    End Property
    Public Property ID_chi_tieu_tuyen_sinh() As Integer
        Get
            Return mID_chi_tieu_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_chi_tieu_tuyen_sinh = Value
        End Set
    End Property
#End Region

End Class
