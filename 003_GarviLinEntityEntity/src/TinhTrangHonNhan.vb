''' <summary>
''' Holds an Integer key paired with one text value as two read/write properties, defaulting to 0
''' and an empty string.
''' </summary>
Public Class TinhTrangHonNhan
    Private mID_tinh_trang_hon_nhan As Integer = 0
    Public Property ID_tinh_trang_hon_nhan() As Integer
        Get
            Return mID_tinh_trang_hon_nhan
        End Get
        Set(ByVal value As Integer)
            mID_tinh_trang_hon_nhan = value
        End Set
    End Property

    Private mTinh_trang_hon_nhan As String = ""
    Public Property Tinh_trang_hon_nhan() As String
        Get
            Return mTinh_trang_hon_nhan
        End Get
        Set(ByVal value As String)
            mTinh_trang_hon_nhan = value
        End Set
    End Property

End Class
