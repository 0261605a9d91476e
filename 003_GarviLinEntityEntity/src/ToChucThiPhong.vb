''' <summary>
''' An exam room of an exam sitting: invigilators, markers and number of students.
''' </summary>
Public Class ToChucThiPhong
#Region " Member Variables "
    ''' <summary>
    ''' ID_thi defaults to 0 and links the room to its exam sitting, and the class does not check
    ''' it.
    ''' </summary>
    Private mID_thi As Integer = 0
    ''' <summary>
    ''' Ten_phong is stored alongside ID_phong with no link between them, so the two can name
    ''' different rooms if they are set inconsistently.
    ''' </summary>
    Private mTen_phong As String = ""
    ''' <summary>
    ''' So_sv is an Integer set by the caller. It is not counted from any list, and no bound such as
    ''' a room capacity is applied to it.
    ''' </summary>
    Private mSo_sv As Integer = 0
    Private mID_phong As Integer = 0
    Private mID_lop As Integer = 0
    ''' <summary>
    ''' The four invigilator slots are fixed fields, not a collection. An unused slot stays at 0,
    ''' and nothing stops the same ID from appearing in two slots.
    ''' </summary>
    Private mID_giam_thi1 As Integer = 0
    Private mID_giam_thi2 As Integer = 0
    Private mID_giam_thi3 As Integer = 0
    Private mID_giam_thi4 As Integer = 0
    ''' <summary>
    ''' The two marker slots work the same way: they default to 0 and allow duplicates, including
    ''' overlap with the invigilator IDs.
    ''' </summary>
    Private mID_cham_thi1 As Integer = 0
    Private mID_cham_thi2 As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_thi() As Integer
        Get
            Return mID_thi
        End Get
        Set(ByVal Value As Integer)
            mID_thi = Value
        End Set
    End Property
    Public Property Ten_phong() As String
        Get
            Return mTen_phong
        End Get
        Set(ByVal Value As String)
            mTen_phong = Value
        End Set
    End Property
    Public Property So_sv() As Integer
        Get
            Return mSo_sv
        End Get
        Set(ByVal Value As Integer)
            mSo_sv = Value
        End Set
    End Property
    Public Property ID_phong() As Integer
        Get
            Return mID_phong
        End Get
        Set(ByVal Value As Integer)
            mID_phong = Value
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
    Public Property ID_giam_thi1() As Integer
        Get
            Return mID_giam_thi1
        End Get
        Set(ByVal Value As Integer)
            mID_giam_thi1 = Value
        End Set
    End Property
    Public Property ID_giam_thi2() As Integer
        Get
            Return mID_giam_thi2
        End Get
        Set(ByVal Value As Integer)
            mID_giam_thi2 = Value
        End Set
    End Property
    Public Property ID_giam_thi3() As Integer
        Get
            Return mID_giam_thi3
        End Get
        Set(ByVal Value As Integer)
            mID_giam_thi3 = Value
        End Set
    End Property
    Public Property ID_giam_thi4() As Integer
        Get
            Return mID_giam_thi4
        End Get
        Set(ByVal Value As Integer)
            mID_giam_thi4 = Value
        End Set
    End Property
    Public Property ID_cham_thi1() As Integer
        Get
            Return mID_cham_thi1
        End Get
        Set(ByVal Value As Integer)
            mID_cham_thi1 = Value
        End Set
    End Property
    Public Property ID_cham_thi2() As Integer
        Get
            Return mID_cham_thi2
        End Get
        Set(ByVal Value As Integer)
            mID_cham_thi2 = Value
        End Set
    End Property
#End Region

End Class
