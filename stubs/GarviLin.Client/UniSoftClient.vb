' Stand-in for the maker's GarviLin.Client library (not part of the product). The maker's server that
' hands out the database account is not rebuilt: this client reads the account from UnisoftServer.ini
' beside the program ([DATABASE] UserName, Password).
Public Class UniSoftClient
    Private mUserNameDataBase As String = ""
    Private mPassWordDataBase As String = ""

    Public ReadOnly Property UserNameDataBase() As String
        Get
            Return mUserNameDataBase
        End Get
    End Property

    Public ReadOnly Property PassWordDataBase() As String
        Get
            Return mPassWordDataBase
        End Get
    End Property

    ''' <summary>True when UnisoftServer.ini gives an account; the address is not contacted.</summary>
    Public Function ConnectIP(ByVal ServerIP As String, ByVal Port As Integer) As Boolean
        Dim ini As New GarviLin.UniLibrary.IniFile(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UnisoftServer.ini"))
        mUserNameDataBase = ini.ReadValue("DATABASE", "UserName")
        mPassWordDataBase = ini.ReadValue("DATABASE", "Password")
        Return mUserNameDataBase <> ""
    End Function

    Public Function ConnectHostName(ByVal HostName As String, ByVal Port As Integer) As Boolean
        Return ConnectIP(HostName, Port)
    End Function
End Class
