Imports GarviLin.DAL.DBManager

' The tests share one database, so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The garvilin database that stubs/database/start prepared, as the tests reach it.</summary>
Public Module TestDatabase
    Public Const ConnectionString As String = "Data Source=127.0.0.1;Initial Catalog=garvilin;User Id=garvilin;Password=garvilin"

    ''' <summary>Connects 004 to the test database, as the program does.</summary>
    Public Sub Connect()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
    End Sub

    ''' <summary>A key no other run has used: the prefix and 8 hex digits.</summary>
    Public Function FreshCode(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function
End Module
