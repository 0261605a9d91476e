' Reads and writes DaoTaoBoiDuong records through sp_hrDaoTaoBoiDuong_* stored procedures. Each
' method builds its parameter array for the back end chosen by gDBType: SqlClient with @ names for
' SQLServer, or OracleClient with colon names for any other value. Lookups return DataTables from
' UDB.SelectTableSP, the CheckExist methods reduce such a table to a Boolean by its row count, and
' writes return the integer from UDB.ExecuteSP. Besides load, insert, update and delete keyed by
' ID_boi_duong, two methods work on the pair ID_can_bo and ID_loai_van_bang_boi_duong with no
' record ID. The class keeps no state between calls.
Imports GarviLin.Entity
Imports System.Data
Imports GarviLin.Machine

Public Class DaoTaoBoiDuong_DAL
#Region "Methods"
    ''' <summary>
    ''' Loads one record by ID_boi_duong. Both branches call the same procedure and differ only in
    ''' parameter class and name prefix.
    ''' </summary>
    Public Function Load_DaoTaoBoiDuong(ByVal ID_boi_duong As Integer) As DataTable
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                ' The @ name must match the SQL Server procedure's parameter. The Oracle branch
                ' below uses the same name with a colon instead.
                arrParam(0) = New SqlClient.SqlParameter("@ID_boi_duong", ID_boi_duong)
                Return UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Load", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_boi_duong", ID_boi_duong)
                Return UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Load", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lấy danh sách đào tạo bồi dưỡng của cán bộ
    ''' </summary>
    ''' <param name="ID_can_bo">ID của cán bộ</param>
    Public Function Load_DaoTaoBoiDuong_List(ByVal ID_can_bo As Integer) As DataTable
        ' Keyed by ID_can_bo, so the table holds every row the procedure matches for that value,
        ' possibly none.
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Load_List", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Load_List", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lấy danh sách đào tạo bồi dưỡng của cán bộ
    ''' </summary>
    Public Function Load_DaoTaoBoiDuong_List_All() As DataTable
        Try
            ' Unlike the per-ID_can_bo list above, this calls its own _Load_List_All procedure
            ' with no parameters, so no gDBType branch is needed.
            Return UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends obj's fields for a new record. No ID_boi_duong is passed, and each field goes as it
    ''' stands on obj, with no DBNull substitution. The integer returned is whatever UDB.ExecuteSP
    ''' reports.
    ''' </summary>
    Public Function Insert_DaoTaoBoiDuong(ByVal obj As GarviLin.Entity.Entity.DaoTaoBoiDuong) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 11 gives twelve slots, 0 through 11. Xep_loai_boi_duong, ID_loai_boi_duong
                ' and Ten_loai_van_bang come after the two user names at indexes 9 to 11, so a new
                ' field must take the next free index and the bound must grow with it.
                Dim arrParam(11) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                arrParam(1) = New SqlClient.SqlParameter("@Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(2) = New SqlClient.SqlParameter("@Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(3) = New SqlClient.SqlParameter("@Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(4) = New SqlClient.SqlParameter("@ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(5) = New SqlClient.SqlParameter("@Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(6) = New SqlClient.SqlParameter("@Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(7) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                arrParam(8) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                arrParam(9) = New SqlClient.SqlParameter("@Xep_loai_boi_duong", obj.Xep_loai_boi_duong)
                arrParam(10) = New SqlClient.SqlParameter("@ID_loai_boi_duong", obj.ID_loai_boi_duong)
                arrParam(11) = New SqlClient.SqlParameter("@Ten_loai_van_bang", obj.Ten_loai_van_bang)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Insert", arrParam)
            Else
                ' Same twelve fields in the same index order as the SQL Server branch, under
                ' colon-prefixed names.
                Dim arrParam(11) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrParam(1) = New OracleClient.OracleParameter(":Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(2) = New OracleClient.OracleParameter(":Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(3) = New OracleClient.OracleParameter(":Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(4) = New OracleClient.OracleParameter(":ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(5) = New OracleClient.OracleParameter(":Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(6) = New OracleClient.OracleParameter(":Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                arrParam(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arrParam(9) = New OracleClient.OracleParameter(":Xep_loai_boi_duong", obj.Xep_loai_boi_duong)
                arrParam(10) = New OracleClient.OracleParameter(":ID_loai_boi_duong", obj.ID_loai_boi_duong)
                arrParam(11) = New OracleClient.OracleParameter(":Ten_loai_van_bang", obj.Ten_loai_van_bang)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Insert", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the record named by ID_boi_duong, which comes as a separate argument placed at
    ''' index 0. The twelve Insert fields follow, each shifted up by one, so bound 12 gives thirteen
    ''' slots. For example, Ten_loai_van_bang moves from index 11 in Insert to index 12 here.
    ''' </summary>
    Public Function Update_DaoTaoBoiDuong(ByVal obj As GarviLin.Entity.Entity.DaoTaoBoiDuong, _
                                          ByVal ID_boi_duong As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(12) As SqlClient.SqlParameter
                ' The key must stay at index 0. Every field index below assumes that position.
                arrParam(0) = New SqlClient.SqlParameter("@ID_boi_duong", ID_boi_duong)
                arrParam(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                arrParam(2) = New SqlClient.SqlParameter("@Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(3) = New SqlClient.SqlParameter("@Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(4) = New SqlClient.SqlParameter("@Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(5) = New SqlClient.SqlParameter("@ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(6) = New SqlClient.SqlParameter("@Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(7) = New SqlClient.SqlParameter("@Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                arrParam(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                arrParam(10) = New SqlClient.SqlParameter("@Xep_loai_boi_duong", obj.Xep_loai_boi_duong)
                arrParam(11) = New SqlClient.SqlParameter("@ID_loai_boi_duong", obj.ID_loai_boi_duong)
                arrParam(12) = New SqlClient.SqlParameter("@Ten_loai_van_bang", obj.Ten_loai_van_bang)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Update", arrParam)
            Else
                Dim arrParam(12) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_boi_duong", ID_boi_duong)
                arrParam(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrParam(2) = New OracleClient.OracleParameter(":Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(3) = New OracleClient.OracleParameter(":Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(4) = New OracleClient.OracleParameter(":Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(5) = New OracleClient.OracleParameter(":ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(6) = New OracleClient.OracleParameter(":Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(7) = New OracleClient.OracleParameter(":Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(8) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                arrParam(9) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arrParam(10) = New OracleClient.OracleParameter(":Xep_loai_boi_duong", obj.Xep_loai_boi_duong)
                arrParam(11) = New OracleClient.OracleParameter(":ID_loai_boi_duong", obj.ID_loai_boi_duong)
                arrParam(12) = New OracleClient.OracleParameter(":Ten_loai_van_bang", obj.Ten_loai_van_bang)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Update", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Updates without any ID_boi_duong. It sends only Insert's first nine fields, ID_can_bo
    ''' through ModifyUserName, and leaves out Xep_loai_boi_duong, ID_loai_boi_duong and
    ''' Ten_loai_van_bang. Which rows change is left to the procedure, given the ID_can_bo and
    ''' ID_loai_van_bang_boi_duong values among those fields.
    ''' </summary>
    Public Function Update_TheoLoaiVanBang_DaoTaoBoiDuong(ByVal obj As GarviLin.Entity.Entity.DaoTaoBoiDuong) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 8 gives nine slots, whose indexes 0 to 8 match Insert's one for one.
                Dim arrParam(8) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                arrParam(1) = New SqlClient.SqlParameter("@Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(2) = New SqlClient.SqlParameter("@Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(3) = New SqlClient.SqlParameter("@Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(4) = New SqlClient.SqlParameter("@ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(5) = New SqlClient.SqlParameter("@Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(6) = New SqlClient.SqlParameter("@Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(7) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                arrParam(8) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' This procedure name has an underscore between TheoLoaiVanBang and BoiDuong but
                ' none after Theo, unlike the CheckExist procedure further down. Each name must
                ' match the database exactly as written.
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_TheoLoaiVanBang_BoiDuong_Update", arrParam)
            Else
                ' Same nine fields and order as the SQL Server branch, under colon-prefixed names.
                Dim arrParam(8) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrParam(1) = New OracleClient.OracleParameter(":Tu_thang_nam_boi_duong", obj.Tu_thang_nam_boi_duong)
                arrParam(2) = New OracleClient.OracleParameter(":Den_thang_nam_boi_duong", obj.Den_thang_nam_boi_duong)
                arrParam(3) = New OracleClient.OracleParameter(":Ten_don_vi_boi_duong", obj.Ten_don_vi_boi_duong)
                arrParam(4) = New OracleClient.OracleParameter(":ID_loai_van_bang_boi_duong", obj.ID_loai_van_bang_boi_duong)
                arrParam(5) = New OracleClient.OracleParameter(":Nguon_kinh_phi_boi_duong", obj.Nguon_kinh_phi_boi_duong)
                arrParam(6) = New OracleClient.OracleParameter(":Ghi_chu_boi_duong", obj.Ghi_chu_boi_duong)
                arrParam(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                arrParam(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_TheoLoaiVanBang_BoiDuong_Update", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by ID_boi_duong and returns UDB.ExecuteSP's integer unchanged.
    ''' </summary>
    Public Function Delete_DaoTaoBoiDuong(ByVal ID_boi_duong As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_boi_duong", ID_boi_duong)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Delete", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_boi_duong", ID_boi_duong)
                Return UDB.ExecuteSP("sp_hrDaoTaoBoiDuong_Delete", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only Rows.Count is compared with 0, so zero rows gives False and any positive count gives
    ''' True. For example, 2 rows still yields True, and the row contents are never read.
    ''' </summary>
    Public Function CheckExist_DaoTaoBoiDuong(ByVal ID_boi_duong As Integer) As Boolean
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_boi_duong", ID_boi_duong)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_CheckExist", arrParam)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_boi_duong", ID_boi_duong)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_CheckExist", arrParam)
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
    ''' Asks whether rows exist for the pair of ID_loai_van_bang_boi_duong and ID_can_bo. These are
    ''' the same two values that Update_TheoLoaiVanBang_DaoTaoBoiDuong carries inside obj. The
    ''' answer comes from the row count of the procedure's table, as in CheckExist_DaoTaoBoiDuong.
    ''' </summary>
    Public Function CheckExist_Theo_LoaiVanBang_DaoTaoBoiDuong(ByVal ID_loai_van_bang_boi_duong As Integer,
                                                               ByVal ID_can_bo As Integer) As Boolean
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 1 gives two slots, filled in the same order as the method's arguments.
                Dim arrParam(1) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_loai_van_bang_boi_duong", ID_loai_van_bang_boi_duong)
                arrParam(1) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Dim dt As DataTable
                ' The procedure name here spells Theo_LoaiVanBang with an underscore after Theo,
                ' unlike the update procedure above.
                dt = UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Theo_LoaiVanBang_BoiDuong_CheckExist", arrParam)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Same two values and order as the SQL Server branch, under colon-prefixed names.
                Dim arrParam(1) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_loai_van_bang_boi_duong", ID_loai_van_bang_boi_duong)
                arrParam(1) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaoTaoBoiDuong_Theo_LoaiVanBang_BoiDuong_CheckExist", arrParam)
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
#End Region
End Class
