Namespace Entity
''' <summary>
''' A lecturer's place in a department (tkbBoMonGiangVien).
''' </summary>
Public Class BoMonGiangVien
#Region " Member Variables "
    ''' <summary>
    ''' Both keys start at 0, and Insert_BoMonGiangVien sends them as they are if a caller sets
    ''' neither.
    ''' </summary>
    Private mID_bm As Integer = 0
    Private mID_cb As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_bm() As Integer
        Get
            Return mID_bm
        End Get
        Set(ByVal Value As Integer)
            mID_bm = Value
        End Set
    End Property
    ''' <summary>
    ''' An Integer here, while GiangVien_BLL.getID_cb returns a Long.
    ''' </summary>
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
#End Region
End Class
End Namespace
