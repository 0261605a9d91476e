Imports GarviLin.UniCore.Entity

Namespace Business
    ''' <summary>
    ''' The subjects a lecturer teaches. The list carries a Chon column, False, for the grid to tick.
    ''' </summary>
    Public Class GiangVienMonDay_BLL
        ''' <summary>
        ''' One data-access instance serves the check, insert and delete calls; loading goes through
        ''' a separate object.
        ''' </summary>
        Private mDAL As New DBManager.GiangVienMonDay_DAL

        Public Function Load_GiangVienMonDay(ByVal ID_cb As Integer) As DataTable
            ' The rows come from GiangVien_DAL rather than mDAL.
            Dim dt As DataTable = New DBManager.GiangVien_DAL().Load_GiangVienMonDay(ID_cb)
            ' The default is set after the column has been added, so it applies only to rows added
            ' later. Rows already loaded hold DBNull, which is why the loop below sets each one.
            ' Adding the column throws if the result already has a column named Chon.
            dt.Columns.Add("Chon", GetType(Boolean)).DefaultValue = False
            For Each dr As DataRow In dt.Rows
                dr("Chon") = False
            Next
            Return dt
        End Function
        Public Function CheckExist_GiangVienMonDay(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As Boolean
            Return mDAL.CheckExist_GiangVienMonDay(ID_cb, ID_mon)
        End Function
        Public Function Insert_GiangVienMonDay(ByVal obj As GiangVienMonDay) As Integer
            Return mDAL.Insert_GiangVienMonDay(obj)
        End Function
        ''' <summary>
        ''' Returns the data layer's Integer result unchanged, without interpreting it.
        ''' </summary>
        Public Function Delete_GiangVienMonDay(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As Integer
            Return mDAL.Delete_GiangVienMonDay(ID_cb, ID_mon)
        End Function
    End Class
End Namespace
