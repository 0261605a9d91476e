' Derives straight from RequestBase, not RequestUserName, so it declares its own UserName beside
' four filter values.
Imports System
Namespace Entity
Public Class RequestLopKeHoach
    Inherits RequestBase
    Public Property Hoc_ky As Integer
    Public Property Nam_hoc As String
    Public Property ID_mon As Integer
    Public Property ID_lop As Integer
    Public Property UserName As String

End Class
End Namespace
