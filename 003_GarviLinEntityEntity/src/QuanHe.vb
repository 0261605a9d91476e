''' <summary>
''' A family relation.
''' </summary>
Public Class QuanHe
#Region " Member Variables "
    ''' <summary>
    ''' Quan_he is free text that starts empty. Its setter accepts any value, Nothing included.
    ''' </summary>
    Private mQuan_he As String = ""
#End Region

#Region " Properties "
    Public Property Quan_he() As String
        Get
            Return mQuan_he
        End Get
        Set(ByVal Value As String)
            mQuan_he = Value
        End Set
    End Property
#End Region

End Class
