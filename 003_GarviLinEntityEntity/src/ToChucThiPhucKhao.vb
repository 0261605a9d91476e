''' <summary>
''' A request to re-mark an exam paper and the marks before and after.
''' </summary>
Public Class ToChucThiPhucKhao
#Region " Member Variables "
    ''' <summary>
    ''' Every field starts at 0 or the empty string, so a new object reads as zeros until each
    ''' property is set, and a 0 read back cannot be told apart from one that was set.
    ''' </summary>
    Private mID_thi As Integer = 0
    Private mID_ds_thi As Integer = 0
    Private mLan As Integer = 0
    ''' <summary>
    ''' Diem1 and Diem2 are Doubles stored exactly as given, with no rounding, no range check and no
    ''' comparison between the two.
    ''' </summary>
    Private mDiem1 As Double = 0
    Private mDiem2 As Double = 0
    ''' <summary>
    ''' Starts as the empty string rather than Nothing, though the setter below still accepts
    ''' Nothing.
    ''' </summary>
    Private mGhi_chu As String = ""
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
    Public Property ID_ds_thi() As Integer
        Get
            Return mID_ds_thi
        End Get
        Set(ByVal Value As Integer)
            mID_ds_thi = Value
        End Set
    End Property
    Public Property Lan() As Integer
        Get
            Return mLan
        End Get
        Set(ByVal Value As Integer)
            mLan = Value
        End Set
    End Property
    Public Property Diem1() As Double
        Get
            Return mDiem1
        End Get
        Set(ByVal Value As Double)
            mDiem1 = Value
        End Set
    End Property
    Public Property Diem2() As Double
        Get
            Return mDiem2
        End Get
        Set(ByVal Value As Double)
            mDiem2 = Value
        End Set
    End Property
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
#End Region

End Class
