Imports GarviLin.MarkCore.DBManager
Imports Xunit

''' <summary>J15: 001's own connection check.</summary>
Public Class ConnectDataTest
    ''' <summary>
    ''' Checks that ConnectDatabase returns False when the test connection string has its password
    ''' replaced, and True with the string unchanged.
    ''' </summary>
    <Fact>
    Public Sub ConnectDatabase_IsTrueWithTheAccount_FalseWithAWrongPassword()
        Dim connect As New Connect_data_DALL()
        Assert.False(connect.ConnectDatabase(TestDatabase.ConnectionString.Replace("Password=garvilin", "Password=wrong"), 0))
        Assert.True(connect.ConnectDatabase(TestDatabase.ConnectionString, 0))
    End Sub
End Class
