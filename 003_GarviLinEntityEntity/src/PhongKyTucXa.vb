''' <summary>
''' A dormitory room: its building, floor, number, capacity and equipment.
''' </summary>
Public Class PhongKyTucXa
#Region " Member Variables "
    ''' <summary>
    ''' ID_co_so, ID_nha_ktx and ID_tang are independent Integer keys that default to 0. Nothing
    ''' checks that they agree with each other.
    ''' </summary>
    Private mID_co_so As Integer = 0
    Private mID_nha_ktx As Integer = 0
    Private mID_tang As Integer = 0
    ''' <summary>
    ''' So_phong_ktx is a String, so values such as "A101" or leading zeros are kept exactly as
    ''' typed.
    ''' </summary>
    Private mSo_phong_ktx As String = ""
    ''' <summary>
    ''' Suc_chua is an Integer with no bounds, and 0 is both the default and an accepted value.
    ''' </summary>
    Private mSuc_chua As Integer = 0
    ''' <summary>
    ''' Thiet_bi holds the equipment as one free-text string, not as a list.
    ''' </summary>
    Private mThiet_bi As String = ""
#End Region

#Region " Properties "
    Public Property ID_co_so() As Integer
        Get
            Return mID_co_so
        End Get
        Set(ByVal Value As Integer)
            mID_co_so = Value
        End Set
    End Property
    Public Property ID_nha_ktx() As Integer
        Get
            Return mID_nha_ktx
        End Get
        Set(ByVal Value As Integer)
            mID_nha_ktx = Value
        End Set
    End Property
    Public Property ID_tang() As Integer
        Get
            Return mID_tang
        End Get
        Set(ByVal Value As Integer)
            mID_tang = Value
        End Set
    End Property
    Public Property So_phong_ktx() As String
        Get
            Return mSo_phong_ktx
        End Get
        Set(ByVal Value As String)
            mSo_phong_ktx = Value
        End Set
    End Property
    Public Property Suc_chua() As Integer
        Get
            Return mSuc_chua
        End Get
        Set(ByVal Value As Integer)
            mSuc_chua = Value
        End Set
    End Property
    Public Property Thiet_bi() As String
        Get
            Return mThiet_bi
        End Get
        Set(ByVal Value As String)
            mThiet_bi = Value
        End Set
    End Property
#End Region

End Class
