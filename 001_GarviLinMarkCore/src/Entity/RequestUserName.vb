' Adds only UserName to RequestBase; the credit-list requests inherit it from here.
Imports System

Namespace Entity
Public Class RequestUserName
    Inherits RequestBase
    Public Property UserName As String
End Class
End Namespace
