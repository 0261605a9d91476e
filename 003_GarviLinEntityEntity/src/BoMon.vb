''' <summary>
''' A subject department (bo mon): its ID, code and name.
''' </summary>
Public Class BoMon
#Region " Member Variables "
    ''' <summary>
    ''' Ma_bo_mon and Bo_mon default to "" and ID_bm to 0, so an unfilled object has a blank code
    ''' and name and key 0.
    ''' </summary>
    Private mMa_bo_mon As String = ""
    Private mBo_mon As String = ""
    Private mID_bm As Integer = 0
#End Region

#Region " Properties "
    Public Property Ma_bo_mon() As String
        Get
            Return mMa_bo_mon
        End Get
        Set(ByVal Value As String)
            mMa_bo_mon = Value
        End Set
    End Property
    Public Property Bo_mon() As String
        Get
            Return mBo_mon
        End Get
        Set(ByVal Value As String)
            mBo_mon = Value
        End Set
    End Property
    ''' <summary>
    ''' Has the same name and type as BoMonGiangVien.ID_bm.
    ''' </summary>
    Public Property ID_bm() As Integer
        Get
            Return mID_bm
        End Get
        Set(ByVal Value As Integer)
            mID_bm = Value
        End Set
    End Property
#End Region

End Class
