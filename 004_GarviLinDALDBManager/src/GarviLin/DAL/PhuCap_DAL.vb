Imports GarviLin.DAL.DBManager
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity

Namespace Global.GarviLin.DAL
    Namespace DBManager

        ''' <summary>
        ''' Allowance records for one employee. Each method follows the same provider switch as the
        ''' salary-history class: "@" names for SQL Server and ":" names for Oracle, with one
        ''' procedure name per operation.
        ''' </summary>
        Public Class PhuCap_DAL

            ''' <summary>
            ''' Returns the allowance rows for one employee.
            ''' </summary>
            Public Function Load_PhuCap(ByVal ID_can_bo As Integer) As DataTable
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(0) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                        Return UDB.SelectTableSP("sp_hrPhuCap_Load", parameter)
                    Else
                        Dim parameter(0) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                        Return UDB.SelectTableSP("sp_hrPhuCap_Load", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Takes no parameters, so the same call is used for both database types.
            ''' </summary>
            Public Function Load_PhuCap_List() As DataTable
                Try
                    Return UDB.SelectTableSP("sp_hrPhuCap_Load_List")
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Adds one allowance for the employee in obj and returns the Integer from
            ''' UDB.ExecuteSP unchanged.
            ''' </summary>
            Public Function Insert_PhuCap(ByVal obj As Entity.Entity.PhuCap) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' Seven slots (0 to 6). The SQL Server insert sends the amount and
                        ' CreateUserName but no ModifyUserName.
                        Dim parameter(6) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        parameter(1) = New SqlParameter("@ID_loai_phu_cap", obj.ID_loai_phu_cap)
                        parameter(2) = New SqlParameter("@He_so_phu_cap", obj.He_so_phu_cap)
                        parameter(3) = New SqlParameter("@Phan_tram_huong_phu_cap", obj.Phan_tram_huong_phu_cap)
                        parameter(4) = New SqlParameter("@So_tien_phu_cap", obj.So_tien_phu_cap)
                        ' A default Date is below the SQL Server datetime minimum of 1753, so it
                        ' is sent as DBNull and stored as NULL.
                        If obj.Ngay_huong_phu_cap = Nothing Then
                            parameter(5) = New SqlParameter("@Ngay_huong_phu_cap", DBNull.Value)
                        Else
                            parameter(5) = New SqlParameter("@Ngay_huong_phu_cap", obj.Ngay_huong_phu_cap)
                        End If
                        parameter(6) = New SqlParameter("@CreateUserName", obj.CreateUserName)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Insert", parameter)
                    Else
                        ' Six slots (0 to 5), all filled. The Oracle call sends no amount.
                        Dim parameter(5) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        parameter(1) = New OracleParameter(":ID_loai_phu_cap", obj.ID_loai_phu_cap)
                        parameter(2) = New OracleParameter(":He_so_phu_cap", obj.He_so_phu_cap)
                        parameter(3) = New OracleParameter(":Phan_tram_huong_phu_cap", obj.Phan_tram_huong_phu_cap)
                        ' The Oracle branch binds the start date as it is, with no DBNull
                        ' substitution.
                        parameter(4) = New OracleParameter(":Ngay_huong_phu_cap", obj.Ngay_huong_phu_cap)
                        parameter(5) = New OracleParameter(":CreateUserName", obj.CreateUserName)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Insert", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' No allowance id is sent. The call carries ID_can_bo and ID_loai_phu_cap as its only
            ''' identifying values, together with the new figures.
            ''' </summary>
            Public Function Update_PhuCap(ByVal obj As Entity.Entity.PhuCap) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' Seven slots (0 to 6). This matches the insert except that ModifyUserName
                        ' replaces CreateUserName in the last position.
                        Dim parameter(6) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        parameter(1) = New SqlParameter("@ID_loai_phu_cap", obj.ID_loai_phu_cap)
                        parameter(2) = New SqlParameter("@He_so_phu_cap", obj.He_so_phu_cap)
                        parameter(3) = New SqlParameter("@Phan_tram_huong_phu_cap", obj.Phan_tram_huong_phu_cap)
                        parameter(4) = New SqlParameter("@So_tien_phu_cap", obj.So_tien_phu_cap)
                        If obj.Ngay_huong_phu_cap = Nothing Then
                            parameter(5) = New SqlParameter("@Ngay_huong_phu_cap", DBNull.Value)
                        Else
                            parameter(5) = New SqlParameter("@Ngay_huong_phu_cap", obj.Ngay_huong_phu_cap)
                        End If
                        parameter(6) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Update", parameter)
                    Else
                        ' Nine Oracle slots (0 to 8), all filled. Both user names and both dates
                        ' are passed from obj.
                        Dim parameter(8) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        parameter(1) = New OracleParameter(":ID_loai_phu_cap", obj.ID_loai_phu_cap)
                        parameter(2) = New OracleParameter(":He_so_phu_cap", obj.He_so_phu_cap)
                        parameter(3) = New OracleParameter(":Phan_tram_huong_phu_cap", obj.Phan_tram_huong_phu_cap)
                        parameter(4) = New OracleParameter(":Ngay_huong_phu_cap", obj.Ngay_huong_phu_cap)
                        parameter(5) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                        parameter(6) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                        parameter(7) = New OracleParameter(":CreateDate", obj.CreateDate)
                        parameter(8) = New OracleParameter(":ModifyDate", obj.ModifyDate)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Update", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Removes one allowance by its own id; the employee is not part of the key here.
            ''' </summary>
            Public Function Delete_PhuCap(ByVal ID_phu_cap As Integer) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(0) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_phu_cap", ID_phu_cap)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Delete", parameter)
                    Else
                        Dim parameter(0) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_phu_cap", ID_phu_cap)

                        Return UDB.ExecuteSP("sp_hrPhuCap_Delete", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Checks for an allowance of the given type on the given employee. True means the
            ''' procedure returned at least one row.
            ''' </summary>
            Public Function CheckExist_PhuCap(ByVal ID_loai_phu_cap As Integer, ByVal ID_can_bo As Integer) As Boolean
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(1) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_loai_phu_cap", ID_loai_phu_cap)
                        parameter(1) = New SqlParameter("@ID_can_bo", ID_can_bo)

                        Dim table As DataTable = UDB.SelectTableSP("sp_hrPhuCap_CheckExist", parameter)

                        ' Only the row count is used. The returned columns are never read.
                        If table.Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Dim parameter(1) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_loai_phu_cap", ID_loai_phu_cap)
                        parameter(1) = New OracleParameter(":ID_can_bo", ID_can_bo)

                        Return UDB.SelectTableSP("sp_hrPhuCap_CheckExist", parameter).Rows.Count > 0
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
        End Class

    End Namespace
End Namespace
