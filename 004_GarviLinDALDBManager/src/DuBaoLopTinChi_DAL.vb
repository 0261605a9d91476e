' Drives the tkbDuBaoLopTinChi stored procedures. Four TongHop methods run procedures that differ
' only by suffix (HocLan1, HocLai, ChuaHoc, HocNganh2), and two Load methods read stored rows for
' a Hoc_ky, Nam_hoc and dsID_lop string. The write methods insert, update, delete or test for a
' row keyed by Hoc_ky, Nam_hoc, ID_mon, So_tin_chi and ID_lop. Values flow from a DuBaoLopTinChi
' entity or plain arguments into parameter arrays handed to SelectTableSP or ExecuteSP. Only
' Insert_DuBaoLopTinChi has a branch for a gDBType other than 0; every method rethrows caught
' exceptions.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
Imports System.Data
Imports System.Data.OracleClient
Public Class DuBaoLopTinChi_DAL
    ''' <summary>
    ''' Each TongHop method sends the same three values, ID_lop, ID_dt and Ky_thu, and returns the
    ''' DataTable from SelectTableSP. Only the procedure suffix changes, so a further variant copies
    ''' this shape with a new procedure name.
    ''' </summary>
    Public Function TongHop_DuBaoLopTinChi_HocLan1(ByVal ID_lop As Integer, ByVal ID_dt As Integer, ByVal Ky_thu As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(1) = New SqlClient.SqlParameter("@ID_dt", ID_dt)
                parms(2) = New SqlClient.SqlParameter("@Ky_thu", Ky_thu)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Tonghop_HocLan1", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same three parameters as TongHop_DuBaoLopTinChi_HocLan1, sent to the _HocLai procedure; the
    ''' columns of the returned table are set by that procedure, not here.
    ''' </summary>
    Public Function TongHop_DuBaoLopTinChi_HocLai(ByVal ID_lop As Integer, ByVal ID_dt As Integer, ByVal Ky_thu As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(1) = New SqlClient.SqlParameter("@ID_dt", ID_dt)
                parms(2) = New SqlClient.SqlParameter("@Ky_thu", Ky_thu)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Tonghop_HocLai", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls the _ChuaHoc variant; parms(2) allocates three slots, indexes 0 to 2, one per
    ''' argument.
    ''' </summary>
    Public Function TongHop_DuBaoLopTinChi_ChuaHoc(ByVal ID_lop As Integer, ByVal ID_dt As Integer, ByVal Ky_thu As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(1) = New SqlClient.SqlParameter("@ID_dt", ID_dt)
                parms(2) = New SqlClient.SqlParameter("@Ky_thu", Ky_thu)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Tonghop_ChuaHoc", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Last of the four TongHop reads. Its name pairs it with Update_DuBaoLopTinChi_HocNganh2, the
    ''' write that sends So_sv_hoc_nganh2.
    ''' </summary>
    Public Function TongHop_DuBaoLopTinChi_HocNganh2(ByVal ID_lop As Integer, ByVal ID_dt As Integer, ByVal Ky_thu As Integer) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(1) = New SqlClient.SqlParameter("@ID_dt", ID_dt)
                parms(2) = New SqlClient.SqlParameter("@Ky_thu", Ky_thu)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Tonghop_HocNganh2", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads stored rows for one Hoc_ky and Nam_hoc. dsID_lop is sent as a single string, so
    ''' whatever list it carries reaches the procedure unsplit.
    ''' </summary>
    Public Function Load_DuBaoLopTinChi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@dsID_lop", dsID_lop)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Load", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Takes exactly the arguments of Load_DuBaoLopTinChi but calls sp_tkbDuBaoLopTinChi_Load_Lop,
    ''' so the two differ only in what their procedures return.
    ''' </summary>
    Public Function Load_DuBaoLopTinChi_Lop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Dim dtb As DataTable
        Dim parms(2) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@dsID_lop", dsID_lop)
                dtb = SelectTableSP("sp_tkbDuBaoLopTinChi_Load_Lop", parms)
            End If
            Return dtb
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Insert vo bng tkbDuBaoLopTinChi
    ''' </summary>
    Public Function Insert_DuBaoLopTinChi(ByVal obj As DuBaoLopTinChi) As Integer
        ' This is the one method here that chooses a provider. gDBType 0 builds SqlParameter
        ' objects with @ names, and any other value builds OracleParameter objects with : names.
        ' Both branches send the same fourteen entity properties in the same order to the same
        ' procedure name, so a new column must be added to both.
        Try
            If gDBType = 0 Then
                ' parms(13) declares fourteen elements, indexes 0 to 13, one for each property
                ' assigned below; every index must be filled before the array is passed on.
                Dim parms(13) As SqlClient.SqlParameter
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", obj.ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", obj.So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                parms(5) = New SqlClient.SqlParameter("@So_sv_hoc_lan1", obj.So_sv_hoc_lan1)
                parms(6) = New SqlClient.SqlParameter("@So_sv_hoc_lai", obj.So_sv_hoc_lai)
                parms(7) = New SqlClient.SqlParameter("@So_sv_hoc_nganh2", obj.So_sv_hoc_nganh2)
                parms(8) = New SqlClient.SqlParameter("@So_sv_chua_hoc", obj.So_sv_chua_hoc)
                parms(9) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(10) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(11) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(12) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(13) = New SqlClient.SqlParameter("@He_so", obj.He_so)

                ' Returns the integer from ExecuteSP directly; this and the Oracle return are the
                ' method's only exits besides the rethrow.
                Return ExecuteSP("sp_tkbDuBaoLopTinChi_Insert", parms)
            Else
                ' Oracle branch: the same fourteen values, bound with colon-prefixed names that
                ' match the property names.
                Dim parms(13) As OracleClient.OracleParameter
                parms(0) = New OracleClient.OracleParameter(":Hoc_ky", obj.Hoc_ky)
                parms(1) = New OracleClient.OracleParameter(":Nam_hoc", obj.Nam_hoc)
                parms(2) = New OracleClient.OracleParameter(":ID_mon", obj.ID_mon)
                parms(3) = New OracleClient.OracleParameter(":So_tin_chi", obj.So_tin_chi)
                parms(4) = New OracleClient.OracleParameter(":ID_lop", obj.ID_lop)
                parms(5) = New OracleClient.OracleParameter(":So_sv_hoc_lan1", obj.So_sv_hoc_lan1)
                parms(6) = New OracleClient.OracleParameter(":So_sv_hoc_lai", obj.So_sv_hoc_lai)
                parms(7) = New OracleClient.OracleParameter(":So_sv_hoc_nganh2", obj.So_sv_hoc_nganh2)
                parms(8) = New OracleClient.OracleParameter(":So_sv_chua_hoc", obj.So_sv_chua_hoc)
                parms(9) = New OracleClient.OracleParameter(":Ly_thuyet", obj.Ly_thuyet)
                parms(10) = New OracleClient.OracleParameter(":Thuc_hanh", obj.Thuc_hanh)
                parms(11) = New OracleClient.OracleParameter(":Bai_tap", obj.Bai_tap)
                parms(12) = New OracleClient.OracleParameter(":Bai_tap_lon", obj.Bai_tap_lon)
                parms(13) = New OracleClient.OracleParameter(":He_so", obj.He_so)

                Return ExecuteSP("sp_tkbDuBaoLopTinChi_Insert", parms)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Update bng tkbDuBaoLopTinChi
    ''' </summary>

    Public Function Update_DuBaoLopTinChi(ByVal obj As DuBaoLopTinChi, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Integer
        ' In this full update, the key fields Hoc_ky, Nam_hoc, ID_mon, So_tin_chi and ID_lop come
        ' from the separate arguments. obj supplies only the nine value fields from So_sv_hoc_lan1
        ' to He_so, so obj's own key properties are never sent. Example: if obj holds ID_mon 5 and
        ' the ID_mon argument is 7, @ID_mon is 7.
        Dim id As Integer
        Dim parms(13) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                ' So_tin_chi is typed Double in every key here, so a value such as 2.5 is passed
                ' through without rounding.
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(5) = New SqlClient.SqlParameter("@So_sv_hoc_lan1", obj.So_sv_hoc_lan1)
                parms(6) = New SqlClient.SqlParameter("@So_sv_hoc_lai", obj.So_sv_hoc_lai)
                parms(7) = New SqlClient.SqlParameter("@So_sv_hoc_nganh2", obj.So_sv_hoc_nganh2)
                parms(8) = New SqlClient.SqlParameter("@So_sv_chua_hoc", obj.So_sv_chua_hoc)
                parms(9) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(10) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(11) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(12) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(13) = New SqlClient.SqlParameter("@He_so", obj.He_so)
                ' The integer from ExecuteSP is kept in id and returned unchanged; this method
                ' gives it no further meaning.
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Update", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Partial update carrying only the HocLan1 count. Its eleven parameters are the five key
    ''' arguments, So_sv_hoc_lan1, then Ly_thuyet, Thuc_hanh, Bai_tap, Bai_tap_lon and He_so; the
    ''' other three counts in obj are not sent.
    ''' </summary>
    Public Function Update_DuBaoLopTinChi_HocLan1(ByVal obj As DuBaoLopTinChi, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Integer
        Dim id As Integer
        Dim parms(10) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                ' Index 5 is the only slot that differs among the four partial updates; indexes 6
                ' to 10 carry the same five fields in each.
                parms(5) = New SqlClient.SqlParameter("@So_sv_hoc_lan1", obj.So_sv_hoc_lan1)
                parms(6) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(7) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(8) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(9) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(10) = New SqlClient.SqlParameter("@He_so", obj.He_so)
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Update_HocLan1", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same eleven-slot layout as Update_DuBaoLopTinChi_HocLan1, with So_sv_chua_hoc at index 5 and
    ''' the _ChuaHoc procedure.
    ''' </summary>
    Public Function Update_DuBaoLopTinChi_ChuaHoc(ByVal obj As DuBaoLopTinChi, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Integer
        Dim id As Integer
        Dim parms(10) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(5) = New SqlClient.SqlParameter("@So_sv_chua_hoc", obj.So_sv_chua_hoc)
                parms(6) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(7) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(8) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(9) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(10) = New SqlClient.SqlParameter("@He_so", obj.He_so)
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Update_ChuaHoc", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same layout again, carrying So_sv_hoc_lai at index 5 to the _HocLai procedure.
    ''' </summary>
    Public Function Update_DuBaoLopTinChi_HocLai(ByVal obj As DuBaoLopTinChi, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Integer
        Dim id As Integer
        Dim parms(10) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(5) = New SqlClient.SqlParameter("@So_sv_hoc_lai", obj.So_sv_hoc_lai)
                parms(6) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(7) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(8) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(9) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(10) = New SqlClient.SqlParameter("@He_so", obj.He_so)
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Update_HocLai", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Last partial update, with So_sv_hoc_nganh2 at index 5. Between them, the four partial
    ''' updates send the same nine value fields that Update_DuBaoLopTinChi sends in one call.
    ''' </summary>
    Public Function Update_DuBaoLopTinChi_HocNganh2(ByVal obj As DuBaoLopTinChi, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Integer
        Dim id As Integer
        Dim parms(10) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                parms(5) = New SqlClient.SqlParameter("@So_sv_hoc_nganh2", obj.So_sv_hoc_nganh2)
                parms(6) = New SqlClient.SqlParameter("@Ly_thuyet", obj.Ly_thuyet)
                parms(7) = New SqlClient.SqlParameter("@Thuc_hanh", obj.Thuc_hanh)
                parms(8) = New SqlClient.SqlParameter("@Bai_tap", obj.Bai_tap)
                parms(9) = New SqlClient.SqlParameter("@Bai_tap_lon", obj.Bai_tap_lon)
                parms(10) = New SqlClient.SqlParameter("@He_so", obj.He_so)
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Update_HocNganh2", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by Hoc_ky, Nam_hoc, ID_mon and So_tin_chi only. No ID_lop is sent, unlike
    ''' CheckExist_DuBaoLopTinChi, so the procedure receives four values rather than the five-value
    ''' key. Returns the integer from ExecuteSP.
    ''' </summary>
    Public Function Delete_DuBaoLopTinChi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double) As Integer
        Dim id As Integer
        Dim parms(3) As SqlClient.SqlParameter
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                id = ExecuteSP("sp_tkbDuBaoLopTinChi_Delete", parms)
            End If
            Return id
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Existence test on the full five-value key, built in the same order as the update keys.
    ''' </summary>
    Public Function CheckExist_DuBaoLopTinChi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal So_tin_chi As Double, ByVal ID_lop As Integer) As Boolean
        Dim parms(4) As SqlClient.SqlParameter
        Dim dt As DataTable
        Try
            If gDBType = 0 Then
                parms(0) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                parms(1) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                parms(2) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                parms(3) = New SqlClient.SqlParameter("@So_tin_chi", So_tin_chi)
                parms(4) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                dt = SelectTableSP("sp_tkbDuBaoLopTinChi_CheckExist", parms)
                ' Any returned row counts as a match: a table with 0 rows gives False and 1 or
                ' more gives True. The row contents are ignored.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
