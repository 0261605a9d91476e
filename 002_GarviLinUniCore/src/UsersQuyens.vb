''' <summary>
''' Holds a list of Entity.UsersQuyen objects in an untyped ArrayList, with append, removal by
''' position, a count and a default indexer. The indexer casts each stored item back to UsersQuyen
''' on read.
''' </summary>
Public Class UsersQuyens
    Private mUsersQuyen As New ArrayList()
    Sub Add(ByVal quyen As Entity.UsersQuyen)
        mUsersQuyen.Add(quyen)
    End Sub
    Sub Remove(ByVal idx_quyen As Integer)
        mUsersQuyen.RemoveAt(idx_quyen)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return mUsersQuyen.Count
        End Get
    End Property
    Default Public Property UsersQuyen(ByVal idx As Integer) As Entity.UsersQuyen
        Get
            Return CType(mUsersQuyen(idx), Entity.UsersQuyen)
        End Get
        Set(ByVal Value As Entity.UsersQuyen)
            mUsersQuyen(idx) = Value
        End Set
    End Property
End Class
