Imports GarviLin.DAL.DBManager

Namespace Business
    ''' <summary>
    ''' Lookup lists for the combos, read through 004's DanhMuc_DAL.
    ''' </summary>
    Public Class DanhMuc_BLL
        Public Function DanhMuc_Load(ByVal strSQL As String) As DataTable
            Return New DanhMuc_DAL().DanhMuc_Load(strSQL)
        End Function
    End Class
End Namespace
