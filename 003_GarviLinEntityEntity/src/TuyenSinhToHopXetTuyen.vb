''' <summary>
''' A subject combination used for admission to a major, with its subjects and weights.
''' </summary>
Public Class TuyenSinhToHopXetTuyen
#Region " Member Variables "
    ''' <summary>
    ''' Each setter stores its value as given, and no total or derived value is computed from the
    ''' other fields, so Diem_xet_tuyen_THPT and Diem_xet_tuyen_HB change only when they are set
    ''' directly.
    ''' </summary>
    Private mNam_tuyen_sinh As Integer = 0
    Private mID_nganh_tuyen_sinh As Integer = 0
    ''' <summary>
    ''' Ma_to_hop and Ten_to_hop_xet_tuyen are separate strings that are checked neither against
    ''' each other nor against any list.
    ''' </summary>
    Private mMa_to_hop As String = ""
    Private mTen_to_hop_xet_tuyen As String = ""
    ''' <summary>
    ''' M1, M2 and M3 are plain strings and HS1, HS2 and HS3 are plain Doubles; the class keeps each
    ''' field on its own, so nothing requires an M field to be filled when its HS field is, or the
    ''' reverse.
    ''' </summary>
    Private mM1 As String = ""
    ''' <summary>
    ''' The Double fields default to 0, so one that was never set reads as 0 in any arithmetic a
    ''' caller does with it.
    ''' </summary>
    Private mHS1 As Double = 0
    Private mM2 As String = ""
    Private mHS2 As Double = 0
    Private mM3 As String = ""
    Private mHS3 As Double = 0
    Private mDiem_xet_tuyen_THPT As Double = 0
    ''' <summary>
    ''' Stored without rounding, and it can hold any Double, including a negative one.
    ''' </summary>
    Private mDiem_xet_tuyen_HB As Double = 0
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
    Public Property ID_nganh_tuyen_sinh() As Integer
        Get
            Return mID_nganh_tuyen_sinh
        End Get
        Set(ByVal Value As Integer)
            mID_nganh_tuyen_sinh = Value
        End Set
    End Property
    Public Property Ma_to_hop() As String
        Get
            Return mMa_to_hop
        End Get
        Set(ByVal Value As String)
            mMa_to_hop = Value
        End Set
    End Property
    Public Property Ten_to_hop_xet_tuyen() As String
        Get
            Return mTen_to_hop_xet_tuyen
        End Get
        Set(ByVal Value As String)
            mTen_to_hop_xet_tuyen = Value
        End Set
    End Property
    Public Property M1() As String
        Get
            Return mM1
        End Get
        Set(ByVal Value As String)
            mM1 = Value
        End Set
    End Property
    Public Property HS1() As Double
        Get
            Return mHS1
        End Get
        Set(ByVal Value As Double)
            mHS1 = Value
        End Set
    End Property
    Public Property M2() As String
        Get
            Return mM2
        End Get
        Set(ByVal Value As String)
            mM2 = Value
        End Set
    End Property
    Public Property HS2() As Double
        Get
            Return mHS2
        End Get
        Set(ByVal Value As Double)
            mHS2 = Value
        End Set
    End Property
    Public Property M3() As String
        Get
            Return mM3
        End Get
        Set(ByVal Value As String)
            mM3 = Value
        End Set
    End Property
    Public Property HS3() As Double
        Get
            Return mHS3
        End Get
        Set(ByVal Value As Double)
            mHS3 = Value
        End Set
    End Property
    Public Property Diem_xet_tuyen_THPT() As Double
        Get
            Return mDiem_xet_tuyen_THPT
        End Get
        Set(ByVal Value As Double)
            mDiem_xet_tuyen_THPT = Value
        End Set
    End Property
    Public Property Diem_xet_tuyen_HB() As Double
        Get
            Return mDiem_xet_tuyen_HB
        End Get
        Set(ByVal Value As Double)
            mDiem_xet_tuyen_HB = Value
        End Set
    End Property
#End Region

End Class
