' Gets UserName and the RequestBase fields through RequestUserName, then adds integer and string
' filters plus a whole [Class] record as ClassData.
Imports System
Namespace Entity
Public Class RequestStudentsCreditList
    Inherits RequestUserName
    Public Property ID_mon As Integer
    Public Property LanHoc As Integer
    Public Property HocKy As Integer
    Public Property NamHoc As String
    Public Property LanThi As Integer
    Public Property LanKiemTra As Integer
    Public Property ClassData As [Class]
    Public Property Checked As Boolean
End Class
End Namespace
