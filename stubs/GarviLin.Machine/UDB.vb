' Stand-in for the maker's GarviLin.Machine library (not part of the product): the database gateway
' UDB, speaking to the MariaDB database that stands in for SQL Server (stubs/database). Stored
' procedures are bound by name, as SQL Server does: each caller parameter @X (or :X) goes to the
' procedure parameter pX, a parameter the caller leaves out gets NULL, and a name the procedure
' lacks is an error. Text sent to a date parameter is read as SQL Server reads it (month/day/year).
Imports System.Data.Common
Imports MySqlConnector

Public Class UDB
    Public Enum EDBType
        MSSQL = 0
    End Enum

    Private Shared mConnectionString As String = ""
    Private Shared mDBType As Integer = 0
    Private Shared ReadOnly mProcParams As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    ' "procedure.parameter" of every date/datetime procedure parameter read so far
    Private Shared ReadOnly mDateParams As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Shared Sub SetConnectionString(ByVal sConnString As String)
        Dim builder As New MySqlConnectionStringBuilder(sConnString)
        builder.AllowUserVariables = True
        builder.ConvertZeroDateTime = True
        mConnectionString = builder.ConnectionString
        SyncLock mProcParams
            mProcParams.Clear()
        End SyncLock
    End Sub

    Public Shared Sub SetDBType(ByVal DBType As Integer)
        mDBType = DBType
    End Sub

    Public Shared Function Connected() As Boolean
        Try
            Using conn As New MySqlConnection(mConnectionString)
                conn.Open()
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function SelectTableSP(ByVal spName As String, ByVal ParamArray p() As Object) As DataTable
        Using conn As MySqlConnection = Open(), cmd As MySqlCommand = ProcCommand(conn, spName, p)
            Return Fill(cmd)
        End Using
    End Function

    Public Shared Function ExecuteSP(ByVal spName As String, ByVal ParamArray p() As Object) As Integer
        Using conn As MySqlConnection = Open(), cmd As MySqlCommand = ProcCommand(conn, spName, p)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>A bare procedure name or a procedure with parameters; otherwise SQL text.</summary>
    Public Shared Function ExecuteScalar(ByVal spName As String, ByVal ParamArray p() As Object) As Object
        Using conn As MySqlConnection = Open(), cmd As MySqlCommand = TextOrProc(conn, spName, p)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function ExecuteNonQuery(ByVal sql As String) As Integer
        Using conn As MySqlConnection = Open(), cmd As MySqlCommand = TextOrProc(conn, sql, Nothing)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function SelectTable(ByVal sql As String, ByVal ParamArray p() As Object) As DataTable
        Using conn As MySqlConnection = Open(), cmd As MySqlCommand = TextOrProc(conn, sql, p)
            Return Fill(cmd)
        End Using
    End Function

    ''' <summary>SQL text; given parameters are bound by their names (@name).</summary>
    Public Shared Function Execute(ByVal sql As String, ByVal ParamArray p() As Object) As Integer
        Using conn As MySqlConnection = Open(), cmd As New MySqlCommand(sql, conn)
            For Each prm As DbParameter In Flatten(p)
                cmd.Parameters.AddWithValue(prm.ParameterName, If(prm.Value, DBNull.Value))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Shared Function Open() As MySqlConnection
        Dim conn As New MySqlConnection(mConnectionString)
        conn.Open()
        Return conn
    End Function

    Private Shared Function Fill(ByVal cmd As MySqlCommand) As DataTable
        Dim dt As New DataTable()
        Using adapter As New MySqlDataAdapter(cmd)
            adapter.Fill(dt)
        End Using
        Return dt
    End Function

    Private Shared Function TextOrProc(ByVal conn As MySqlConnection, ByVal text As String, ByVal p() As Object) As MySqlCommand
        Dim name As String = text.Trim().Trim("["c, "]"c)
        If (p IsNot Nothing AndAlso p.Length > 0) OrElse Not name.Contains(" ") Then Return ProcCommand(conn, name, p)
        Return New MySqlCommand(text, conn)
    End Function

    ''' <summary>CALL name(...) with the caller's values placed by the procedure's parameter names.</summary>
    Private Shared Function ProcCommand(ByVal conn As MySqlConnection, ByVal spName As String, ByVal p() As Object) As MySqlCommand
        spName = spName.Trim().Trim("["c, "]"c)
        ' MariaDB names hold at most 64 characters: a longer procedure name stands there cut to 64.
        If spName.Length > 64 Then spName = spName.Substring(0, 64)
        Dim given As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each item As Object In Flatten(p)
            Dim prm As DbParameter = TryCast(item, DbParameter)
            If prm Is Nothing Then Continue For
            given("p" & prm.ParameterName.Trim().TrimStart("@"c, ":"c, "?"c)) = If(prm.Value, DBNull.Value)
        Next
        Dim names As List(Of String) = ProcParameters(conn, spName)
        For Each key As String In given.Keys
            If Not names.Exists(Function(n) String.Equals(n, key, StringComparison.OrdinalIgnoreCase)) Then
                Throw New ArgumentException("Procedure " & spName & " has no parameter " & key.Substring(1) & ".")
            End If
        Next
        Dim cmd As New MySqlCommand("", conn)
        Dim places As New List(Of String)
        For i As Integer = 0 To names.Count - 1
            Dim value As Object = Nothing
            ' A procedure parameter the caller leaves out is passed as NULL even when the
            ' procedure gives it no default, whereas SQL Server fails such a call with an error.
            If Not given.TryGetValue(names(i), value) Then value = DBNull.Value
            If TypeOf value Is String AndAlso mDateParams.Contains(spName & "." & names(i)) Then
                value = Date.Parse(CStr(value), Globalization.CultureInfo.InvariantCulture)
            End If
            cmd.Parameters.AddWithValue("@p" & i, value)
            places.Add("@p" & i)
        Next
        cmd.CommandText = "CALL `" & spName & "`(" & String.Join(", ", places) & ")"
        Return cmd
    End Function

    Private Shared Function Flatten(ByVal p() As Object) As List(Of Object)
        Dim result As New List(Of Object)
        If p Is Nothing Then Return result
        For Each item As Object In p
            If TypeOf item Is Array Then
                For Each inner As Object In CType(item, Array)
                    result.Add(inner)
                Next
            ElseIf item IsNot Nothing Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

    Private Shared Function ProcParameters(ByVal conn As MySqlConnection, ByVal spName As String) As List(Of String)
        SyncLock mProcParams
            Dim names As List(Of String) = Nothing
            If mProcParams.TryGetValue(spName, names) Then Return names
            names = New List(Of String)
            Using cmd As New MySqlCommand("SELECT r.ROUTINE_NAME, p.PARAMETER_NAME, p.DATA_TYPE FROM information_schema.ROUTINES r " &
                    "LEFT JOIN information_schema.PARAMETERS p ON p.SPECIFIC_SCHEMA = r.ROUTINE_SCHEMA AND p.SPECIFIC_NAME = r.ROUTINE_NAME " &
                    "WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_TYPE = 'PROCEDURE' AND r.ROUTINE_NAME = @name ORDER BY p.ORDINAL_POSITION", conn)
                cmd.Parameters.AddWithValue("@name", spName)
                Using reader As MySqlDataReader = cmd.ExecuteReader()
                    Dim found As Boolean = False
                    While reader.Read()
                        found = True
                        If reader.IsDBNull(1) Then Continue While
                        names.Add(reader.GetString(1))
                        If reader.GetString(2).StartsWith("date", StringComparison.OrdinalIgnoreCase) Then mDateParams.Add(spName & "." & reader.GetString(1))
                    End While
                    If Not found Then Throw New ArgumentException("Could not find stored procedure '" & spName & "'.")
                End Using
            End Using
            mProcParams(spName) = names
            Return names
        End SyncLock
    End Function
End Class

Public Class Powers
    Public Enum DBType
        SqlServer = 0
    End Enum
End Class
