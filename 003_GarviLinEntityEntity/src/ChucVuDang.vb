''' <summary>
''' Pairs an integer identifier with a text value, each stored as given through a public read/write
''' property; a new instance holds 0 and the empty string, and the text setter also accepts Nothing.
''' </summary>
Public Class ChucVuDang
#Region " Member Variables "
    Private mID_chuc_vu_dang As Integer = 0
    Private mTen_chuc_vu_dang As String = ""
#End Region

#Region " Properties "
    Public Property ID_chuc_vu_dang() As Integer
        Get
            Return mID_chuc_vu_dang
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu_dang = Value
        End Set
    End Property
    Public Property Ten_chuc_vu_dang() As String
        Get
            Return mTen_chuc_vu_dang
        End Get
        Set(ByVal Value As String)
            mTen_chuc_vu_dang = Value
        End Set
    End Property
#End Region

End Class
