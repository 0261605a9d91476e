' Carries one lecturer-subject pairing as two integer ids behind plain get/set properties, with no
' validation or behaviour of its own.
Namespace Entity
''' <summary>
''' A subject a lecturer teaches (tkbGiaoVienMonDay).
''' </summary>
Public Class GiangVienMonDay
#Region " Member Variables "
    ''' <summary>
    ''' Both ids default to 0 until a caller assigns them.
    ''' </summary>
    Private mID_cb As Integer = 0
    Private mID_mon As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
#End Region
End Class
End Namespace
