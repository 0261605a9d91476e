''' <summary>
''' A paper an applicant handed in, and when it was given back.
''' </summary>
Public Class HoSoNopTuyenSinh
#Region " Member Variables "
    Private mID_giay_to As Integer = 0
    Private mGhi_chu_nop As String = ""
    Private mGhi_chu_tra As String = ""
    Private mDa_tra As Boolean = False
    ''' <summary>
    ''' As a Date, Nothing means Date.MinValue, not null. In VB, Ngay_tra = Nothing tests True until
    ''' a real date is assigned.
    ''' </summary>
    Private mNgay_tra As Date = Nothing
    ''' <summary>
    ''' mID_ho_so and mID_giay_to are plain integers. The class keeps no link between them and does
    ''' not check that either refers to an existing record.
    ''' </summary>
    Private mID_ho_so As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_giay_to() As Integer
        Get
            Return mID_giay_to
        End Get
        Set(ByVal Value As Integer)
            mID_giay_to = Value
        End Set
    End Property
    Public Property Ghi_chu_nop() As String
        Get
            Return mGhi_chu_nop
        End Get
        Set(ByVal Value As String)
            mGhi_chu_nop = Value
        End Set
    End Property
    Public Property Ghi_chu_tra() As String
        Get
            Return mGhi_chu_tra
        End Get
        Set(ByVal Value As String)
            mGhi_chu_tra = Value
        End Set
    End Property
    Public Property Da_tra() As Boolean
        Get
            Return mDa_tra
        End Get
        Set(ByVal Value As Boolean)
            mDa_tra = Value
        End Set
    End Property
    ''' <summary>
    ''' Ngay_tra and Da_tra are independent. Marking Da_tra True leaves Ngay_tra at Date.MinValue
    ''' unless the caller also sets it, and a date can be stored while Da_tra stays False.
    ''' </summary>
    Public Property Ngay_tra() As Date
        Get
            Return mNgay_tra
        End Get
        Set(ByVal Value As Date)
            mNgay_tra = Value
        End Set
    End Property
    Public Property ID_ho_so() As Integer
        Get
            Return mID_ho_so
        End Get
        Set(ByVal Value As Integer)
            mID_ho_so = Value
        End Set
    End Property
#End Region

End Class
