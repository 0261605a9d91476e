' Moves per-user invoice-service settings, and the invoice data attached to receipts, between
' callers and SQL Server stored procedures through UDB. Each call builds a SqlClient parameter
' array and makes one UDB call. Unlike BienLaiHoaDon_DAL, nothing here checks gDBType, so every
' method uses the SqlClient path. Reads take a user ID, a dsID_lop string with a date range, or a
' receipt ID, and return the procedure's DataTable as it comes. Writes push transaction IDs,
' invoice numbers and status strings against one ID_bien_lai and return UDB.ExecuteSP's Integer.
' No fields are held, so the calls need no particular order.
Imports GarviLin.Machine

Public Class BienLaiThuHoaDonDienTu_DALL

    ''' <summary>
    ''' Reads what sp_htUser_Load_HoaDonDienTu returns for one UserID. Update_HoaDonDienTu writes
    ''' against the same UserID key.
    ''' </summary>
    Public Function Load_HoaDonDienTu(ByVal UserID As Integer) As Data.DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@UserID", UserID)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_htUser_Load_HoaDonDienTu", list)
            Return dt
        Catch ex As Exception
            ' Any failure from UDB reaches the caller as the same exception object; every method
            ' in this class rethrows the same way.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes ten values for one UserID: two login-name/Mat_khau pairs, three service links, and
    ''' the PatternVNPT and SerialVNPT strings. Every value is sent exactly as received, with no
    ''' trimming or transformation.
    ''' </summary>
    Public Function Update_HoaDonDienTu(ByVal UserID As Integer, ByVal Ten_dang_nhap_hoa_don As String, ByVal Mat_khau_hoa_don As String, ByVal Ten_dang_nhap_service_hoa_don As String, ByVal Mat_khau_service_hoa_don As String, ByVal LinkPublishService As String, ByVal LinkPortalService As String, ByVal PatternVNPT As String, ByVal SerialVNPT As String, ByVal LinkBusinessService As String) As Integer
        Try
            ' list(9) gives the ten slots 0 to 9, one for each argument, in the order they are
            ' declared.
            Dim list(9) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@UserID", UserID)
            list(1) = New System.Data.SqlClient.SqlParameter("@Ten_dang_nhap_hoa_don", Ten_dang_nhap_hoa_don)
            list(2) = New System.Data.SqlClient.SqlParameter("@Mat_khau_hoa_don", Mat_khau_hoa_don)
            list(3) = New System.Data.SqlClient.SqlParameter("@Ten_dang_nhap_service_hoa_don", Ten_dang_nhap_service_hoa_don)
            list(4) = New System.Data.SqlClient.SqlParameter("@Mat_khau_service_hoa_don", Mat_khau_service_hoa_don)
            list(5) = New System.Data.SqlClient.SqlParameter("@LinkPublishService", LinkPublishService)
            list(6) = New System.Data.SqlClient.SqlParameter("@LinkPortalService", LinkPortalService)
            list(7) = New System.Data.SqlClient.SqlParameter("@PatternVNPT", PatternVNPT)
            list(8) = New System.Data.SqlClient.SqlParameter("@SerialVNPT", SerialVNPT)
            list(9) = New System.Data.SqlClient.SqlParameter("@LinkBusinessService", LinkBusinessService)

            Return UDB.ExecuteSP("sp_htUser_Update_HoaDonDienTu", list)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' dsID_lop is passed as a single string, so any list it carries must already be in the format
    ''' that sp_svBienLaiThu_Load_List parses. Whether the Tu_ngay and Den_ngay bounds are inclusive
    ''' is decided inside that procedure.
    ''' </summary>
    Public Function Load_BienLaiThu_List(ByVal dsID_lop As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As Data.DataTable
        Try
            Dim list(2) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@dsID_lop", dsID_lop)
            ' A Date value makes SqlParameter infer a DateTime type, so any time-of-day part of
            ' Tu_ngay and Den_ngay is sent along with the date.
            list(1) = New System.Data.SqlClient.SqlParameter("@Tu_ngay", Tu_ngay)
            list(2) = New System.Data.SqlClient.SqlParameter("@Den_ngay", Den_ngay)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiThu_Load_List", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load_BienLaiThu and Load_BienLaiThu_All take the same ID_bien_lai and differ only in the
    ''' procedure they call, so any difference in the rows returned comes from the procedures.
    ''' </summary>
    Public Function Load_BienLaiThu(ByVal ID_bien_lai As Integer) As Data.DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiThu_HoaDonDienTu", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_BienLaiThu_All(ByVal ID_bien_lai As Integer) As Data.DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiThu_HoaDonDienTu_All", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pairing as the two loaders above: this method and
    ''' Load_BienLaiThu_ChiTiet_All share one parameter and differ only in procedure name.
    ''' </summary>
    Public Function Load_BienLaiThu_ChiTiet(ByVal ID_bien_lai As Integer) As Data.DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiThu_HoaDonDienTu_ChiTiet", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_BienLaiThu_ChiTiet_All(ByVal ID_bien_lai As Integer) As Data.DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiThu_HoaDonDienTu_ChiTiet_All", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes four status and identifier strings, ID_hoa_don_dien_tu and a Boolean flag against one
    ''' ID_bien_lai, which is seven values in all held in list(6).
    ''' </summary>
    Public Function Update_BienLaiThu_HoaDonDienTu(ByVal ID_bien_lai As Integer, ByVal idTransaction As String, ByVal invoiceNo As String, ByVal InvoiceStatus As String, ByVal signStatus As String, ByVal ID_hoa_don_dien_tu As String, ByVal Huy_hoa_don_dien_tu As Boolean) As Integer
        Try
            Dim list(6) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            list(1) = New System.Data.SqlClient.SqlParameter("@idTransaction", idTransaction)
            list(2) = New System.Data.SqlClient.SqlParameter("@invoiceNo", invoiceNo)
            list(3) = New System.Data.SqlClient.SqlParameter("@InvoiceStatus", InvoiceStatus)
            list(4) = New System.Data.SqlClient.SqlParameter("@signStatus", signStatus)
            list(5) = New System.Data.SqlClient.SqlParameter("@ID_hoa_don_dien_tu", ID_hoa_don_dien_tu)
            ' SqlParameter infers SqlDbType.Bit from a Boolean value, so True and False reach the
            ' procedure as 1 and 0.
            list(6) = New System.Data.SqlClient.SqlParameter("@Huy_hoa_don_dien_tu", Huy_hoa_don_dien_tu)

            Return UDB.ExecuteSP("sp_svBienLaiThu_HoaDonDienTu_Update", list)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This variant writes eight values. Compared with Update_BienLaiThu_HoaDonDienTu it drops
    ''' signStatus, ID_hoa_don_dien_tu and the Boolean flag, and adds invoice_code, number_form,
    ''' symbol and invoice_date.
    ''' </summary>
    Public Function Update_BienLaiThu_HoaDonDienTuEFY(ByVal ID_bien_lai As Integer, ByVal idTransaction As String, ByVal InvoiceStatus As String,
                                                      ByVal InvoiceNo As String, ByVal invoice_code As String, ByVal number_form As String, ByVal symbol As String,
                                                      ByVal invoice_date As Date) As Integer
        Try
            ' list(7) gives the eight slots 0 to 7, and the parameter names here differ in case
            ' from the previous method's (InvoiceNo rather than invoiceNo).
            Dim list(7) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            list(1) = New System.Data.SqlClient.SqlParameter("@idTransaction", idTransaction)
            list(2) = New System.Data.SqlClient.SqlParameter("@InvoiceStatus", InvoiceStatus)
            list(3) = New System.Data.SqlClient.SqlParameter("@InvoiceNo", InvoiceNo)
            list(4) = New System.Data.SqlClient.SqlParameter("@invoice_code", invoice_code)
            list(5) = New System.Data.SqlClient.SqlParameter("@number_form", number_form)
            list(6) = New System.Data.SqlClient.SqlParameter("@symbol", symbol)
            list(7) = New System.Data.SqlClient.SqlParameter("@invoice_date", invoice_date)
            Return UDB.ExecuteSP("sp_svBienLaiThu_HoaDonDienTu_EFY_Update", list)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same eight values, in the same order, as Update_BienLaiThu_HoaDonDienTuEFY, plus
    ''' TenHeThongVNPT as a ninth value at index 8, and sends them to its own procedure.
    ''' </summary>
    Public Function Update_BienLaiThu_HoaDonDienTuVNPT(ByVal ID_bien_lai As Integer, ByVal idTransaction As String, ByVal InvoiceStatus As String,
                                                      ByVal InvoiceNo As String, ByVal invoice_code As String, ByVal number_form As String, ByVal symbol As String,
                                                      ByVal invoice_date As Date, ByVal TenHeThongVNPT As String) As Integer
        Try
            ' list(8) holds nine parameters. Adding another value means raising this bound before
            ' assigning index 9.
            Dim list(8) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@ID_bien_lai", ID_bien_lai)
            list(1) = New System.Data.SqlClient.SqlParameter("@idTransaction", idTransaction)
            list(2) = New System.Data.SqlClient.SqlParameter("@InvoiceStatus", InvoiceStatus)
            list(3) = New System.Data.SqlClient.SqlParameter("@InvoiceNo", InvoiceNo)
            list(4) = New System.Data.SqlClient.SqlParameter("@invoice_code", invoice_code)
            list(5) = New System.Data.SqlClient.SqlParameter("@number_form", number_form)
            list(6) = New System.Data.SqlClient.SqlParameter("@symbol", symbol)
            list(7) = New System.Data.SqlClient.SqlParameter("@invoice_date", invoice_date)
            list(8) = New System.Data.SqlClient.SqlParameter("@TenHeThongVNPT", TenHeThongVNPT)

            Return UDB.ExecuteSP("sp_svBienLaiThu_HoaDonDienTu_VNPT_Update", list)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
