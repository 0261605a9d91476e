Module mdlMain
    ''' <summary>
    ''' GarviLin.UniCore.exe UserName: connects, signs the user in and shows the lecturer list.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim objConnect As New Connect_data
        If Not objConnect.ConnectDatabase() Then Exit Sub
        objConnect.LogIn(If(args.Length > 0, args(0), ""))
        Application.Run(New frmGiaoVienList)
    End Sub
End Module
