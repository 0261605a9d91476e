''' <summary>
''' Pairs an integer identifier with a text value through plain read/write properties with no
''' validation; defaults are 0 and the empty string.
''' </summary>
Public Class HinhThucKyLuat
#Region " Member Variables "
    Private mID_hinh_thuc_ky_luat As Integer = 0
    ''' <summary>
    ''' Any string, including Nothing, is kept as given.
    ''' </summary>
    Private mHinh_thuc_ky_luat As String = ""
#End Region

#Region " Properties "
    Public Property ID_hinh_thuc_ky_luat() As Integer
        Get
            Return mID_hinh_thuc_ky_luat
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_ky_luat = Value
        End Set
    End Property
    Public Property Hinh_thuc_ky_luat() As String
        Get
            Return mHinh_thuc_ky_luat
        End Get
        Set(ByVal Value As String)
            mHinh_thuc_ky_luat = Value
        End Set
    End Property
#End Region


End Class
