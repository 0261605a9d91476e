' Reads server settings from UnisoftSetup.ini, connects a client to the server by IP or host name,
' and builds a SQL Server connection string from those settings and the credentials the client
' supplies. It then hands that string to Connect_data_BLL. Any failure is shown to the user as a
' message and reported as False. LogIn separately loads the matching user into the shared
' gobjUser.
Imports GarviLin.Client
Imports GarviLin.UniCore.Business
Imports System.Windows.Forms

Public Class Connect_data
    Public Function ConnectDatabase() As Boolean
        Try
            'Get dang ket noi SQL dung chuan MsSQL
            Dim strIniFile As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\UnisoftSetup.ini"
            If System.IO.File.Exists(strIniFile) = True Then
                Dim ini As New IniFile(strIniFile)
                Dim intDBType As Integer, strDatabaseFile As String, strDatabaseName As String, strHostName As String, strServerName As String, strServerIP As String, strConnect As String, strPort As String
                Dim strUserName As String, strPassword As String
                Dim objBll As Connect_data_BLL
                ' CInt throws on a blank or non-numeric DBType or Port, and the Catch below turns
                ' that into a message and a False result.
                intDBType = CInt(ini.ReadValue("UNISOFT_SERVER", "DBType").Trim)
                strServerName = ini.ReadValue("UNISOFT_SERVER", "ServerName").Trim
                strServerIP = ini.ReadValue("UNISOFT_SERVER", "ServerIP").Trim
                strPort = ini.ReadValue("UNISOFT_SERVER", "Port").Trim
                strHostName = ini.ReadValue("UNISOFT_SERVER", "HostName").Trim
                strDatabaseName = ini.ReadValue("UNISOFT_SERVER", "DatabaseName").Trim
                strDatabaseFile = ini.ReadValue("UNISOFT_SERVER", "DatabaseFile").Trim
                clsClient = New UniSoftClient()


                ' A non-empty ServerIP takes priority, and HostName is used only when ServerIP is
                ' blank. A failed client connection aborts only when DBType is 0. For any other
                ' DBType, execution continues to the file-based connection string.
                If strServerIP <> "" Then
                    ' connect tu xa
                    If clsClient.ConnectIP(strServerIP, CInt(strPort)) Then
                    ElseIf intDBType = 0 Then
                        mdlMsg.Thongbao("Không kết nối được tới máy chủ " & strServerIP, MsgBoxStyle.Critical, "Thông báo", System.Drawing.ContentAlignment.MiddleCenter)
                        Return False
                    End If
                Else
                    If clsClient.ConnectHostName(strHostName, CInt(strPort)) Then
                    ElseIf intDBType = 0 Then
                        mdlMsg.Thongbao("Không kết nối được tới máy chủ " & strHostName, MsgBoxStyle.Critical, "Thông báo", System.Drawing.ContentAlignment.MiddleCenter)
                        Return False
                    End If
                End If

                ' These credentials are read in every case, but only the DBType 0 branch puts them
                ' into the connection string.
                strUserName = clsClient.UserNameDataBase
                strPassword = clsClient.PassWordDataBase
                If intDBType <> 0 Then
                    ' For example, DBType 1 gives "Server=...; AttachDbFilename=...; Database=...;
                    ' Trusted_Connection=Yes", which attaches the database file under Windows
                    ' authentication.
                    strConnect = "Server=" & strServerName & "; AttachDbFilename=" & strDatabaseFile & "; Database=" & strDatabaseName & "; Trusted_Connection=Yes"
                Else
                    strConnect = "Data Source=" & strServerName & ";Initial Catalog=" & strDatabaseName & ";User Id=" & strUserName & ";Password=" & strPassword
                End If
                objBll = New Connect_data_BLL()
                If objBll.ConnectDatabase(strConnect, intDBType) = False Then
                    Return False
                End If
            Else
                mdlMsg.Thongbao("Không tìm thấy file UnisoftSetup.ini trong thư mục chạy", MsgBoxStyle.Critical, "Thông báo", System.Drawing.ContentAlignment.MiddleCenter)
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Leaving through the Catch returns the Boolean default, so the caller sees False.
            mdlMsg.Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", System.Drawing.ContentAlignment.MiddleCenter)
        End Try
    End Function
    Sub LogIn(ByVal UserName As String)
        ' If no user matches, gobjUser keeps whatever value it held before.
        Dim colUsers As New Users_BLL(3, UserName, False)
        If colUsers.Count > 0 Then
            mdlCommon.gobjUser = colUsers(0)
        End If
    End Sub
End Class
