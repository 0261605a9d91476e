''' <summary>
''' A kind of salary scale.
''' </summary>
Public Class LoaiNgachLuong
#Region " Member Variables "
    ''' <summary>
    ''' This is the only field. It starts as an empty string and is stored without trimming or any
    ''' other check.
    ''' </summary>
    Private mLoai_ngach_luong As String = ""
#End Region

#Region " Properties "
    Public Property Loai_ngach_luong() As String
        Get
            Return mLoai_ngach_luong
        End Get
        Set(ByVal Value As String)
            mLoai_ngach_luong = Value
        End Set
    End Property
#End Region

End Class
