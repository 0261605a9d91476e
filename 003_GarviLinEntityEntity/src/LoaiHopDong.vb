''' <summary>
''' A kind of employment contract, and whether it is long-term.
''' </summary>
Public Class LoaiHopDong
#Region " Member Variables "
    Private mLoai_hop_dong As String = ""
    ''' <summary>
    ''' Dai_han defaults to False, so a contract kind built without setting it counts as not
    ''' long-term. Nothing ties this flag to the text in Loai_hop_dong.
    ''' </summary>
    Private mDai_han As Boolean = False
#End Region

#Region " Properties "
    Public Property Loai_hop_dong() As String
        Get
            Return mLoai_hop_dong
        End Get
        Set(ByVal Value As String)
            mLoai_hop_dong = Value
        End Set
    End Property
    Public Property Dai_han() As Boolean
        Get
            Return mDai_han
        End Get
        Set(ByVal Value As Boolean)
            mDai_han = Value
        End Set
    End Property
#End Region

End Class
