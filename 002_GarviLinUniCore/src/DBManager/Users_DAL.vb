Namespace DBManager
    ''' <summary>
    ''' The data access for program users: the user rows, their rights in a module and the classes
    ''' they may reach.
    ''' </summary>
    Public Class Users_DAL
        ''' <summary>
        ''' An empty UserName lists every user.
        ''' </summary>
        Public Function Load_Users(ByVal UserName As String) As DataTable
            Try
                Dim args(0) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@UserName", IIf(UserName = "", DBNull.Value, UserName))
                Return UDB.SelectTableSP("sp_htUsers_Load_List", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_UsersQuyen(ByVal UserID As Integer, ByVal ID_phan_he As Integer) As DataTable
            Try
                Dim args(1) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@UserID", UserID)
                args(1) = New SqlClient.SqlParameter("@ID_phan_he", ID_phan_he)
                Return UDB.SelectTableSP("sp_htUsersQuyen_Load_List", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Load_UsersLop(ByVal UserID As Integer) As DataTable
            Try
                Dim Args As New SqlClient.SqlParameter("@UserID", UserID)
                Return UDB.SelectTableSP("sp_htUsersLop_Load_List", Args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
