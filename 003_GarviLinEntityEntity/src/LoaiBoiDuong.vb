''' <summary>
''' A kind of further training.
''' </summary>
Public Class LoaiBoiDuong
#Region " Member Variables "
    ''' <summary>
    ''' This is the only field. It starts as an empty string, and the setter accepts any value,
    ''' Nothing included.
    ''' </summary>
    Private mLoai_boi_duong As String = ""
#End Region

#Region " Properties "
    Public Property Loai_boi_duong() As String
        Get
            Return mLoai_boi_duong
        End Get
        Set(ByVal Value As String)
            mLoai_boi_duong = Value
        End Set
    End Property
#End Region

End Class
