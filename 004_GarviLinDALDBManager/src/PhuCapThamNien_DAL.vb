Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
''' <summary>
''' Data-access class for PhuCapThamNien rows, shaped like the QuaTrinh class: it has no fields, and
''' each method builds a parameter array for UDB.SelectTableSP or UDB.ExecuteSP and rethrows any
''' exception. Writes and the existence check branch on gDBType into SqlClient "@" parameters for
''' SQLSERVER or OracleClient ":" parameters otherwise, while the two loads build SqlClient
''' parameters only. It also offers a delete keyed by ID_can_bo alongside the delete by row ID.
''' </summary>
Public Class PhuCapThamNien_DAL
    ''' <summary>
    ''' Returns the rows sp_hrPhuCapThamNien_Load yields for one ID_can_bo.
    ''' </summary>
    Public Function Load_PhuCapThamNien(ByVal ID_can_bo As Integer) As DataTable
        Try
            Dim cmd(0) As SqlClient.SqlParameter
            cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
            Return UDB.SelectTableSP("sp_hrPhuCapThamNien_Load", cmd)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Passes no parameters, so sp_hrPhuCapThamNien_Load_List alone decides which rows come back.
    ''' </summary>
    Public Function Load_PhuCapThamNien_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrPhuCapThamNien_Load_List")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Inserts a PhuCapThamNien object. Both paths build nine parameters (cmd(8)) in the same
    ''' order, and neither sends ID_phu_cap_tham_nien.
    ''' </summary>
    Public Function Insert_PhuCapThamNien(ByVal obj As PhuCapThamNien) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(8) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                cmd(1) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                cmd(2) = New SqlClient.SqlParameter("@He_so_phu_cap_tham_nien", obj.He_so_phu_cap_tham_nien)
                ' A Ngay_huong value equal to Nothing, the type's default, is sent as DBNull, so
                ' the column receives null instead of that default value.
                If obj.Ngay_huong_phu_cap_tham_nien <> Nothing Then
                    cmd(3) = New SqlClient.SqlParameter("@Ngay_huong_phu_cap_tham_nien", obj.Ngay_huong_phu_cap_tham_nien)
                Else
                    cmd(3) = New SqlClient.SqlParameter("@Ngay_huong_phu_cap_tham_nien", System.DBNull.Value)
                End If
                cmd(4) = New SqlClient.SqlParameter("@So_tien_phu_cap_tham_nien", obj.So_tien_phu_cap_tham_nien)
                cmd(5) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                cmd(6) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' CreateDate and ModifyDate are tested separately, so one can go as DBNull while
                ' the other carries a date.
                If obj.CreateDate = Nothing Then
                    cmd(7) = New SqlClient.SqlParameter("@CreateDate", System.DBNull.Value)
                Else
                    cmd(7) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If obj.ModifyDate = Nothing Then
                    cmd(8) = New SqlClient.SqlParameter("@ModifyDate", System.DBNull.Value)
                Else
                    cmd(8) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Insert", cmd)
            Else
                ' The Oracle path passes every value unchanged, including default dates, with no
                ' DBNull mapping.
                Dim cmd(8) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                cmd(1) = New OracleClient.OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                cmd(2) = New OracleClient.OracleParameter(":He_so_phu_cap_tham_nien", obj.He_so_phu_cap_tham_nien)
                cmd(3) = New OracleClient.OracleParameter(":Ngay_huong_phu_cap_tham_nien", obj.Ngay_huong_phu_cap_tham_nien)
                cmd(4) = New OracleClient.OracleParameter(":So_tien_phu_cap_tham_nien", obj.So_tien_phu_cap_tham_nien)
                cmd(5) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                cmd(6) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                cmd(7) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                cmd(8) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)

                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Insert", cmd)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Updates the row keyed by ID_phu_cap_tham_nien. That ID is prepended, giving ten parameters
    ''' (cmd(9)) on both paths.
    ''' </summary>
    Public Function Update_PhuCapThamNien(ByVal obj As PhuCapThamNien) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(9) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phu_cap_tham_nien", obj.ID_phu_cap_tham_nien)
                cmd(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                cmd(2) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                cmd(3) = New SqlClient.SqlParameter("@He_so_phu_cap_tham_nien", obj.He_so_phu_cap_tham_nien)
                ' Same rule as in the insert: a default date is sent as DBNull.
                If obj.Ngay_huong_phu_cap_tham_nien <> Nothing Then
                    cmd(4) = New SqlClient.SqlParameter("@Ngay_huong_phu_cap_tham_nien", obj.Ngay_huong_phu_cap_tham_nien)
                Else
                    cmd(4) = New SqlClient.SqlParameter("@Ngay_huong_phu_cap_tham_nien", System.DBNull.Value)
                End If
                cmd(5) = New SqlClient.SqlParameter("@So_tien_phu_cap_tham_nien", obj.So_tien_phu_cap_tham_nien)
                cmd(6) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                cmd(7) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' Unlike the SQL Server update in PhuCapThamNienQuaTrinh_DAL, this path sends the
                ' object's own audit dates and maps default ones to DBNull, rather than
                ' substituting today's date.
                If obj.CreateDate = Nothing Then
                    cmd(8) = New SqlClient.SqlParameter("@CreateDate", System.DBNull.Value)
                Else
                    cmd(8) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If obj.ModifyDate = Nothing Then
                    cmd(9) = New SqlClient.SqlParameter("@ModifyDate", System.DBNull.Value)
                Else
                    cmd(9) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                End If

                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Update", cmd)
            Else
                ' The Oracle path again sends the object's values unchanged, with no DBNull
                ' mapping.
                Dim cmd(9) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien", obj.ID_phu_cap_tham_nien)
                cmd(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                cmd(2) = New OracleClient.OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                cmd(3) = New OracleClient.OracleParameter(":He_so_phu_cap_tham_nien", obj.He_so_phu_cap_tham_nien)
                cmd(4) = New OracleClient.OracleParameter(":Ngay_huong_phu_cap_tham_nien", obj.Ngay_huong_phu_cap_tham_nien)
                cmd(5) = New OracleClient.OracleParameter(":So_tien_phu_cap_tham_nien", obj.So_tien_phu_cap_tham_nien)
                cmd(6) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                cmd(7) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                cmd(8) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                cmd(9) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)

                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Update", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Removes a single row by ID_phu_cap_tham_nien.
    ''' </summary>
    Public Function Delete_PhuCapThamNien(ByVal ID_phu_cap_tham_nien As Integer) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(0) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phu_cap_tham_nien", ID_phu_cap_tham_nien)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Delete", cmd)
            Else
                Dim cmd(0) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien", ID_phu_cap_tham_nien)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_Delete", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID_can_bo instead of row ID, through the separate procedure
    ''' sp_hrPhuCapThamNien_TheoCanBo_Delete; how many rows go is left to that procedure.
    ''' </summary>
    Public Function Delete_PhuCapThamNien_TheoCanBo(ByVal ID_can_bo As Integer) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(0) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_TheoCanBo_Delete", cmd)
            Else
                Dim cmd(0) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNien_TheoCanBo_Delete", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Checks by row ID. Both paths call the same procedure and read only how many rows it returns.
    ''' </summary>
    Public Function CheckExist_PhuCapThamNien(ByVal ID_phu_cap_tham_nien As Integer) As Boolean
        Try
            If gDBType = clsSystem.DBType.SQLSERVER Then
                Dim p(0) As SqlClient.SqlParameter
                p(0) = New SqlClient.SqlParameter("@ID_phu_cap_tham_nien", ID_phu_cap_tham_nien)
                ' This empty table is overwritten by the result of SelectTableSP on the next line.
                Dim dt As New DataTable
                dt = UDB.SelectTableSP("sp_hrPhuCapThamNien_CheckExist", p)
                ' One or more rows returns True here; zero rows falls through to False.
                If (dt.Rows.Count > 0) Then Return True
                Return False
            Else
                Dim p(0) As OracleClient.OracleParameter
                p(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien", ID_phu_cap_tham_nien)
                Dim dt As New DataTable
                dt = UDB.SelectTableSP("sp_hrPhuCapThamNien_CheckExist", p)
                If (dt.Rows.Count > 0) Then Return True
                Return False
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
