''' <summary>
''' Holds an Integer key and one text value as plain read/write properties. They default to 0 and an
''' empty string.
''' </summary>
Public Class TonGiao
    Private mID_ton_giao As Integer = 0
    Public Property ID_ton_giao() As Integer
        Get
            Return mID_ton_giao
        End Get
        Set(ByVal value As Integer)
            mID_ton_giao = value
        End Set
    End Property

    Private mTon_giao As String = ""
    Public Property Ton_giao() As String
        Get
            Return mTon_giao
        End Get
        Set(ByVal value As String)
            mTon_giao = value
        End Set
    End Property

End Class
