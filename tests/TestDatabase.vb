' The tests share one database, so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The garvilin database that stubs/database/start prepared, as the tests reach it.</summary>
Public Module TestDatabase
    Public Const ConnectionString As String = "Data Source=127.0.0.1;Initial Catalog=garvilin;User Id=garvilin;Password=garvilin"
End Module
