''' <summary>
''' A paper a student handed in, and whether it was given back.
''' </summary>
Public Class HoSoNop
#Region " Member Variables "
    ''' <summary>
    ''' Each field starts at its type default or an empty string, so a new instance reads as ID 0,
    ''' empty texts and Da_tra False. Nothing in the class fills these values; callers must assign
    ''' them.
    ''' </summary>
    Private mID_giay_to As Integer = 0
    ''' <summary>
    ''' mID_sv and mID_giay_to are separate integers with no uniqueness rule. Two instances can
    ''' carry the same pair, and 0 stays as the value when a caller never assigns one.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mNguoi_nhan As String = ""
    Private mGhi_chu_nop As String = ""
    Private mDa_tra As Boolean = False
    Private mNguoi_tra As String = ""
    Private mGhi_chu_tra As String = ""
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
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property Nguoi_nhan() As String
        Get
            Return mNguoi_nhan
        End Get
        Set(ByVal Value As String)
            ' Every setter stores the value as given, with no trimming or check, so assigning
            ' Nothing replaces the empty-string default and the getter then returns Nothing.
            mNguoi_nhan = Value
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
    ''' <summary>
    ''' Da_tra is stored on its own. Setting it to True does not require or fill Nguoi_tra or
    ''' Ghi_chu_tra, and setting it back to False leaves those texts unchanged.
    ''' </summary>
    Public Property Da_tra() As Boolean
        Get
            Return mDa_tra
        End Get
        Set(ByVal Value As Boolean)
            mDa_tra = Value
        End Set
    End Property
    Public Property Nguoi_tra() As String
        Get
            Return mNguoi_tra
        End Get
        Set(ByVal Value As String)
            mNguoi_tra = Value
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
#End Region

End Class
