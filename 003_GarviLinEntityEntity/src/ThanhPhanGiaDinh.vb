''' <summary>
''' A family social background.
''' </summary>
Public Class ThanhPhanGiaDinh
#Region " Member Variables "
    ''' <summary>
    ''' Thanh_phan_gia_dinh starts as an empty string, and its setter stores any value, Nothing
    ''' included, without trimming.
    ''' </summary>
    Private mThanh_phan_gia_dinh As String = ""
#End Region

#Region " Properties "
    Public Property Thanh_phan_gia_dinh() As String
        Get
            Return mThanh_phan_gia_dinh
        End Get
        Set(ByVal Value As String)
            mThanh_phan_gia_dinh = Value
        End Set
    End Property
#End Region

End Class
