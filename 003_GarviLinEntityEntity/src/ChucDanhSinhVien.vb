''' <summary>
''' A student position (class monitor, ...) and the bonus mark it brings.
''' </summary>
Public Class ChucDanhSinhVien
#Region " Member Variables "
    Private mChuc_danh As String = ""
    Private mDiem_thuong As Double = 0
#End Region

#Region " Properties "
    Public Property Chuc_danh() As String
        Get
            Return mChuc_danh
        End Get
        Set(ByVal Value As String)
            mChuc_danh = Value
        End Set
    End Property
    Public Property Diem_thuong() As Double
        Get
            Return mDiem_thuong
        End Get
        Set(ByVal Value As Double)
            mDiem_thuong = Value
        End Set
    End Property
#End Region

End Class
