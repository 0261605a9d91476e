' Reads and writes training-history records through stored procedures, on either a SQL Server or
' an Oracle connection. Each method tests the shared setting gDBType: when it is 0 it builds
' SqlParameter objects with "@" names, and otherwise it builds OracleParameter objects with ":"
' names. Both arrays go to the same procedure through UDB.SelectTableSP for reads or UDB.ExecuteSP
' for writes. Every call stands alone: the class keeps no state, and no method must be called
' before another.
Imports GarviLin.Entity.Entity
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine

''' <summary>
''' The class has no fields, so one instance can serve any number of calls, and a new instance
''' behaves the same as an existing one.
''' </summary>
Public Class DaoTaoChuyenMon_DAL
    ''' <summary>
    ''' Class truy xuất dữ liệu bảng tblDaoTaoChuyenMon
    ''' </summary>
    Public Sub New()
    End Sub
#Region "Methods"

    ''' <summary>
    ''' Returns the table that sp_hrDaoTaoChuyenMon_Load produces for one record ID; the method does
    ''' not check the row count, so an ID that matches nothing still returns whatever table the
    ''' procedure gives.
    ''' </summary>
    Public Overloads Function Load_DaoTaoChuyenMon(ByVal ID_dao_tao_chuyen_mon As Integer) As DataTable
        Try
            ' A value of 0 selects the SqlClient path and returns from inside the If, so any other
            ' value, not just one specific code, falls through to the Oracle path below.
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
                Return UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Load", p)
            End If
            ' The Oracle branch must pass the same parameter in the same position with ":" in
            ' place of "@", so a change to one branch has to be repeated in the other.
            Dim prt(0) As OracleParameter
            prt(0) = New OracleParameter(":ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
            Return UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Load", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches the list for one staff ID (ID_can_bo) from sp_hrDaoTaoChuyenMon_Load_List, which is
    ''' the usual way to show all entries for one person.
    ''' </summary>
    Public Overloads Function Load_DaoTaoChuyenMon_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Load_List", p)
            End If
            Dim prt(0) As OracleParameter
            prt(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
            Return UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Load_List", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends no parameters, so it skips the gDBType test and makes the same call on both back ends;
    ''' the procedure name here has no "hr" prefix, unlike the other procedures in this class.
    ''' </summary>
    Public Overloads Function Load_DaoTaoChuyenMon_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_DaoTaoChuyenMon_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends twelve fields of obj to sp_hrDaoTaoChuyenMon_Insert and returns the Integer that
    ''' UDB.ExecuteSP gives back; no record ID is sent, so the procedure decides the new record's
    ''' key.
    ''' </summary>
    Public Overloads Function Insert_DaoTaoChuyenMon(ByVal obj As DaoTaoChuyenMon) As Integer
        Try
            If gDBType = 0 Then
                ' In VB, Dim p(11) creates twelve slots, indices 0 through 11, so adding a field
                ' means raising this bound to 12 and filling p(12) in both branches, or a slot
                ' stays Nothing.
                Dim p(11) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
                p(2) = New SqlParameter("@Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
                p(3) = New SqlParameter("@Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
                p(4) = New SqlParameter("@ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
                p(5) = New SqlParameter("@Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
                p(6) = New SqlParameter("@Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
                p(7) = New SqlParameter("@ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
                p(8) = New SqlParameter("@Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
                p(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                p(11) = New SqlParameter("@Xep_loai_dao_tao", obj.Xep_loai_dao_tao)
                Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Insert", p)
            End If
            ' The field order here matches the SQL branch exactly, from ID_can_bo at index 0 to
            ' Xep_loai_dao_tao at index 11.
            Dim prt(11) As OracleParameter
            prt(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
            prt(1) = New OracleParameter(":Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
            prt(2) = New OracleParameter(":Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
            prt(3) = New OracleParameter(":Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
            prt(4) = New OracleParameter(":ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
            prt(5) = New OracleParameter(":Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
            prt(6) = New OracleParameter(":Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
            prt(7) = New OracleParameter(":ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
            prt(8) = New OracleParameter(":Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
            prt(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
            prt(10) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
            prt(11) = New OracleParameter(":Xep_loai_dao_tao", obj.Xep_loai_dao_tao)
            Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Insert", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The record ID is passed as a separate argument at index 0, which moves the twelve fields of
    ''' obj up by one and gives thirteen parameters (bound 12); any ID value that obj may carry is
    ''' not used.
    ''' </summary>
    Public Overloads Function Update_DaoTaoChuyenMon(ByVal obj As DaoTaoChuyenMon, ByVal ID_dao_tao_chuyen_mon As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim p(12) As SqlParameter
                p(0) = New SqlParameter("@ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
                p(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(2) = New SqlParameter("@Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
                p(3) = New SqlParameter("@Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
                p(4) = New SqlParameter("@Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
                p(5) = New SqlParameter("@ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
                p(6) = New SqlParameter("@Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
                p(7) = New SqlParameter("@Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
                p(8) = New SqlParameter("@ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
                p(9) = New SqlParameter("@Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
                p(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                p(12) = New SqlParameter("@Xep_loai_dao_tao", obj.Xep_loai_dao_tao)
                Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Update", p)
            End If
            ' Thirteen Oracle parameters, with the same shift as the SQL branch: the ID at index 0
            ' and Xep_loai_dao_tao at index 12.
            Dim prt(12) As OracleParameter
            prt(0) = New OracleParameter(":ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
            prt(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
            prt(2) = New OracleParameter(":Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
            prt(3) = New OracleParameter(":Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
            prt(4) = New OracleParameter(":Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
            prt(5) = New OracleParameter(":ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
            prt(6) = New OracleParameter(":Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
            prt(7) = New OracleParameter(":Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
            prt(8) = New OracleParameter(":ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
            prt(9) = New OracleParameter(":Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
            prt(10) = New OracleParameter(":CreateUserName", obj.CreateUserName)
            prt(11) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
            prt(12) = New OracleParameter(":Xep_loai_dao_tao", obj.Xep_loai_dao_tao)
            Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Update", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends eleven fields and leaves out both the record ID and Xep_loai_dao_tao, so which rows
    ''' sp_hrDaoTaoChuyenMon_TheoTrinhDo_Update changes depends only on how the procedure matches
    ''' these values, not on a key chosen here.
    ''' </summary>
    Public Overloads Function Update_DaoTaoChuyenMon_Theo_TrinhDo(ByVal obj As DaoTaoChuyenMon) As Integer
        Try
            If gDBType = 0 Then
                Dim p(10) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
                p(2) = New SqlParameter("@Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
                p(3) = New SqlParameter("@Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
                p(4) = New SqlParameter("@ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
                p(5) = New SqlParameter("@Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
                p(6) = New SqlParameter("@Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
                p(7) = New SqlParameter("@ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
                p(8) = New SqlParameter("@Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
                p(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_TheoTrinhDo_Update", p)
            End If
            ' Bound 10 gives eleven slots, one fewer than in Insert because Xep_loai_dao_tao is
            ' left out.
            Dim prt(10) As OracleParameter
            prt(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
            prt(1) = New OracleParameter(":Tu_thang_nam_dao_tao", obj.Tu_thang_nam_dao_tao)
            prt(2) = New OracleParameter(":Den_thang_nam_dao_tao", obj.Den_thang_nam_dao_tao)
            prt(3) = New OracleParameter(":Ten_truong_dao_tao", obj.Ten_truong_dao_tao)
            prt(4) = New OracleParameter(":ID_quoc_gia_dao_tao", obj.ID_quoc_gia_dao_tao)
            prt(5) = New OracleParameter(":Chuyen_nganh_dao_tao", obj.Chuyen_nganh_dao_tao)
            prt(6) = New OracleParameter(":Hinh_thuc_dao_tao", obj.Hinh_thuc_dao_tao)
            prt(7) = New OracleParameter(":ID_trinh_do_dao_tao", obj.ID_trinh_do_dao_tao)
            prt(8) = New OracleParameter(":Ghi_chu_dao_tao", obj.Ghi_chu_dao_tao)
            prt(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
            prt(10) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
            Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_TheoTrinhDo_Update", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes one record by its ID through sp_hrDaoTaoChuyenMon_Delete and returns UDB.ExecuteSP's
    ''' Integer unchanged; the method does not check first whether the record exists.
    ''' </summary>
    Public Overloads Function Delete_DaoTaoChuyenMon(ByVal ID_dao_tao_chuyen_mon As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
                Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Delete", p)
            End If
            Dim prt(0) As OracleParameter
            prt(0) = New OracleParameter(":ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
            Return UDB.ExecuteSP("sp_hrDaoTaoChuyenMon_Delete", prt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This is the Integer overload of CheckExist_DaoTaoChuyenMon; a call with an Integer argument
    ''' resolves here, and a call with a DaoTaoChuyenMon object resolves to the overload further
    ''' down.
    ''' </summary>
    Public Overloads Function CheckExist_DaoTaoChuyenMon(ByVal ID_dao_tao_chuyen_mon As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_CheckExist", p)
                ' Existence means the procedure returned at least one row: for example 1 or 5 rows
                ' give True and 0 rows give False; the contents of the rows are never read.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' The Oracle branch sits inside an explicit Else rather than falling through, but
                ' the result is the same as in the Load methods: any gDBType other than 0 uses it.
                Dim prt(0) As OracleParameter
                prt(0) = New OracleParameter(":ID_dao_tao_chuyen_mon", ID_dao_tao_chuyen_mon)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_CheckExist", prt)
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
    ''' <summary>
    ''' Asks sp_hrDaoTaoChuyenMon_Theo_TrinhDo_CheckExist whether any record refers to the given
    ''' level ID, and returns True when at least one row comes back.
    ''' </summary>
    Public Overloads Function CheckExist_DaoTaoChuyenMon_Theo_TrinhDo(ByVal ID_trinh_do_dao_tao As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Theo_TrinhDo_CheckExist", p)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prt(0) As OracleParameter
                prt(0) = New OracleParameter(":ID_trinh_do_dao_tao", ID_trinh_do_dao_tao)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_Theo_TrinhDo_CheckExist", prt)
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
    ''' <summary>
    ''' Checks for a duplicate by content rather than by ID: it sends the staff ID, level ID and
    ''' specialty text from the object, so two entries for the same person with different
    ''' specialties are checked separately.
    ''' </summary>
    Public Overloads Function CheckExist_DaoTaoChuyenMon(ByVal objDaoTaoChuyenMon As DaoTaoChuyenMon) As Boolean
        Try
            If gDBType = 0 Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", objDaoTaoChuyenMon.ID_can_bo)
                p(1) = New SqlParameter("@ID_trinh_do_dao_tao", objDaoTaoChuyenMon.ID_trinh_do_dao_tao)
                p(2) = New SqlParameter("@Chuyen_nganh_dao_tao", objDaoTaoChuyenMon.Chuyen_nganh_dao_tao)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_CheckExist_TrinhDo", p)
                ' Any returned row counts as a match: for example a person who already has one
                ' entry with the same level and specialty gives 1 row and True, so a caller can
                ' refuse a second insert.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prt(2) As OracleParameter
                prt(0) = New OracleParameter(":ID_can_bo", objDaoTaoChuyenMon.ID_can_bo)
                prt(1) = New OracleParameter(":ID_trinh_do_dao_tao", objDaoTaoChuyenMon.ID_trinh_do_dao_tao)
                prt(2) = New OracleParameter(":Chuyen_nganh_dao_tao", objDaoTaoChuyenMon.Chuyen_nganh_dao_tao)
                Dim dt As DataTable
                ' Same three values in the same order as the SQL branch; if either branch changes,
                ' the other must change with it so that both back ends keep the same matching
                ' rule.
                dt = UDB.SelectTableSP("sp_hrDaoTaoChuyenMon_CheckExist_TrinhDo", prt)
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
#End Region 'Methods

End Class
