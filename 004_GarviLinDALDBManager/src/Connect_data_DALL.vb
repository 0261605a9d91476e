' Sets the connection string and database type on UDB, also storing the type in gDBType, then
' returns whether UDB reports itself connected.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Machine
Public Class Connect_data_DALL
    Public Function ConnectDatabase(ByVal sConnString As String, ByVal DBType As Integer) As Boolean
        Try
            gDBType = DBType
            UDB.SetConnectionString(sConnString)
            UDB.SetDBType(DBType)

            If UDB.Connected() = True Then Return True
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
