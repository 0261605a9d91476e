' Stores and retrieves LuongDaXet records by calling named stored procedures, building
' SqlParameter or OracleParameter arrays according to the shared gDBType setting. Reads go through
' SelectTableSP and return its DataTable; Insert, Update and Delete go through ExecuteSP and
' return its Integer unchanged. Records are addressed by ID_can_bo: alone when loading, and
' together with ID_ngach_luong for deletion and the existence check. Optional dates are turned
' into DBNull.Value before they are sent. The class keeps no fields, so its methods can be called
' in any order.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB

Public Class LuongDaXet_DAL

    ''' <summary>
    ''' Filters by ID_can_bo only. All rows the procedure returns for that value come back in one
    ''' DataTable.
    ''' </summary>
    Public Function Load_LuongDaXet(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrLuongDaXet_Load", oParam)
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrLuongDaXet_Load", oParam)
            End If
        Catch ex As Exception
            ' Errors are thrown again as the same exception object, so callers receive the
            ' helper's exception and no result.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_phong_ban_list is passed whole as one string parameter and is not split here. How the
    ''' list inside it is separated and read is decided by the procedure.
    ''' </summary>
    Public Function Load_LuongDaXet_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrLuongDaXet_Load_List", oParam)
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return SelectTableSP("sp_hrLuongDaXet_Load_List", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends 24 values (upper bound 23). The order differs from Update's, where ID_can_bo comes
    ''' first. Each entry carries its own name, and that name must match the procedure's parameter
    ''' name.
    ''' </summary>
    Public Function Insert_LuongDaXet(ByVal obj As LuongDaXet) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                ' Adding a field means raising this upper bound as well, or assigning past index
                ' 23 throws IndexOutOfRangeException.
                Dim oParam(23) As SqlParameter
                oParam(0) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                oParam(1) = New SqlParameter("@Bac_luong_cu", obj.Bac_luong_cu)
                oParam(2) = New SqlParameter("@He_so_luong_cu", obj.He_so_luong_cu)
                oParam(3) = New SqlParameter("@Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                oParam(4) = New SqlParameter("@So_tien_luong_cu", obj.So_tien_luong_cu)
                ' A date equal to Nothing (for a Date property, its default value) is sent as
                ' DBNull.Value so the column is stored as NULL. This If/Else form needs no CObj
                ' wrapping, unlike the If() operator used in DeTaiNghienCuuKhoaHoc_DAL.
                If obj.Ngay_huong_luong_cu = Nothing Then
                    oParam(5) = New SqlParameter("@Ngay_huong_luong_cu", DBNull.Value)
                Else
                    oParam(5) = New SqlParameter("@Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If
                ' Old and new grade values are sent side by side; they are not compared or checked
                ' against each other here.
                oParam(6) = New SqlParameter("@Bac_luong_moi", obj.Bac_luong_moi)
                oParam(7) = New SqlParameter("@He_so_luong_moi", obj.He_so_luong_moi)
                oParam(8) = New SqlParameter("@Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                oParam(9) = New SqlParameter("@So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    oParam(10) = New SqlParameter("@Ngay_huong_luong_moi", DBNull.Value)
                Else
                    oParam(10) = New SqlParameter("@Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If
                oParam(11) = New SqlParameter("@Ly_do_len_luong", obj.Ly_do_len_luong)
                ' Nam_xet, Thang_xet and Dot_xet are passed exactly as given, with no range check.
                ' For example, a Thang_xet of 13 reaches the procedure unchanged.
                oParam(12) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                oParam(13) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                oParam(14) = New SqlParameter("@Dot_xet", obj.Dot_xet)
                oParam(15) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                oParam(16) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' The audit dates follow the same Nothing-to-NULL rule. The caller must set
                ' CreateDate and ModifyDate itself, because nothing here fills in the current
                ' time.
                If obj.CreateDate = Nothing Then
                    oParam(17) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    oParam(17) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    oParam(18) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    oParam(18) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                oParam(19) = New SqlParameter("@Ghi_chu_len_luong", obj.Ghi_chu_len_luong)
                oParam(20) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    oParam(21) = New SqlParameter("@Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    oParam(21) = New SqlParameter("@Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If
                ' ID_quyet_dinh is passed directly, with no Nothing-to-NULL mapping like the one
                ' applied to the date fields.
                oParam(22) = New SqlParameter("@ID_quyet_dinh", obj.ID_quyet_dinh)
                oParam(23) = New SqlParameter("@Phan_tram_vuot_khung_moi", obj.Phan_tram_vuot_khung_moi)
                ' Returns ExecuteSP's Integer without interpreting it.
                Return ExecuteSP("sp_hrLuongDaXet_Insert", oParam)
            Else
                ' The Oracle branch mirrors the SQL branch index for index, using colon-prefixed
                ' names. A field added or moved in one branch needs the same change in the other,
                ' or the two providers receive different parameter sets.
                Dim oParam(23) As OracleParameter
                oParam(0) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                oParam(1) = New OracleParameter(":Bac_luong_cu", obj.Bac_luong_cu)
                oParam(2) = New OracleParameter(":He_so_luong_cu", obj.He_so_luong_cu)
                oParam(3) = New OracleParameter(":Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                oParam(4) = New OracleParameter(":So_tien_luong_cu", obj.So_tien_luong_cu)
                If obj.Ngay_huong_luong_cu = Nothing Then
                    oParam(5) = New OracleParameter(":Ngay_huong_luong_cu", DBNull.Value)
                Else
                    oParam(5) = New OracleParameter(":Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If
                oParam(6) = New OracleParameter(":Bac_luong_moi", obj.Bac_luong_moi)
                oParam(7) = New OracleParameter(":He_so_luong_moi", obj.He_so_luong_moi)
                oParam(8) = New OracleParameter(":Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                oParam(9) = New OracleParameter(":So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    oParam(10) = New OracleParameter(":Ngay_huong_luong_moi", DBNull.Value)
                Else
                    oParam(10) = New OracleParameter(":Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If
                oParam(11) = New OracleParameter(":Ly_do_len_luong", obj.Ly_do_len_luong)
                oParam(12) = New OracleParameter(":Nam_xet", obj.Nam_xet)
                oParam(13) = New OracleParameter(":Thang_xet", obj.Thang_xet)
                oParam(14) = New OracleParameter(":Dot_xet", obj.Dot_xet)
                oParam(15) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                oParam(16) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                If obj.CreateDate = Nothing Then
                    oParam(17) = New OracleParameter(":CreateDate", DBNull.Value)
                Else
                    oParam(17) = New OracleParameter(":CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    oParam(18) = New OracleParameter(":ModifyDate", DBNull.Value)
                Else
                    oParam(18) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                End If
                oParam(19) = New OracleParameter(":Ghi_chu_len_luong", obj.Ghi_chu_len_luong)
                oParam(20) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    oParam(21) = New OracleParameter(":Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    oParam(21) = New OracleParameter(":Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If
                oParam(22) = New OracleParameter(":ID_quyet_dinh", obj.ID_quyet_dinh)
                oParam(23) = New OracleParameter(":Phan_tram_vuot_khung_moi", obj.Phan_tram_vuot_khung_moi)
                Return ExecuteSP("sp_hrLuongDaXet_Insert", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the whole object with no separate key argument. ID_can_bo goes first, and the
    ''' procedure works out which row to change from the values it receives. Sends 23 values (upper
    ''' bound 22).
    ''' </summary>
    Public Function Update_LuongDaXet(ByVal obj As LuongDaXet) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(22) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                oParam(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                oParam(2) = New SqlParameter("@Bac_luong_cu", obj.Bac_luong_cu)
                oParam(3) = New SqlParameter("@He_so_luong_cu", obj.He_so_luong_cu)
                oParam(4) = New SqlParameter("@Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                oParam(5) = New SqlParameter("@So_tien_luong_cu", obj.So_tien_luong_cu)
                If obj.Ngay_huong_luong_cu = Nothing Then
                    oParam(6) = New SqlParameter("@Ngay_huong_luong_cu", DBNull.Value)
                Else
                    oParam(6) = New SqlParameter("@Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If
                oParam(7) = New SqlParameter("@Bac_luong_moi", obj.Bac_luong_moi)
                oParam(8) = New SqlParameter("@He_so_luong_moi", obj.He_so_luong_moi)
                oParam(9) = New SqlParameter("@Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                oParam(10) = New SqlParameter("@So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    oParam(11) = New SqlParameter("@Ngay_huong_luong_moi", DBNull.Value)
                Else
                    oParam(11) = New SqlParameter("@Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If
                oParam(12) = New SqlParameter("@Ly_do_len_luong", obj.Ly_do_len_luong)
                oParam(13) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                oParam(14) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                oParam(15) = New SqlParameter("@Dot_xet", obj.Dot_xet)
                oParam(16) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                oParam(17) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' CreateDate is sent on update as well, under the same Nothing-to-NULL rule as
                ' ModifyDate.
                If obj.CreateDate = Nothing Then
                    oParam(18) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    oParam(18) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    oParam(19) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    oParam(19) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                oParam(20) = New SqlParameter("@Ghi_chu_len_luong", obj.Ghi_chu_len_luong)
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    oParam(21) = New SqlParameter("@Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    oParam(21) = New SqlParameter("@Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If
                oParam(22) = New SqlParameter("@ID_quyet_dinh", obj.ID_quyet_dinh)
                Return ExecuteSP("sp_hrLuongDaXet_Update", oParam)
            Else
                ' Same layout as the SQL branch above with colon-prefixed names; both branches
                ' must stay in step.
                Dim oParam(22) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oParam(1) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                oParam(2) = New OracleParameter(":Bac_luong_cu", obj.Bac_luong_cu)
                oParam(3) = New OracleParameter(":He_so_luong_cu", obj.He_so_luong_cu)
                oParam(4) = New OracleParameter(":Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                oParam(5) = New OracleParameter(":So_tien_luong_cu", obj.So_tien_luong_cu)
                If obj.Ngay_huong_luong_cu = Nothing Then
                    oParam(6) = New OracleParameter(":Ngay_huong_luong_cu", DBNull.Value)
                Else
                    oParam(6) = New OracleParameter(":Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If
                oParam(7) = New OracleParameter(":Bac_luong_moi", obj.Bac_luong_moi)
                oParam(8) = New OracleParameter(":He_so_luong_moi", obj.He_so_luong_moi)
                oParam(9) = New OracleParameter(":Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                oParam(10) = New OracleParameter(":So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    oParam(11) = New OracleParameter(":Ngay_huong_luong_moi", DBNull.Value)
                Else
                    oParam(11) = New OracleParameter(":Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If
                oParam(12) = New OracleParameter(":Ly_do_len_luong", obj.Ly_do_len_luong)
                oParam(13) = New OracleParameter(":Nam_xet", obj.Nam_xet)
                oParam(14) = New OracleParameter(":Thang_xet", obj.Thang_xet)
                oParam(15) = New OracleParameter(":Dot_xet", obj.Dot_xet)
                oParam(16) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                oParam(17) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                If obj.CreateDate = Nothing Then
                    oParam(18) = New OracleParameter(":CreateDate", DBNull.Value)
                Else
                    oParam(18) = New OracleParameter(":CreateDate", obj.CreateDate)
                End If
                If obj.ModifyDate = Nothing Then
                    oParam(19) = New OracleParameter(":ModifyDate", DBNull.Value)
                Else
                    oParam(19) = New OracleParameter(":ModifyDate", obj.ModifyDate)
                End If
                oParam(20) = New OracleParameter(":Ghi_chu_len_luong", obj.Ghi_chu_len_luong)
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    oParam(21) = New OracleParameter(":Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    oParam(21) = New OracleParameter(":Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If
                oParam(22) = New OracleParameter(":ID_quyet_dinh", obj.ID_quyet_dinh)
                Return ExecuteSP("sp_hrLuongDaXet_Update", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Identifies the row by the pair ID_can_bo and ID_ngach_luong, so this call does not name
    ''' other rows with the same ID_can_bo. ExecuteSP's Integer is returned unchanged.
    ''' </summary>
    Public Function Delete_LuongDaXet(ByVal ID_can_bo As Integer, ByVal ID_ngach_luong As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(1) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                oParam(1) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                Return ExecuteSP("sp_hrLuongDaXet_Delete", oParam)
            Else
                Dim oParam(1) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                oParam(1) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                Return ExecuteSP("sp_hrLuongDaXet_Delete", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the check procedure yields one or more rows for key values taken from obj,
    ''' and False for zero rows.
    ''' </summary>
    Public Function CheckExist_LuongDaXet(ByVal obj As LuongDaXet) As Boolean
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(2) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                oParam(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)

                oParam(2) = New SqlParameter("@Bac_luong_cu", obj.Bac_luong_cu)
                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrLuongDaXet_CheckExist", oParam)

                If oDataTable.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim oParam(1) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oParam(1) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)

                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrLuongDaXet_CheckExist", oParam)

                If oDataTable.Rows.Count > 0 Then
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
