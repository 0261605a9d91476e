''' <summary>
''' Holds a list of integers in an untyped ArrayList, with append, removal by position, a count and
''' a default indexer. The indexer casts each stored item back to Integer on read.
''' </summary>
Public Class UsersLopAcess_BLL
    Private mUsersLopAcess As New ArrayList()
    Sub Add(ByVal quyen As Integer)
        mUsersLopAcess.Add(quyen)
    End Sub
    Sub Remove(ByVal idx_quyen As Integer)
        mUsersLopAcess.RemoveAt(idx_quyen)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return mUsersLopAcess.Count
        End Get
    End Property
    Default Public Property UsersLopAcess(ByVal idx As Integer) As Integer
        Get
            Return CType(mUsersLopAcess(idx), Integer)
        End Get
        Set(ByVal Value As Integer)
            mUsersLopAcess(idx) = Value
        End Set
    End Property
End Class
