Namespace Entity
''' <summary>
''' A program user (htUsers): the faculty and department they are bound to (0 for none), their rights and the classes they may reach.
''' </summary>
Public Class Users
#Region " Member Variables "
    ''' <summary>
    ''' 0 until Users_BLL fills it from the UserID column. That value keys both the rights query and
    ''' the class query.
    ''' </summary>
    Private mUserID As Integer = 0
    Private mUserName As String = ""
    ''' <summary>
    ''' ID_khoa and ID_Bomon stay at 0 when the loaded column is blank, because Users_BLL skips the
    ''' assignment in that case.
    ''' </summary>
    Private mID_khoa As Integer = 0
    Private mID_Bomon As Integer = 0
    ''' <summary>
    ''' The classes of UsersLopAcess as a comma list, e.g. "3,7".
    ''' </summary>
    Private mdsID_lop As String = ""
    ''' <summary>
    ''' Both collections are created with the object, so a user with no rights or no classes still
    ''' has empty collections rather than Nothing.
    ''' </summary>
    Private mUsersQuyens As UsersQuyens = New UsersQuyens
    Private mUsersLopAcess As UsersLopAcess_BLL = New UsersLopAcess_BLL
#End Region

#Region " Properties "
    Public Property UserID() As Integer
        Get
            Return mUserID
        End Get
        Set(ByVal Value As Integer)
            mUserID = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
    Public Property ID_khoa() As Integer
        Get
            Return mID_khoa
        End Get
        Set(ByVal Value As Integer)
            mID_khoa = Value
        End Set
    End Property
    Public Property ID_Bomon() As Integer
        Get
            Return mID_Bomon
        End Get
        Set(ByVal Value As Integer)
            mID_Bomon = Value
        End Set
    End Property
    ''' <summary>
    ''' Users_BLL fills this and UsersLopAcess together, but they are stored apart. Setting one here
    ''' does not update the other.
    ''' </summary>
    Public Property dsID_lop() As String
        Get
            Return mdsID_lop
        End Get
        Set(ByVal Value As String)
            mdsID_lop = Value
        End Set
    End Property
    Public Property UsersQuyens() As UsersQuyens
        Get
            Return mUsersQuyens
        End Get
        Set(ByVal Value As UsersQuyens)
            mUsersQuyens = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter replaces the whole collection, and dsID_lop is not rebuilt to match.
    ''' </summary>
    Public Property UsersLopAcess() As UsersLopAcess_BLL
        Get
            Return mUsersLopAcess
        End Get
        Set(ByVal Value As UsersLopAcess_BLL)
            mUsersLopAcess = Value
        End Set
    End Property
#End Region
End Class
End Namespace
