' Sets the connection string and database type on the shared UDB object, then reports whether UDB
' is connected; exceptions from these calls are rethrown to the caller.
Imports GarviLin.Machine
Namespace DBManager
    Public Class Connect_data_DALL
        Public Function ConnectDatabase(ByVal sConnString As String, ByVal DBType As Integer) As Boolean
            Try
                UDB.SetConnectionString(sConnString)
                UDB.SetDBType(DBType)
                If UDB.Connected Then
                    Return True
                Else : Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function


    End Class
End Namespace
