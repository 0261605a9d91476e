''' <summary>
''' Holds an Integer key, a text value and an Integer ordering value as plain read/write properties.
''' </summary>
Public Class TrinhDoDaoTao
    Private mID_trinh_do_dao_tao As Integer = 0
    Public Property ID_trinh_do_dao_tao() As Integer
        Get
            Return mID_trinh_do_dao_tao
        End Get
        Set(ByVal value As Integer)
            mID_trinh_do_dao_tao = value
        End Set
    End Property

    Private mTrinh_do_dao_tao As String = ""
    Public Property Trinh_do_dao_tao() As String
        Get
            Return mTrinh_do_dao_tao
        End Get
        Set(ByVal value As String)
            mTrinh_do_dao_tao = value
        End Set
    End Property

    ''' <summary>
    ''' An ordering key kept apart from the ID, so items can be ranked by it. Two records may share
    ''' a value, since nothing here enforces uniqueness.
    ''' </summary>
    Private mThu_tu_trinh_do_dao_tao As Integer = 0
    Public Property Thu_tu_trinh_do_dao_tao() As Integer
        Get
            Return mThu_tu_trinh_do_dao_tao
        End Get
        Set(ByVal value As Integer)
            mThu_tu_trinh_do_dao_tao = value
        End Set
    End Property
End Class
