' Result envelope: a status code, a message, a DataTable of rows, and a nullable Decimal that
' stays Nothing unless set.
Imports System
Imports System.Data
Namespace Entity
Public Class ResponseBase
    ''' <summary>
    ''' Numbering starts at 1, so an unset Status holds 0, which matches no named member.
    ''' </summary>
    Public Enum StatusID As Integer
        Success = 1
        InternalServer = 2
        TokenInvalid = 3
        IDNotFound = 4
        BadRequest = 5
        ServerBusy = 6
        AccessDenied = 7
        AlreadyExist = 8
        NotExisted = 9
    End Enum
    Public Property Status() As StatusID
    Public Property Message() As String
    Public Property Content() As DataTable
    Public Property Identity() As Decimal?
End Class
End Namespace
