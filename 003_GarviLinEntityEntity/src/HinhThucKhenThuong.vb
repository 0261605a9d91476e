''' <summary>
''' Pairs an integer identifier with a text value; both properties return exactly what was last
''' assigned, starting from 0 and the empty string.
''' </summary>
Public Class HinhThucKhenThuong
#Region " Member Variables "
    Private mID_hinh_thuc_khen_thuong As Integer = 0
    ''' <summary>
    ''' No trimming or length check; Nothing is stored if assigned.
    ''' </summary>
    Private mHinh_thuc_khen_thuong As String = ""
#End Region

#Region " Properties "
    Public Property ID_hinh_thuc_khen_thuong() As Integer
        Get
            Return mID_hinh_thuc_khen_thuong
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_khen_thuong = Value
        End Set
    End Property
    Public Property Hinh_thuc_khen_thuong() As String
        Get
            Return mHinh_thuc_khen_thuong
        End Get
        Set(ByVal Value As String)
            mHinh_thuc_khen_thuong = Value
        End Set
    End Property

#End Region

End Class
