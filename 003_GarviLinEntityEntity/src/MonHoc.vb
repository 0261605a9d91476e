''' <summary>
''' A subject, known by its ID, which starts at 0.
''' </summary>
Public Class MonHoc
#Region " Member Variables "
    Private mID_mon As Integer = 0
#End Region

#Region " Properties "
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
