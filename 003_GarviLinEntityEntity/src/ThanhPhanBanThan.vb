''' <summary>
''' A personal social background.
''' </summary>
Public Class ThanhPhanBanThan
#Region " Member Variables "
    ''' <summary>
    ''' Thanh_phan_ban_than starts as an empty string, and its setter stores any value, Nothing
    ''' included, without trimming.
    ''' </summary>
    Private mThanh_phan_ban_than As String = ""
#End Region

#Region " Properties "
    Public Property Thanh_phan_ban_than() As String
        Get
            Return mThanh_phan_ban_than
        End Get
        Set(ByVal Value As String)
            mThanh_phan_ban_than = Value
        End Set
    End Property
#End Region

End Class
