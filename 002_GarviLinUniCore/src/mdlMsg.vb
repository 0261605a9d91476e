Module mdlMsg
    ''' <summary>
    ''' The program's message box: the text with the buttons of Style, returning the button pressed.
    ''' </summary>
    Public Function Thongbao(ByVal Msg As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "Thông báo", Optional ByVal Align As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return GarviLin.UniLibrary.mdlUniLibrary.Thongbao(Msg, Style, Title, Align)
    End Function
End Module
