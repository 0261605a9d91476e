' Wraps the sp_hrQuanHeGiaDinh_* stored procedures that load, insert, update, delete and check
' QuanHeGiaDinh rows. Each method reads the global gDBType on every call. A value of 0 builds
' SqlParameter objects with "@" names; any other value builds OracleParameter objects with ":"
' names. The array then goes to UDB.SelectTableSP for reads or UDB.ExecuteSP for writes, under the
' same procedure name in both branches. Callers get a DataTable, an Integer passed straight
' through from UDB, or a Boolean derived from a row count, and any exception is rethrown to them.
Imports GarviLin.Entity.Entity
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine

''' <summary>
''' Declares no fields, so instances carry no state between calls and each method builds its
''' parameter array from scratch.
''' </summary>
Public Class QuanHeGiaDinh_DAL

    ''' <summary>
    ''' Returns the rows the load procedure yields for one ID_can_bo; the branch below changes only
    ''' the parameter class and name prefix, not the procedure.
    ''' </summary>
    Public Function Load_QuanHeGiaDinh(ByVal ID_can_bo As Integer) As DataTable

        Try

            ' Only the exact value 0 selects the SqlClient path; 1, 2 or any other value falls
            ' through to the Oracle path.
            If gDBType = 0 Then

                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrQuanHeGiaDinh_Load", p)
            Else

                Dim p(0) As OracleParameter
                ' Uses a colon prefix where the SQL branch uses "@", so the procedure's Oracle
                ' argument must be bound under the name ID_can_bo.
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrQuanHeGiaDinh_Load", p)
            End If

        Catch ex As Exception
            ' Passes the caught exception on to the caller unchanged in type, so callers see the
            ' same error UDB raised.
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sends no parameter array, so no branch on gDBType is needed and both database types call
    ''' sp_QuanHeGiaDinh_Load_List identically.
    ''' </summary>
    Public Function Load_QuanHeGiaDinh_List() As DataTable

        Try
            Return UDB.SelectTableSP("sp_QuanHeGiaDinh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Inserts one row from obj and returns UDB.ExecuteSP's Integer. No ID_quan_he_gia_dinh is
    ''' sent, so the key comes from the procedure side, not from obj.
    ''' </summary>
    Public Function Insert_QuanHeGiaDinh(ByVal obj As QuanHeGiaDinh) As Integer

        Try
            If gDBType = 0 Then

                ' A VB array declared with upper bound 11 has 12 slots, indexes 0 to 11, matching
                ' the twelve assignments below; adding a field means raising the bound as well.
                Dim p(11) As SqlParameter

                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(2) = New SqlParameter("@Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(3) = New SqlParameter("@ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(4) = New SqlParameter("@ID_quan_he", obj.ID_quan_he)
                p(5) = New SqlParameter("@Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(6) = New SqlParameter("@Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(7) = New SqlParameter("@Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                ' Passes La_nguoi_phu_thuoc as whatever type the entity property holds, so its
                ' parameter type is inferred from that value.
                p(8) = New SqlParameter("@La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(9) = New SqlParameter("@Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                ' Sends both CreateUserName and ModifyUserName on insert, so the entity must have
                ' both set before this call.
                p(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)


                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Insert", p)
            Else

                ' Mirrors the SQL list in the same order and count; any field added to one branch
                ' must be added to the other.
                Dim p(11) As OracleParameter

                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(2) = New OracleParameter(":Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(3) = New OracleParameter(":ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(4) = New OracleParameter(":ID_quan_he", obj.ID_quan_he)
                p(5) = New OracleParameter(":Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(6) = New OracleParameter(":Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(7) = New OracleParameter(":Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                p(8) = New OracleParameter(":La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(9) = New OracleParameter(":Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                p(10) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                p(11) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)


                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Insert", p)
            End If


        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Takes the row key from the separate ID_quan_he_gia_dinh argument rather than from obj, so a
    ''' caller can update a row whose entity lacks its key.
    ''' </summary>
    Public Function Update_QuanHeGiaDinh(ByVal obj As QuanHeGiaDinh, ByVal ID_quan_he_gia_dinh As Integer) As Integer

        Try
            If gDBType = 0 Then

                ' Bound 12 gives 13 slots: the key at index 0, then the insert's twelve fields,
                ' each shifted up by one index.
                Dim p(12) As SqlParameter
                p(0) = New SqlParameter("@ID_quan_he_gia_dinh", ID_quan_he_gia_dinh)
                p(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(2) = New SqlParameter("@Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(3) = New SqlParameter("@Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(4) = New SqlParameter("@ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(5) = New SqlParameter("@ID_quan_he", obj.ID_quan_he)
                p(6) = New SqlParameter("@Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(7) = New SqlParameter("@Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(8) = New SqlParameter("@Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                p(9) = New SqlParameter("@La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(10) = New SqlParameter("@Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                p(11) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(12) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)


                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Update", p)
            Else

                Dim p(12) As OracleParameter
                ' Sends the key from the method argument, matching the SQL branch, so both
                ' database types update the same row for the same call.
                p(0) = New OracleParameter(":ID_quan_he_gia_dinh", ID_quan_he_gia_dinh)
                p(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(2) = New OracleParameter(":Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(3) = New OracleParameter(":Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(4) = New OracleParameter(":ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(5) = New OracleParameter(":ID_quan_he", obj.ID_quan_he)
                p(6) = New OracleParameter(":Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(7) = New OracleParameter(":Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(8) = New OracleParameter(":Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                p(9) = New OracleParameter(":La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(10) = New OracleParameter(":Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                p(11) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                p(12) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)


                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Update", p)
            End If


        Catch ex As Exception
            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Uses the same thirteen-value layout as Update_QuanHeGiaDinh but reads the key from
    ''' obj.ID_quan_he_gia_dinh and calls a separate import procedure.
    ''' </summary>
    Public Function Update_QuanHeGiaDinh_Import_Data(ByVal obj As QuanHeGiaDinh) As Integer

        Try
            If gDBType = 0 Then

                Dim p(12) As SqlParameter
                ' Here the key is taken from the entity, so obj.ID_quan_he_gia_dinh must already
                ' be filled in before this call.
                p(0) = New SqlParameter("@ID_quan_he_gia_dinh", obj.ID_quan_he_gia_dinh)
                p(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(2) = New SqlParameter("@Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(3) = New SqlParameter("@Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(4) = New SqlParameter("@ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(5) = New SqlParameter("@ID_quan_he", obj.ID_quan_he)
                p(6) = New SqlParameter("@Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(7) = New SqlParameter("@Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(8) = New SqlParameter("@Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                p(9) = New SqlParameter("@La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(10) = New SqlParameter("@Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                p(11) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                p(12) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)


                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Update_Import_Data", p)
            Else

                Dim p(12) As OracleParameter
                p(0) = New OracleParameter(":ID_quan_he_gia_dinh", obj.ID_quan_he_gia_dinh)
                p(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(2) = New OracleParameter(":Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)
                p(3) = New OracleParameter(":Nam_sinh_gia_dinh", obj.Nam_sinh_gia_dinh)
                p(4) = New OracleParameter(":ID_gioi_tinh_gia_dinh", obj.ID_gioi_tinh_gia_dinh)
                p(5) = New OracleParameter(":ID_quan_he", obj.ID_quan_he)
                p(6) = New OracleParameter(":Nghe_nghiep_gia_dinh", obj.Nghe_nghiep_gia_dinh)
                p(7) = New OracleParameter(":Noi_lam_viec_gia_dinh", obj.Noi_lam_viec_gia_dinh)
                p(8) = New OracleParameter(":Noi_o_hien_nay_gia_dinh", obj.Noi_o_hien_nay_gia_dinh)
                p(9) = New OracleParameter(":La_nguoi_phu_thuoc", obj.La_nguoi_phu_thuoc)
                p(10) = New OracleParameter(":Ghi_chu_gia_dinh", obj.Ghi_chu_gia_dinh)
                p(11) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                p(12) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Update_Import_Data", p)
            End If


        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Deletes by key alone and returns UDB.ExecuteSP's Integer without inspecting it.
    ''' </summary>
    Public Function Delete_QuanHeGiaDinh(ByVal ID_quan_he_gia_dinh As Integer) As Integer

        Try
            If gDBType = 0 Then

                Dim p(0) As SqlParameter

                p(0) = New SqlParameter("@ID_quan_he_gia_dinh", ID_quan_he_gia_dinh)

                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Delete", p)
            Else

                Dim p(0) As OracleParameter

                p(0) = New OracleParameter(":ID_quan_he_gia_dinh", ID_quan_he_gia_dinh)

                Return UDB.ExecuteSP("sp_hrQuanHeGiaDinh_Delete", p)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Asks the CheckExist procedure for rows matching one key and converts the result into a
    ''' Boolean.
    ''' </summary>
    Public Function CheckExist_QuanHeGiaDinh(ByVal ID_quan_he_gia_dinh As Integer) As Boolean

        Try
            If gDBType = 0 Then

                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_quan_he_gia_dinh", ID_quan_he_gia_dinh)

                Dim dt As DataTable = UDB.SelectTableSP("sp_hrQuanHeGiaDinh_CheckExist", p)

                ' Counts rows rather than reading a column, so any row means the key exists: one
                ' or more rows give True, zero rows give False.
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
    ''' Checks for an existing row by three values only: ID_can_bo, ID_quan_he and Ho_ten_gia_dinh.
    ''' The other entity fields play no part in the check.
    ''' </summary>
    Public Function CheckExist_QuanHeGiaDinh_Import_Data(ByVal obj As QuanHeGiaDinh) As Boolean

        Try
            If gDBType = 0 Then

                Dim p(2) As SqlParameter

                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_quan_he", obj.ID_quan_he)
                p(2) = New SqlParameter("@Ho_ten_gia_dinh", obj.Ho_ten_gia_dinh)

                ' Sends the three values to a separate import-check procedure; how that procedure
                ' matches them is decided on the database side.
                Dim dt As DataTable = UDB.SelectTableSP("sp_hrQuanHeGiaDinh_CheckExist_Import_Data", p)

                ' Returns True when at least one row comes back. For example, two matching rows
                ' give a count of 2, which is greater than 0, so the result is True.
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
