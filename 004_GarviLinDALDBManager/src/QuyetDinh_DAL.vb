' Wraps the sp_hrQuyetDinh stored procedures in typed methods: reads return a DataTable and writes
' return the Integer from the execute helper. Each method checks the shared gDBType setting. It
' builds an Object array of SqlParameter objects with '@' names for SQL Server, or OracleParameter
' objects with ':' names for any other setting. It then hands that array and a procedure name to
' UDB.SelectTableSP or UDB.ExecuteSP. The class keeps no fields, so its methods can be called in
' any order. The SQL Server branches turn unset dates into DBNull, and the Oracle branches pass
' dates through as they are.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

''' <summary>
''' Stateless data-access class for QuyetDinh rows. Every method rethrows any exception to its
''' caller and logs nothing here, so the caller handles database errors.
''' </summary>
Public Class QuyetDinh_DAL

#Region "Load"

    ''' <summary>
    ''' Returns the QuyetDinh rows that sp_hrQuyetDinh_Load gives back for one ID_can_bo. The
    ''' procedure decides the filtering and the columns.
    ''' </summary>
    Public Function Load_QuyetDinh(ByVal ID_can_bo As Int32) As DataTable
        Try
            Dim objParam() As Object
            ' Any gDBType value other than SQLServer takes the Oracle branch, so the SQL Server
            ' and Oracle parameter types never mix in one array.
            If gDBType = enumDBType.SQLServer Then
                ' ReDim objParam(0) makes a one-element array, indexes 0 to 0, which holds the
                ' single filter value.
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
            Else
                ReDim objParam(0)
                objParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
            End If
            ' Both branches reach this shared call with an array of the same length and order, so
            ' the procedure name is written only once.
            Return UDB.SelectTableSP("sp_hrQuyetDinh_Load", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up rows by So_quyet_dinh alone. The string goes to sp_hrQuyetDinh_SoQD_Load unchanged,
    ''' with no trimming or empty check.
    ''' </summary>
    Public Function Load_QuyetDinh_SoQD(ByVal So_quyet_dinh As String) As DataTable
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@So_quyet_dinh", So_quyet_dinh)
            Else
                ReDim objParam(0)
                objParam(0) = New OracleParameter(":So_quyet_dinh", So_quyet_dinh)
            End If
            Return UDB.SelectTableSP("sp_hrQuyetDinh_SoQD_Load", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters on three values together: ID_can_bo, Loai_quyet_dinh and So_quyet_dinh. The
    ''' three-slot array keeps that order in both the SQL Server and Oracle branches.
    ''' </summary>
    Public Function Load_QuyetDinh_LoaiQuyetDinh(ByVal ID_can_bo As Int32, ByVal Loai_quyet_dinh As Int32, ByVal So_quyet_dinh As String) As DataTable
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ' ReDim objParam(2) gives three slots, indexes 0 to 2, one for each filter
                ' argument.
                ReDim objParam(2)
                objParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                objParam(1) = New SqlParameter("@Loai_quyet_dinh", Loai_quyet_dinh)
                objParam(2) = New SqlParameter("@So_quyet_dinh", So_quyet_dinh)
            Else
                ReDim objParam(2)
                objParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                objParam(1) = New OracleParameter(":Loai_quyet_dinh", Loai_quyet_dinh)
                objParam(2) = New OracleParameter(":So_quyet_dinh", So_quyet_dinh)
            End If
            Return UDB.SelectTableSP("sp_hrQuyetDinh_LoaiQuyetDinh_Load", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same single ID_can_bo parameter as Load_QuyetDinh, but it calls
    ''' sp_hrQuyetDinh_LoaiQuyetDinhNghiHuu_Load, so the procedure chooses which rows come back.
    ''' </summary>
    Public Function Load_QuyetDinh_LoaiQuyetDinhNghiHuu(ByVal ID_can_bo As Int32) As DataTable
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
            Else
                ReDim objParam(0)
                objParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
            End If
            Return UDB.SelectTableSP("sp_hrQuyetDinh_LoaiQuyetDinhNghiHuu_Load", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This overload sends no parameters and calls SelectTableSP with only the procedure name, so
    ''' it does not depend on gDBType.
    ''' </summary>
    Public Function Load_QuyetDinh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrQuyetDinh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Overload that passes ID_phong_ban_list as one string parameter to a different procedure,
    ''' sp_hrQuyetDinh_Load_List_all. The string's format is left to that procedure.
    ''' </summary>
    Public Function Load_QuyetDinh_List(ByVal ID_phong_ban_list As String) As DataTable
        Try

            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
            Else
                ReDim objParam(0)
                objParam(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
            End If
            Return UDB.SelectTableSP("sp_hrQuyetDinh_Load_List_all", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' Inserts one QuyetDinh by sending 18 of its values to sp_hrQuyetDinh_Insert, and returns
    ''' whatever Integer UDB.ExecuteSP gives back.
    ''' </summary>
    Public Function Insert_QuyetDinh(ByVal obj As QuyetDinh) As Integer
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ' ReDim objParam(17) gives 18 slots, indexes 0 to 17. Adding a column means
                ' resizing this array and shifting the later indexes in both branches.
                ReDim objParam(17)
                objParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                objParam(1) = New SqlParameter("@Loai_quyet_dinh", obj.Loai_quyet_dinh)
                objParam(2) = New SqlParameter("@So_quyet_dinh", obj.So_quyet_dinh)
                ' A Date compared with Nothing in VB tests for the default date, 01/01/0001 00:00.
                ' A QuyetDinh whose Ngay_quyet_dinh was never set therefore sends DBNull instead
                ' of that default date.
                If obj.Ngay_quyet_dinh = Nothing Then
                    objParam(3) = New SqlParameter("@Ngay_quyet_dinh", DBNull.Value)
                Else
                    objParam(3) = New SqlParameter("@Ngay_quyet_dinh", obj.Ngay_quyet_dinh)
                End If
                objParam(4) = New SqlParameter("@Nguoi_ky_quyet_dinh", obj.Nguoi_ky_quyet_dinh)
                objParam(5) = New SqlParameter("@Don_vi_quyet_dinh", obj.Don_vi_quyet_dinh)
                objParam(6) = New SqlParameter("@Noi_dung_quyet_dinh", obj.Noi_dung_quyet_dinh)

                'Ngay bat dau hieu luc
                If obj.Tu_ngay = Nothing Then
                    objParam(7) = New SqlParameter("@Tu_ngay", DBNull.Value)
                Else
                    objParam(7) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                End If
                'Ngay ket thuc hieu luc
                If obj.Den_ngay = Nothing Then
                    objParam(8) = New SqlParameter("@Den_ngay", DBNull.Value)
                Else
                    objParam(8) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                End If

                ' These old/new pairs for phong_ban and trang_thai_lam_viec are passed as they
                ' are, with no null handling.
                objParam(9) = New SqlParameter("@ID_phong_ban_cu", obj.ID_phong_ban_cu)
                objParam(10) = New SqlParameter("@ID_phong_ban_moi", obj.ID_phong_ban_moi)
                objParam(11) = New SqlParameter("@ID_trang_thai_lam_viec_cu", obj.ID_trang_thai_lam_viec_cu)
                objParam(12) = New SqlParameter("@ID_trang_thai_lam_viec_moi", obj.ID_trang_thai_lam_viec_moi)
                objParam(13) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                objParam(14) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                objParam(15) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' CreateDate and ModifyDate follow the same rule: a default Date becomes DBNull,
                ' and any other value is sent unchanged.
                If obj.CreateDate = Nothing Then
                    objParam(16) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    objParam(16) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    objParam(17) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    objParam(17) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                ' The SQL Server branch returns here, so the Oracle branch below runs only for
                ' other gDBType values.
                Return UDB.ExecuteSP("sp_hrQuyetDinh_Insert", objParam)
            Else
                ' The Oracle branch fills the same 18 slots in the same order, but with ':' names.
                ReDim objParam(17)
                objParam(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                objParam(1) = New OracleParameter(":Loai_quyet_dinh", obj.Loai_quyet_dinh)
                objParam(2) = New OracleParameter(":So_quyet_dinh", obj.So_quyet_dinh)
                ' In the Oracle branch, the dates from index 3 onward are passed without the
                ' Nothing check. A default Date goes to the procedure as that date, not as DBNull.
                objParam(3) = New OracleParameter(":Ngay_quyet_dinh", obj.Ngay_quyet_dinh)
                objParam(4) = New OracleParameter(":Nguoi_ky_quyet_dinh", obj.Nguoi_ky_quyet_dinh)
                objParam(5) = New OracleParameter(":Don_vi_quyet_dinh", obj.Don_vi_quyet_dinh)
                objParam(6) = New OracleParameter(":Noi_dung_quyet_dinh", obj.Noi_dung_quyet_dinh)
                objParam(7) = New OracleParameter(":Tu_ngay", obj.Tu_ngay)
                objParam(8) = New OracleParameter(":Den_ngay", obj.Den_ngay)
                objParam(9) = New OracleParameter(":ID_phong_ban_cu", obj.ID_phong_ban_cu)
                objParam(10) = New OracleParameter(":ID_phong_ban_moi", obj.ID_phong_ban_moi)
                objParam(11) = New OracleParameter(":ID_trang_thai_lam_viec_cu", obj.ID_trang_thai_lam_viec_cu)
                objParam(12) = New OracleParameter(":ID_trang_thai_lam_viec_moi", obj.ID_trang_thai_lam_viec_moi)
                objParam(13) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                objParam(14) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                objParam(15) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                objParam(16) = New OracleParameter(":CreateDate", obj.CreateDate)
                objParam(17) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrQuyetDinh_Insert", objParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Same as Insert_QuyetDinh, but the row key ID_quyet_dinh comes as a separate argument and
    ''' takes slot 0. Every other value moves up one index, so CreateDate is at 17 and ModifyDate at
    ''' 18.
    ''' </summary>
    Public Function Update_QuyetDinh(ByVal obj As QuyetDinh, ByVal ID_quyet_dinh As Integer) As Integer
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ' ReDim objParam(18) gives 19 slots: the key plus the 18 values that
                ' Insert_QuyetDinh sends.
                ReDim objParam(18)
                objParam(0) = New SqlParameter("@ID_quyet_dinh", ID_quyet_dinh)
                objParam(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                objParam(2) = New SqlParameter("@Loai_quyet_dinh", obj.Loai_quyet_dinh)
                objParam(3) = New SqlParameter("@So_quyet_dinh", obj.So_quyet_dinh)
                ' A default Ngay_quyet_dinh becomes DBNull here, as it does in the insert.
                If obj.Ngay_quyet_dinh = Nothing Then
                    objParam(4) = New SqlParameter("@Ngay_quyet_dinh", DBNull.Value)
                Else
                    objParam(4) = New SqlParameter("@Ngay_quyet_dinh", obj.Ngay_quyet_dinh)
                End If
                objParam(5) = New SqlParameter("@Nguoi_ky_quyet_dinh", obj.Nguoi_ky_quyet_dinh)
                objParam(6) = New SqlParameter("@Don_vi_quyet_dinh", obj.Don_vi_quyet_dinh)
                objParam(7) = New SqlParameter("@Noi_dung_quyet_dinh", obj.Noi_dung_quyet_dinh)

                'Ngay bat dau hieu luc
                If obj.Tu_ngay = Nothing Then
                    objParam(8) = New SqlParameter("@Tu_ngay", DBNull.Value)
                Else
                    objParam(8) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                End If
                'Ngay ket thuc hieu luc
                If obj.Den_ngay = Nothing Then
                    objParam(9) = New SqlParameter("@Den_ngay", DBNull.Value)
                Else
                    objParam(9) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                End If

                objParam(10) = New SqlParameter("@ID_phong_ban_cu", obj.ID_phong_ban_cu)
                objParam(11) = New SqlParameter("@ID_phong_ban_moi", obj.ID_phong_ban_moi)
                objParam(12) = New SqlParameter("@ID_trang_thai_lam_viec_cu", obj.ID_trang_thai_lam_viec_cu)
                objParam(13) = New SqlParameter("@ID_trang_thai_lam_viec_moi", obj.ID_trang_thai_lam_viec_moi)
                objParam(14) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                objParam(15) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                objParam(16) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' CreateUserName and CreateDate are sent on update too, so the caller must fill
                ' them in or the procedure gets what the object holds.
                If obj.CreateDate = Nothing Then
                    objParam(17) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    objParam(17) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    objParam(18) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    objParam(18) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                Return UDB.ExecuteSP("sp_hrQuyetDinh_Update", objParam)
            Else
                ' The Oracle update keeps the same 19-slot order and passes dates through without
                ' the DBNull substitution.
                ReDim objParam(18)
                objParam(0) = New OracleParameter(":ID_quyet_dinh", ID_quyet_dinh)
                objParam(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                objParam(2) = New OracleParameter(":Loai_quyet_dinh", obj.Loai_quyet_dinh)
                objParam(3) = New OracleParameter(":So_quyet_dinh", obj.So_quyet_dinh)
                objParam(4) = New OracleParameter(":Ngay_quyet_dinh", obj.Ngay_quyet_dinh)
                objParam(5) = New OracleParameter(":Nguoi_ky_quyet_dinh", obj.Nguoi_ky_quyet_dinh)
                objParam(6) = New OracleParameter(":Don_vi_quyet_dinh", obj.Don_vi_quyet_dinh)
                objParam(7) = New OracleParameter(":Noi_dung_quyet_dinh", obj.Noi_dung_quyet_dinh)
                objParam(8) = New OracleParameter(":Tu_ngay", obj.Tu_ngay)
                objParam(9) = New OracleParameter(":Den_ngay", obj.Den_ngay)
                objParam(10) = New OracleParameter(":ID_phong_ban_cu", obj.ID_phong_ban_cu)
                objParam(11) = New OracleParameter(":ID_phong_ban_moi", obj.ID_phong_ban_moi)
                objParam(12) = New OracleParameter(":ID_trang_thai_lam_viec_cu", obj.ID_trang_thai_lam_viec_cu)
                objParam(13) = New OracleParameter(":ID_trang_thai_lam_viec_moi", obj.ID_trang_thai_lam_viec_moi)
                objParam(14) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                objParam(15) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                objParam(16) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                objParam(17) = New OracleParameter(":CreateDate", obj.CreateDate)
                objParam(18) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrQuyetDinh_Update", objParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Edits the main fields of one QuyetDinh by its ID and records Ly_do and ModifyUserName.
    ''' Unlike Update_QuyetDinh, it takes plain arguments instead of a QuyetDinh object.
    ''' </summary>
    Public Function Update_QuyetDinh_SuaThongTin(ByVal ID_quyet_dinh As Int32, ByVal So_quyet_dinh As String, ByVal Ngay_quyet_dinh As Date, ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Don_vi_quyet_dinh As String, ByVal Nguoi_ky_quyet_dinh As String, ByVal Noi_dung_quyet_dinh As String, ByVal Ly_do As String, ByVal ModifyUserName As String) As Integer
        Try
            ' Only the SQL Server setting builds parameters and calls
            ' sp_hrQuyetDinh_SuaQuyetDinh_Update. Any other gDBType skips the database and falls
            ' through to the Return 0 below.
            If gDBType = enumDBType.SQLServer Then
                ' The array is declared here with a fixed size of 10 slots, indexes 0 to 9, not
                ' through ReDim.
                Dim objParam(9) As Object
                objParam(0) = New SqlParameter("@ID_quyet_dinh", ID_quyet_dinh)
                objParam(1) = New SqlParameter("@So_quyet_dinh", So_quyet_dinh)

                ' A date argument left at its default, for example Tu_ngay = New Date(), matches
                ' Nothing and is sent as DBNull.
                If Ngay_quyet_dinh = Nothing Then
                    objParam(2) = New SqlParameter("@Ngay_quyet_dinh", DBNull.Value)
                Else
                    objParam(2) = New SqlParameter("@Ngay_quyet_dinh", Ngay_quyet_dinh)
                End If

                'Ngay bat dau hieu luc
                If Tu_ngay = Nothing Then
                    objParam(3) = New SqlParameter("@Tu_ngay", DBNull.Value)
                Else
                    objParam(3) = New SqlParameter("@Tu_ngay", Tu_ngay)
                End If
                'Ngay ket thuc hieu luc
                If Den_ngay = Nothing Then
                    objParam(4) = New SqlParameter("@Den_ngay", DBNull.Value)
                Else
                    objParam(4) = New SqlParameter("@Den_ngay", Den_ngay)
                End If

                objParam(5) = New SqlParameter("@Don_vi_quyet_dinh", Don_vi_quyet_dinh)
                objParam(6) = New SqlParameter("@Nguoi_ky_quyet_dinh", Nguoi_ky_quyet_dinh)
                objParam(7) = New SqlParameter("@Noi_dung_quyet_dinh", Noi_dung_quyet_dinh)
                objParam(8) = New SqlParameter("@Ly_do", Ly_do)
                objParam(9) = New SqlParameter("@ModifyUserName", ModifyUserName)

                Return UDB.ExecuteSP("sp_hrQuyetDinh_SuaQuyetDinh_Update", objParam)
            End If
            ' This is reached only when gDBType is not SQLServer, so callers on that setting
            ' always get 0.
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletes by ID_quyet_dinh alone, building one parameter for either database, and returns
    ''' ExecuteSP's Integer.
    ''' </summary>
    Public Function Delete_QuyetDinh(ByVal ID_quyet_dinh As Int32) As Integer
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@ID_quyet_dinh", ID_quyet_dinh)
            Else
                ReDim objParam(0)
                objParam(0) = New OracleParameter(":ID_quyet_dinh", ID_quyet_dinh)
            End If
            Return UDB.ExecuteSP("sp_hrQuyetDinh_Delete", objParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Check Exist"

    ''' <summary>
    ''' Reports whether sp_hrQuyetDinh_CheckExist returns any row for the object's ID_can_bo,
    ''' Loai_quyet_dinh and So_quyet_dinh. Only those three fields of the object are read.
    ''' </summary>
    Public Function CheckExist_QuyetDinh(ByVal objQuyetDinh As QuyetDinh) As Boolean
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(2)
                objParam(0) = New SqlParameter("@ID_can_bo", objQuyetDinh.ID_can_bo)
                objParam(1) = New SqlParameter("@Loai_quyet_dinh", objQuyetDinh.Loai_quyet_dinh)
                objParam(2) = New SqlParameter("@So_quyet_dinh", objQuyetDinh.So_quyet_dinh)
                Dim dtb As DataTable
                dtb = UDB.SelectTableSP("sp_hrQuyetDinh_CheckExist", objParam)
                ' Any row count of 1 or more gives True. For example, 0 rows gives False, and 3
                ' rows still gives only True.
                If dtb.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' Reached only when gDBType is not SQLServer. In that case the check never queries the
            ' database and reports False.
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like CheckExist_QuyetDinh, but it sends only ID_can_bo to sp_hrQuyetDinh_NghiHuu_CheckExist
    ''' and ignores the object's other fields.
    ''' </summary>
    Public Function CheckExist_QuyetDinh_NghiHuu(ByVal objQuyetDinh As QuyetDinh) As Boolean
        Try
            Dim objParam() As Object
            If gDBType = enumDBType.SQLServer Then
                ReDim objParam(0)
                objParam(0) = New SqlParameter("@ID_can_bo", objQuyetDinh.ID_can_bo)
                Dim dtb As DataTable
                dtb = UDB.SelectTableSP("sp_hrQuyetDinh_NghiHuu_CheckExist", objParam)
                ' True as soon as the procedure returns at least one row for that ID_can_bo.
                If dtb.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' As in CheckExist_QuyetDinh, any setting other than SQLServer returns False without a
            ' query.
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
