''' <summary>
''' A level of student awards and discipline: its code and name.
''' </summary>
Public Class CapKhenThuongKyLuat
#Region " Member Variables "
    Private mTen_cap As String = ""
    Private mMa_cap As String = ""
#End Region

#Region " Properties "
    Public Property Ten_cap() As String
        Get
            Return mTen_cap
        End Get
        Set(ByVal Value As String)
            mTen_cap = Value
        End Set
    End Property
    Public Property Ma_cap() As String
        Get
            Return mMa_cap
        End Get
        Set(ByVal Value As String)
            mMa_cap = Value
        End Set
    End Property
#End Region

End Class
