Imports GarviLin.UniCore.Entity

Namespace Business
    ''' <summary>
    ''' The users named UserName (every user when LoadAll is True), each with their rights in module
    ''' ID_phan_he and the classes they may reach.
    ''' </summary>
    Public Class Users_BLL
        ''' <summary>
        ''' Holds Users objects in load order. The constructor is the only writer, and Count and
        ''' Item only read it.
        ''' </summary>
        Private mUsers As New ArrayList()

        ''' <summary>
        ''' Builds each user in one pass: the user row, then its rights in ID_phan_he, then its
        ''' reachable classes. Each user costs one rights query and one class query, so N users take
        ''' 2N+1 queries in all.
        ''' </summary>
        Public Sub New(ByVal ID_phan_he As Integer, ByVal UserName As String, ByVal LoadAll As Boolean)
            Dim objDAL As New DBManager.Users_DAL
            ' With LoadAll, the empty string makes Load_Users pass DBNull and list every user.
            ' Otherwise only the rows for UserName come back.
            For Each dr As DataRow In objDAL.Load_Users(IIf(LoadAll, "", UserName)).Rows
                Dim objUser As New Users
                objUser.UserID = dr("UserID")
                objUser.UserName = dr("UserName").ToString
                ' A DBNull column gives "" through ToString, so the assignment is skipped and the
                ' entity keeps its default of 0.
                If dr("ID_khoa").ToString <> "" Then objUser.ID_khoa = dr("ID_khoa")
                If dr("ID_Bomon").ToString <> "" Then objUser.ID_Bomon = dr("ID_Bomon")
                For Each drQuyen As DataRow In objDAL.Load_UsersQuyen(objUser.UserID, ID_phan_he).Rows
                    Dim objQuyen As New UsersQuyen
                    objQuyen.ID_chuc_nang = drQuyen("ID_chuc_nang")
                    objQuyen.Quyen_them = drQuyen("Quyen_them")
                    objQuyen.Quyen_sua = drQuyen("Quyen_sua")
                    objQuyen.Quyen_xoa = drQuyen("Quyen_xoa")
                    objUser.UsersQuyens.Add(objQuyen)
                Next
                ' Filled in the same loop as UsersLopAcess, so dsID_lop lists the same classes in
                ' the same order. For example, rows 3 and 7 give "3,7", and no rows give "".
                Dim dsID_lop As New List(Of String)
                For Each drLop As DataRow In objDAL.Load_UsersLop(objUser.UserID).Rows
                    objUser.UsersLopAcess.Add(drLop("ID_lop"))
                    dsID_lop.Add(drLop("ID_lop").ToString)
                Next
                objUser.dsID_lop = String.Join(",", dsID_lop)
                mUsers.Add(objUser)
            Next
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return mUsers.Count
            End Get
        End Property
        ''' <summary>
        ''' Valid indexes run from 0 to Count-1. An index outside that range raises ArrayList's
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal idx As Integer) As Users
            Get
                Return CType(mUsers(idx), Users)
            End Get
        End Property
    End Class
End Namespace
