Imports GarviLin.UniCore.Entity

Namespace DBManager
    ''' <summary>
    ''' The data access for the subjects a lecturer teaches (tkbGiaoVienMonDay). The list itself is
    ''' GiangVien_DAL.Load_GiangVienMonDay.
    ''' </summary>
    Public Class GiangVienMonDay_DAL
        ''' <summary>
        ''' Returns True when the check procedure yields at least one row for the (ID_cb, ID_mon)
        ''' pair. Zero rows mean no link exists yet.
        ''' </summary>
        Public Function CheckExist_GiangVienMonDay(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As Boolean
            Try
                Dim args(1) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_tkbGiaoVienMonDay_CheckExist", args).Rows.Count > 0
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Nothing here checks for an existing pair. CheckExist_GiangVienMonDay answers that
        ''' separately and must be called first if duplicates matter.
        ''' </summary>
        Public Function Insert_GiangVienMonDay(ByVal obj As GiangVienMonDay) As Integer
            Try
                Dim args(1) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_cb", obj.ID_cb)
                args(1) = New SqlClient.SqlParameter("@ID_mon", obj.ID_mon)
                Return UDB.ExecuteSP("sp_tkbGiaoVienMonDay_Insert", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Deletes by the same (ID_cb, ID_mon) pair the check uses. Errors are rethrown as in the
        ''' other two methods.
        ''' </summary>
        Public Function Delete_GiangVienMonDay(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As Integer
            Try
                Dim args(1) As SqlClient.SqlParameter
                args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                Return UDB.ExecuteSP("sp_tkbGiaoVienMonDay_Delete", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
