Imports GarviLin.DAL.DBManager

Namespace Business
    Public Class MonHoc_BLL
        ''' <summary>
        ''' Every subject (ID_mon, Ky_hieu, Ten_mon) with a Chon column, False, for the grid to tick.
        ''' </summary>
        Public Function DanhSachHocPhan() As DataTable
            Dim dt As DataTable = New DanhMuc_DAL().DanhMuc_Load("SELECT ID_mon, Ky_hieu, Ten_mon FROM svMonHoc ORDER BY Ky_hieu")
            dt.Columns.Add("Chon", GetType(Boolean)).DefaultValue = False
            For Each dr As DataRow In dt.Rows
                dr("Chon") = False
            Next
            Return dt
        End Function
    End Class
End Namespace
