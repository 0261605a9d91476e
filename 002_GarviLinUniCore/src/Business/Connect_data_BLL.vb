Imports GarviLin.DAL.DBManager

Namespace Business
    ''' <summary>
    ''' Opens the database through 004's Connect_data_DALL, which also sets gDBType.
    ''' </summary>
    Public Class Connect_data_BLL
        Public Function ConnectDatabase(ByVal sConnString As String, ByVal DBType As Integer) As Boolean
            Return New Connect_data_DALL().ConnectDatabase(sConnString, DBType)
        End Function
    End Class
End Namespace
