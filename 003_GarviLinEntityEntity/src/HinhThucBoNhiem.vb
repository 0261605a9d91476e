''' <summary>
''' Pairs an integer identifier with a text value through two read/write properties that store
''' whatever is assigned, starting at 0 and the empty string.
''' </summary>
Public Class HinhThucBoNhiem
#Region " Member Variables "
    Private mID_hinh_thuc_bo_nhiem As Integer = 0
    ''' <summary>
    ''' The setter accepts Nothing, so a reader may get Nothing once this is reassigned.
    ''' </summary>
    Private mHinh_thuc_bo_nhiem As String = ""
#End Region

#Region " Properties "
    Public Property ID_hinh_thuc_bo_nhiem() As Integer
        Get
            Return mID_hinh_thuc_bo_nhiem
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_bo_nhiem = Value
        End Set
    End Property
    Public Property Hinh_thuc_bo_nhiem() As String
        Get
            Return mHinh_thuc_bo_nhiem
        End Get
        Set(ByVal Value As String)
            mHinh_thuc_bo_nhiem = Value
        End Set
    End Property
#End Region

End Class
