Namespace Business
    ''' <summary>
    ''' The classes a user may reach, given as the comma list of their IDs (gobjUser.dsID_lop).
    ''' </summary>
    Public Class Lop_BLL
        Private mdsID_lop As String = ""

        Public Sub New(ByVal dsID_lop As String)
            mdsID_lop = dsID_lop
        End Sub
    End Class
End Namespace
