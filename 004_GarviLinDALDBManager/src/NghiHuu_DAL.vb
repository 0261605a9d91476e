' Wraps the stored procedures for NghiHuu records, which are listed by department and handled per
' ID_can_bo. Each method checks gDBType and builds either "@"-prefixed SqlParameter or
' ":"-prefixed OracleParameter objects for the same procedure name, then passes them to UDB.
' Insert, update, delete and check all key on ID_can_bo, so no separate record ID appears
' anywhere. Update_TrangThai_NghiHuu calls a different procedure, with a name that points at the
' main profile's working status. The class holds no state.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine

Public Class NghiHuu_DAL

#Region "Contructor"

    Public Sub New()
    End Sub

#End Region

#Region "Load_NghiHuu_List"

    ''' <summary>
    ''' ID_phong_ban_list goes to the procedure as a single string parameter. How it is split or
    ''' matched depends on sp_hrNghiHuu_Load_List, not on this code.
    ''' </summary>
    Public Function Load_NghiHuu_List(ByVal ID_phong_ban_list As String) As DataTable

        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)

                Return UDB.SelectTableSP("sp_hrNghiHuu_Load_List", prs)
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)

                Return UDB.SelectTableSP("sp_hrNghiHuu_Load_List", prs)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Insert_NghiHuu"

    ''' <summary>
    ''' Builds 11 parameters (slots 0 to 10) and runs sp_hrNghiHuu_Insert. Only CreateUserName is
    ''' sent, with no ModifyUserName or audit dates. Ngay_nghi_huu is passed as it is, with no
    ''' DBNull substitution in either branch.
    ''' </summary>
    Public Function Insert_NghiHuu(ByVal obj As Entity.Entity.NghiHuu) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(10) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                prs(1) = New SqlParameter("@ID_quyet_dinh_nghi_huu", obj.ID_quyet_dinh_nghi_huu)
                prs(2) = New SqlParameter("@Nam_nghi_huu", obj.Nam_nghi_huu)
                prs(3) = New SqlParameter("@Dot_nghi_huu", obj.Dot_nghi_huu)
                prs(4) = New SqlParameter("@Ngay_nghi_huu", obj.Ngay_nghi_huu)
                prs(5) = New SqlParameter("@ID_phong_ban_nghi_huu", obj.ID_phong_ban_nghi_huu)
                prs(6) = New SqlParameter("@ID_chuc_vu_truoc_khi_huu", obj.ID_chuc_vu_truoc_khi_huu)
                prs(7) = New SqlParameter("@Ly_do_nghi_huu", obj.Ly_do_nghi_huu)
                prs(8) = New SqlParameter("@So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                prs(9) = New SqlParameter("@Thang_nghi_huu", obj.Thang_nghi_huu)
                prs(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)

                Return UDB.ExecuteSP("sp_hrNghiHuu_Insert", prs)
            Else
                Dim prs(10) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                prs(1) = New OracleParameter(":ID_quyet_dinh_nghi_huu", obj.ID_quyet_dinh_nghi_huu)
                prs(2) = New OracleParameter(":Nam_nghi_huu", obj.Nam_nghi_huu)
                prs(3) = New OracleParameter(":Dot_nghi_huu", obj.Dot_nghi_huu)
                prs(4) = New OracleParameter(":Ngay_nghi_huu", obj.Ngay_nghi_huu)
                prs(5) = New OracleParameter(":ID_phong_ban_nghi_huu", obj.ID_phong_ban_nghi_huu)
                prs(6) = New OracleParameter(":ID_chuc_vu_truoc_khi_huu", obj.ID_chuc_vu_truoc_khi_huu)
                prs(7) = New OracleParameter(":Ly_do_nghi_huu", obj.Ly_do_nghi_huu)
                prs(8) = New OracleParameter(":So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                ' In the Oracle branch CreateUserName sits in slot 9 and Thang_nghi_huu in slot
                ' 10, the reverse of the SQL branch. The parameter names are the same in both.
                prs(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                prs(10) = New OracleParameter(":Thang_nghi_huu", obj.Thang_nghi_huu)
                Return UDB.ExecuteSP("sp_hrNghiHuu_Insert", prs)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Update_NghiHuu"

    ''' <summary>
    ''' Sends the same business fields as the insert, but ModifyUserName takes the place of
    ''' CreateUserName. ID_can_bo in slot 0 is the only identifier, so the procedure has to find the
    ''' row by that value.
    ''' </summary>
    Public Function Update_NghiHuu(ByVal obj As Entity.Entity.NghiHuu) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(10) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                prs(1) = New SqlParameter("@ID_quyet_dinh_nghi_huu", obj.ID_quyet_dinh_nghi_huu)
                prs(2) = New SqlParameter("@Nam_nghi_huu", obj.Nam_nghi_huu)
                prs(3) = New SqlParameter("@Dot_nghi_huu", obj.Dot_nghi_huu)
                prs(4) = New SqlParameter("@Ngay_nghi_huu", obj.Ngay_nghi_huu)
                prs(5) = New SqlParameter("@ID_phong_ban_nghi_huu", obj.ID_phong_ban_nghi_huu)
                prs(6) = New SqlParameter("@ID_chuc_vu_truoc_khi_huu", obj.ID_chuc_vu_truoc_khi_huu)
                prs(7) = New SqlParameter("@Ly_do_nghi_huu", obj.Ly_do_nghi_huu)
                prs(8) = New SqlParameter("@So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                prs(9) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                prs(10) = New SqlParameter("@Thang_nghi_huu", obj.Thang_nghi_huu)

                Return UDB.ExecuteSP("sp_hrNghiHuu_Update", prs)
            Else
                Dim prs(10) As OracleParameter

                prs(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                prs(1) = New OracleParameter(":ID_quyet_dinh_nghi_huu", obj.ID_quyet_dinh_nghi_huu)
                prs(2) = New OracleParameter(":Nam_nghi_huu", obj.Nam_nghi_huu)
                prs(3) = New OracleParameter(":Dot_nghi_huu", obj.Dot_nghi_huu)
                prs(4) = New OracleParameter(":Ngay_nghi_huu", obj.Ngay_nghi_huu)
                prs(5) = New OracleParameter(":ID_phong_ban_nghi_huu", obj.ID_phong_ban_nghi_huu)
                prs(6) = New OracleParameter(":ID_chuc_vu_truoc_khi_huu", obj.ID_chuc_vu_truoc_khi_huu)
                prs(7) = New OracleParameter(":Ly_do_nghi_huu", obj.Ly_do_nghi_huu)
                prs(8) = New OracleParameter(":So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                prs(9) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                prs(10) = New OracleParameter(":Thang_nghi_huu", obj.Thang_nghi_huu)

                Return UDB.ExecuteSP("sp_hrNghiHuu_Update", prs)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Delete_NghiHuu"

    ''' <summary>
    ''' Deletes by ID_can_bo, so whatever NghiHuu rows the procedure matches for that ID_can_bo are
    ''' removed.
    ''' </summary>
    Public Function Delete_NghiHuu(ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrNghiHuu_Delete", prs)
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrNghiHuu_Delete", prs)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Check exists"

    ''' <summary>
    ''' Gives True when sp_hrNghiHuu_CheckExist returns at least one row for this ID_can_bo and
    ''' False when it returns none.
    ''' </summary>
    Public Function CheckExist_NghiHuu(ByVal ID_can_bo As Integer) As Boolean
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrNghiHuu_CheckExist", prs)
                If (dt.Rows.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrNghiHuu_CheckExist", prs)
                If (dt.Rows.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Update_TrangThai_NghiHuu"

    ''' <summary>
    ''' Sends only ID_can_bo to sp_hrNghiHuu_HoSoChinh_TrangThaiLamViec_Update, so which status is
    ''' written is decided inside that procedure. Insert_NghiHuu does not call this, so the caller
    ''' chooses when to run it.
    ''' </summary>
    Public Function Update_TrangThai_NghiHuu(ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrNghiHuu_HoSoChinh_TrangThaiLamViec_Update", prs)
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrNghiHuu_HoSoChinh_TrangThaiLamViec_Update", prs)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
