''' <summary>
''' An employee's life history in three periods.
''' </summary>
Public Class LichSuBanThan_New
#Region " Member Variables "
    ''' <summary>
    ''' ID_can_bo defaults to 0 and is not validated, so an unassigned instance points at key 0.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' Thoi_gianN pairs with Lich_su_ban_thanN by suffix: period 1 text goes with history 1, and so
    ''' on. There are exactly three slots, so a fourth period has no place in this object. The
    ''' Thoi_gian values are free text and are never parsed as dates.
    ''' </summary>
    Private mThoi_gian1 As String = ""
    Private mThoi_gian2 As String = ""
    Private mThoi_gian3 As String = ""
    ''' <summary>
    ''' The history strings start empty and accept any length or Nothing. An unused period is
    ''' recognised by an empty Thoi_gianN and Lich_su_ban_thanN pair.
    ''' </summary>
    Private mLich_su_ban_than1 As String = ""
    Private mLich_su_ban_than2 As String = ""
    Private mLich_su_ban_than3 As String = ""
    ''' <summary>
    ''' ID_lich_su_ban_than is this record's own key and is kept apart from ID_can_bo; it reads 0
    ''' until assigned.
    ''' </summary>
    Private mID_lich_su_ban_than As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property Thoi_gian1() As String
        Get
            Return mThoi_gian1
        End Get
        Set(ByVal Value As String)
            mThoi_gian1 = Value
        End Set
    End Property
    Public Property Thoi_gian2() As String
        Get
            Return mThoi_gian2
        End Get
        Set(ByVal Value As String)
            mThoi_gian2 = Value
        End Set
    End Property
    Public Property Thoi_gian3() As String
        Get
            Return mThoi_gian3
        End Get
        Set(ByVal Value As String)
            mThoi_gian3 = Value
        End Set
    End Property
    Public Property Lich_su_ban_than1() As String
        Get
            Return mLich_su_ban_than1
        End Get
        Set(ByVal Value As String)
            mLich_su_ban_than1 = Value
        End Set
    End Property
    Public Property Lich_su_ban_than2() As String
        Get
            Return mLich_su_ban_than2
        End Get
        Set(ByVal Value As String)
            mLich_su_ban_than2 = Value
        End Set
    End Property
    Public Property Lich_su_ban_than3() As String
        Get
            Return mLich_su_ban_than3
        End Get
        Set(ByVal Value As String)
            mLich_su_ban_than3 = Value
        End Set
    End Property
    Public Property ID_lich_su_ban_than() As Integer
        Get
            Return mID_lich_su_ban_than
        End Get
        Set(ByVal Value As Integer)
            mID_lich_su_ban_than = Value
        End Set
    End Property
#End Region

End Class
