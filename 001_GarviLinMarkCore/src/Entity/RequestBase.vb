' Two integer fields inherited by the request types built on it.
Namespace Entity
Public Class RequestBase
    Public Property RequestID As Integer
    Public Property UserCategory As Integer
End Class
End Namespace
