' Reads and writes receipt records keyed by a year (Nam) and a receipt symbol (Ky_hieu_bien_lai),
' and every call goes to one sp_svBienLaiHoaDon_* stored procedure through UDB. The three list
' loaders take a financial-year integer and always build SqlClient parameters. Insert, update,
' delete and the existence check switch on the global gDBType: 0 builds SqlClient parameters
' prefixed with @, and any other value builds OracleClient parameters prefixed with a colon. Both
' branches call the same procedure name. No state is kept between calls, so the methods can be
' called in any order.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

''' <summary>
''' Holds no fields. Each method builds a new parameter array, makes one UDB call and hands back
''' what that call returns.
''' </summary>
Public Class BienLaiHoaDon_DAL
    ''' <summary>
    ''' Returns the table from sp_svBienLaiHoaDon_Load_List for one financial year. This method
    ''' never checks gDBType, so it sends a SqlClient parameter even when the write methods would
    ''' take the Oracle branch.
    ''' </summary>
    Public Function Load_BienLaiHoaDon_List(ByVal Nam_tai_chinh As Integer) As DataTable
        Try
            ' Dim list(0) sets an upper bound of 0, which gives exactly one slot for the year
            ' parameter.
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@Nam_tai_chinh", Nam_tai_chinh)

            ' The rows and columns returned are whatever the procedure yields; this method neither
            ' filters nor checks them.
            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiHoaDon_Load_List", list)
            Return dt
        Catch ex As Exception
            ' Any exception from UDB or from building parameters goes on to the caller; nothing is
            ' logged or swallowed here, and every method below does the same.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Makes the same one-year SqlClient call as Load_BienLaiHoaDon_List and differs only in the
    ''' procedure it names.
    ''' </summary>
    Public Function Load_BienLaiHoaDon_BaoCaoSuDung_List(ByVal Nam_tai_chinh As Integer) As DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@Nam_tai_chinh", Nam_tai_chinh)

            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiHoaDon_BaoCaoSuDung_Load_List", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same one-parameter pattern. The procedure name has Huy where the method name has
    ''' HuyPhieu, so method and procedure names do not match one to one.
    ''' </summary>
    Public Function Load_BienLaiHoaDon_HuyPhieu_List(ByVal Nam_tai_chinh As Integer) As DataTable
        Try
            Dim list(0) As System.Data.SqlClient.SqlParameter
            list(0) = New System.Data.SqlClient.SqlParameter("@Nam_tai_chinh", Nam_tai_chinh)

            Dim dt As Data.DataTable = UDB.SelectTableSP("sp_svBienLaiHoaDon_Huy_Load_List", list)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Inserts one record built from obj, and takes all twelve values, including the key pair Nam
    ''' and Ky_hieu_bien_lai, from obj itself. The Integer returned is whatever UDB.ExecuteSP
    ''' reports; this layer does not check it.
    ''' </summary>
    Public Function Insert_BienLaiHoaDon(ByVal obj As BienLaiHoaDon) As Integer
        Try
            ' Only the value 0 selects SqlClient. Every other gDBType value falls to the Oracle
            ' branch, not just one specific code.
            If (gDBType = 0) Then
                ' list(11) covers indices 0 to 11, which is 12 parameters and matches the 12
                ' assignments below. Adding a field means raising the bound, or the new index
                ' falls outside the array.
                Dim list(11) As System.Data.SqlClient.SqlParameter
                list(0) = New System.Data.SqlClient.SqlParameter("@Nam", obj.Nam)
                list(1) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_bien_lai", obj.Ky_hieu_bien_lai)
                list(2) = New System.Data.SqlClient.SqlParameter("@Ten_loai_bien_lai", obj.Ten_loai_bien_lai)
                list(3) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_mau_bien_lai", obj.Ky_hieu_mau_bien_lai)
                list(4) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_ton_tu", obj.So_hoa_don_ton_tu)
                list(5) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_ton_den", obj.So_hoa_don_ton_den)
                list(6) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_phat_hanh_tu", obj.So_hoa_don_phat_hanh_tu)
                list(7) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_phat_hanh_den", obj.So_hoa_don_phat_hanh_den)
                list(8) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_xoa_bo", obj.So_hoa_don_xoa_bo)
                list(9) = New System.Data.SqlClient.SqlParameter("@Hoa_don_xoa_bo_so", obj.Hoa_don_xoa_bo_so)
                list(10) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_mat", obj.So_hoa_don_mat)
                list(11) = New System.Data.SqlClient.SqlParameter("@Hoa_don_mat", obj.Hoa_don_mat)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Insert", list)
            Else
                ' Sends the same 12 values in the same index order, named with the colon prefix
                ' that OracleClient uses. Both lists must change together whenever a field is
                ' added or renamed.
                Dim list(11) As System.Data.OracleClient.OracleParameter
                list(0) = New System.Data.OracleClient.OracleParameter(":Nam", obj.Nam)
                list(1) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_bien_lai", obj.Ky_hieu_bien_lai)
                list(2) = New System.Data.OracleClient.OracleParameter(":Ten_loai_bien_lai", obj.Ten_loai_bien_lai)
                list(3) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_mau_bien_lai", obj.Ky_hieu_mau_bien_lai)
                list(4) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_ton_tu", obj.So_hoa_don_ton_tu)
                list(5) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_ton_den", obj.So_hoa_don_ton_den)
                list(6) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_phat_hanh_tu", obj.So_hoa_don_phat_hanh_tu)
                list(7) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_phat_hanh_den", obj.So_hoa_don_phat_hanh_den)
                list(8) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_xoa_bo", obj.So_hoa_don_xoa_bo)
                list(9) = New System.Data.OracleClient.OracleParameter(":Hoa_don_xoa_bo_so", obj.Hoa_don_xoa_bo_so)
                list(10) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_mat", obj.So_hoa_don_mat)
                list(11) = New System.Data.OracleClient.OracleParameter(":Hoa_don_mat", obj.Hoa_don_mat)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Insert", list)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_BienLaiHoaDon(ByVal obj As BienLaiHoaDon, ByVal Nam As Integer, ByVal Ky_hieu_bien_lai As String) As Integer
        Try
            If (gDBType = 0) Then
                Dim list(11) As System.Data.SqlClient.SqlParameter
                list(0) = New System.Data.SqlClient.SqlParameter("@Nam", Nam)
                list(1) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                list(2) = New System.Data.SqlClient.SqlParameter("@Ten_loai_bien_lai", obj.Ten_loai_bien_lai)
                list(3) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_mau_bien_lai", obj.Ky_hieu_mau_bien_lai)
                list(4) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_ton_tu", obj.So_hoa_don_ton_tu)
                list(5) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_ton_den", obj.So_hoa_don_ton_den)
                list(6) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_phat_hanh_tu", obj.So_hoa_don_phat_hanh_tu)
                list(7) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_phat_hanh_den", obj.So_hoa_don_phat_hanh_den)
                list(8) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_xoa_bo", obj.So_hoa_don_xoa_bo)
                list(9) = New System.Data.SqlClient.SqlParameter("@Hoa_don_xoa_bo_so", obj.Hoa_don_xoa_bo_so)
                list(10) = New System.Data.SqlClient.SqlParameter("@So_hoa_don_mat", obj.So_hoa_don_mat)
                list(11) = New System.Data.SqlClient.SqlParameter("@Hoa_don_mat", obj.Hoa_don_mat)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Update", list)
            Else
                ' Mirrors the SqlClient list index for index and uses the same two key arguments
                ' in place of obj's values.
                Dim list(11) As System.Data.OracleClient.OracleParameter
                list(0) = New System.Data.OracleClient.OracleParameter(":Nam", Nam)
                list(1) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                list(2) = New System.Data.OracleClient.OracleParameter(":Ten_loai_bien_lai", obj.Ten_loai_bien_lai)
                list(3) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_mau_bien_lai", obj.Ky_hieu_mau_bien_lai)
                list(4) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_ton_tu", obj.So_hoa_don_ton_tu)
                list(5) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_ton_den", obj.So_hoa_don_ton_den)
                list(6) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_phat_hanh_tu", obj.So_hoa_don_phat_hanh_tu)
                list(7) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_phat_hanh_den", obj.So_hoa_don_phat_hanh_den)
                list(8) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_xoa_bo", obj.So_hoa_don_xoa_bo)
                list(9) = New System.Data.OracleClient.OracleParameter(":Hoa_don_xoa_bo_so", obj.Hoa_don_xoa_bo_so)
                list(10) = New System.Data.OracleClient.OracleParameter(":So_hoa_don_mat", obj.So_hoa_don_mat)
                list(11) = New System.Data.OracleClient.OracleParameter(":Hoa_don_mat", obj.Hoa_don_mat)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Update", list)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only the two key values. The stored procedure decides what is removed, and its Integer
    ''' result is passed back unchanged.
    ''' </summary>
    Public Function Delete_BienLaiHoaDon(ByVal Nam As Integer, ByVal Ky_hieu_bien_lai As String) As Integer
        Try
            If (gDBType = 0) Then
                Dim list(1) As System.Data.SqlClient.SqlParameter
                list(0) = New System.Data.SqlClient.SqlParameter("@Nam", Nam)
                list(1) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Delete", list)
            Else
                Dim list(1) As System.Data.OracleClient.OracleParameter
                list(0) = New System.Data.OracleClient.OracleParameter(":Nam", Nam)
                list(1) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                Return UDB.ExecuteSP("sp_svBienLaiHoaDon_Delete", list)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The two branches compute the answer differently. SqlClient reads a table and counts its
    ''' rows, while Oracle asks UDB.ExecuteScalar for a single value and returns that value as the
    ''' Boolean.
    ''' </summary>
    Public Function CheckExist_BienLaiHoaDon(ByVal Nam As Integer, ByVal Ky_hieu_bien_lai As String) As Boolean
        Try
            Dim dt As Data.DataTable
            If (gDBType = 0) Then
                Dim list(1) As System.Data.SqlClient.SqlParameter
                list(0) = New System.Data.SqlClient.SqlParameter("@Nam", Nam)
                list(1) = New System.Data.SqlClient.SqlParameter("@Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                dt = UDB.SelectTableSP("sp_svBienLaiHoaDon_CheckExist", list)
                ' Any row counts as a match regardless of its contents: 0 rows gives False, and 1
                ' or 2 rows gives True.
                If (dt.Rows.Count > 0) Then
                    Return True
                End If
                Return False
            Else
                Dim list(1) As System.Data.OracleClient.OracleParameter
                list(0) = New System.Data.OracleClient.OracleParameter(":Nam", Nam)
                list(1) = New System.Data.OracleClient.OracleParameter(":Ky_hieu_bien_lai", Ky_hieu_bien_lai)
                ' The scalar is converted to Boolean by Visual Basic's implicit conversion. If it
                ' is a number, 0 becomes False and any non-zero value becomes True.
                Return UDB.ExecuteScalar("sp_svBienLaiHoaDon_CheckExist", list)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
