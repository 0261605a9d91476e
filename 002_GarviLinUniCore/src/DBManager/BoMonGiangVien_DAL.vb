Imports GarviLin.UniCore.Entity

Namespace DBManager
    ''' <summary>
    ''' The data access for lecturers' places in departments (tkbBoMonGiangVien).
    ''' </summary>
    Public Class BoMonGiangVien_DAL
        ''' <summary>
        ''' Returns what UDB.ExecuteSP gives back. The catch rethrows, so any failure reaches the
        ''' caller unchanged in type.
        ''' </summary>
        Public Function Insert_BoMonGiangVien(ByVal obj As BoMonGiangVien) As Integer
            Try
                Dim args(1) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_bm", obj.ID_bm)
                args(1) = New SqlClient.SqlParameter("@ID_cb", obj.ID_cb)
                Return UDB.ExecuteSP("sp_tkbBoMonGiangVien_Insert", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
