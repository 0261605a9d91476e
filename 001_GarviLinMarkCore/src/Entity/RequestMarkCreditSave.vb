' Adds a list of StudentCredit items to every RequestStudentsCreditList field.
Imports System
Imports System.Collections.Generic
Namespace Entity
Public Class RequestMarkCreditSave
    Inherits RequestStudentsCreditList
    Public Property Data As List(Of StudentCredit)
End Class
End Namespace
