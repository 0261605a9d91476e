Imports GarviLin.DAL.DBManager
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity

Namespace Global.GarviLin.DAL
    Namespace DBManager

        ''' <summary>
        ''' Salary-grade history records for one employee. Every method chooses SqlParameter or
        ''' OracleParameter from gDBType and calls a stored procedure of the same name on either
        ''' database. SQL Server names are prefixed with "@" and Oracle names with ":", so a renamed
        ''' parameter has to be changed in both branches and in both procedures.
        ''' </summary>
        Public Class LuongQuaTrinh_DAL

            ''' <summary>
            ''' Returns the history rows for one employee, as whatever DataTable the procedure
            ''' produces.
            ''' </summary>
            Public Function Load_LuongQuaTrinh(ByVal ID_can_bo As Integer) As DataTable
                Try
                    ' Any configured type other than MSSQL goes to the Oracle branch, so this test
                    ' is the only switch between the two providers.
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(0) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                        Return UDB.SelectTableSP("sp_hrLuongQuaTrinh_Load", parameter)
                    Else
                        Dim parameter(0) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                        Return UDB.SelectTableSP("sp_hrLuongQuaTrinh_Load", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Takes no parameters, so one call serves both database types and there is no provider
            ''' branch.
            ''' </summary>
            Public Function Load_LuongQuaTrinh_List() As DataTable
                Try
                    Return UDB.SelectTableSP("sp_LuongQuaTrinh_Load_List")
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Adds one history row for the employee in obj and passes back the Integer from
            ''' UDB.ExecuteSP unchanged.
            ''' </summary>
            Public Function Insert_LuongQuaTrinh(ByVal obj As Entity.Entity.LuongQuaTrinh) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' VB array bounds are upper indexes, so parameter(11) holds 12 slots, 0 to
                        ' 11. Adding a parameter means raising this bound as well as filling the
                        ' new index.
                        Dim parameter(11) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        ' A Date left at its VB default (Nothing, 1 Jan 0001) lies below the SQL
                        ' Server datetime range, which starts in 1753. It is sent as DBNull so the
                        ' column stores NULL instead of the provider raising an overflow.
                        If obj.Tu_ngay_luong_qua_trinh = Nothing Then
                            parameter(1) = New SqlParameter("@Tu_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(1) = New SqlParameter("@Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        End If
                        If obj.Den_ngay_luong_qua_trinh = Nothing Then
                            parameter(2) = New SqlParameter("@Den_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(2) = New SqlParameter("@Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        End If
                        parameter(3) = New SqlParameter("@ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(4) = New SqlParameter("@Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(5) = New SqlParameter("@He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(6) = New SqlParameter("@Phan_tram_huong_luong_qua_trinh", obj.Phan_tram_huong_luong_qua_trinh)
                        parameter(7) = New SqlParameter("@So_tien_luong_qua_trinh", obj.So_tien_luong_qua_trinh)
                        parameter(8) = New SqlParameter("@Ghi_chu_luong_qua_trinh", obj.Ghi_chu_luong_qua_trinh)
                        parameter(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                        parameter(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                        parameter(11) = New SqlParameter("@Phan_tram_vuot_khung_qua_trinh", obj.Phan_tram_vuot_khung_qua_trinh)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Insert", parameter)
                    Else
                        ' The Oracle call binds eight values (0 to 7). It has no allowance
                        ' percentage, amount, note or over-ceiling percentage.
                        Dim parameter(7) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        ' The Oracle branch passes the dates as they are, without the DBNull
                        ' substitution used for SQL Server.
                        parameter(1) = New OracleParameter(":Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        parameter(2) = New OracleParameter(":Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        parameter(3) = New OracleParameter(":ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(4) = New OracleParameter(":Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(5) = New OracleParameter(":He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(6) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                        parameter(7) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Insert", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' The record id comes in as its own argument, not from obj, and is bound first in both
            ''' branches.
            ''' </summary>
            Public Function Update_LuongQuaTrinh(ByVal obj As Entity.Entity.LuongQuaTrinh, ByVal ID_luong_qua_trinh As Integer) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' Thirteen slots (0 to 12): the insert's twelve values plus the record id
                        ' at index 0, which moves every other index up by one.
                        Dim parameter(12) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_luong_qua_trinh", ID_luong_qua_trinh)
                        parameter(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        If obj.Tu_ngay_luong_qua_trinh = Nothing Then
                            parameter(2) = New SqlParameter("@Tu_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(2) = New SqlParameter("@Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        End If
                        If obj.Den_ngay_luong_qua_trinh = Nothing Then
                            parameter(3) = New SqlParameter("@Den_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(3) = New SqlParameter("@Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        End If
                        parameter(4) = New SqlParameter("@ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(5) = New SqlParameter("@Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(6) = New SqlParameter("@He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(7) = New SqlParameter("@Phan_tram_huong_luong_qua_trinh", obj.Phan_tram_huong_luong_qua_trinh)
                        parameter(8) = New SqlParameter("@So_tien_luong_qua_trinh", obj.So_tien_luong_qua_trinh)
                        parameter(9) = New SqlParameter("@Ghi_chu_luong_qua_trinh", obj.Ghi_chu_luong_qua_trinh)
                        parameter(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                        parameter(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                        parameter(12) = New SqlParameter("@Phan_tram_vuot_khung_qua_trinh", obj.Phan_tram_vuot_khung_qua_trinh)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Update", parameter)
                    Else
                        ' Nine Oracle slots: the record id followed by the same eight values as
                        ' the Oracle insert.
                        Dim parameter(8) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_luong_qua_trinh", ID_luong_qua_trinh)
                        parameter(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        parameter(2) = New OracleParameter(":Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        parameter(3) = New OracleParameter(":Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        parameter(4) = New OracleParameter(":ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(5) = New OracleParameter(":Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(6) = New OracleParameter(":He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                        parameter(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Update", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Takes no record id. The SQL Server call identifies the employee only through
            ''' ID_can_bo, and it sends ModifyUserName but not CreateUserName.
            ''' </summary>
            Public Function Update_LuongQuaTrinh_HienTai(ByVal obj As Entity.Entity.LuongQuaTrinh) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' Eleven slots (0 to 10). Here the over-ceiling percentage comes before
                        ' ModifyUserName, unlike the insert and update, where it is last.
                        Dim parameter(10) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        If obj.Tu_ngay_luong_qua_trinh = Nothing Then
                            parameter(1) = New SqlParameter("@Tu_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(1) = New SqlParameter("@Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        End If
                        If obj.Den_ngay_luong_qua_trinh = Nothing Then
                            parameter(2) = New SqlParameter("@Den_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(2) = New SqlParameter("@Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        End If
                        parameter(3) = New SqlParameter("@ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(4) = New SqlParameter("@Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(5) = New SqlParameter("@He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(6) = New SqlParameter("@Phan_tram_huong_luong_qua_trinh", obj.Phan_tram_huong_luong_qua_trinh)
                        parameter(7) = New SqlParameter("@So_tien_luong_qua_trinh", obj.So_tien_luong_qua_trinh)
                        parameter(8) = New SqlParameter("@Ghi_chu_luong_qua_trinh", obj.Ghi_chu_luong_qua_trinh)
                        parameter(9) = New SqlParameter("@Phan_tram_vuot_khung_qua_trinh", obj.Phan_tram_vuot_khung_qua_trinh)
                        parameter(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Update_HienTai", parameter)
                    Else
                        Dim parameter(8) As OracleParameter

                        ' A fixed 0 is bound for the record id because this method has no id to
                        ' pass. The Oracle procedure therefore receives the same nine-slot list as
                        ' Update_LuongQuaTrinh.
                        parameter(0) = New OracleParameter(":ID_luong_qua_trinh", 0)
                        parameter(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        parameter(2) = New OracleParameter(":Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        parameter(3) = New OracleParameter(":Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        parameter(4) = New OracleParameter(":ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(5) = New OracleParameter(":Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(6) = New OracleParameter(":He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                        parameter(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Update_HienTai", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Unlike Update_LuongQuaTrinh, the record id is read from obj.ID_luong_qua_trinh, so
            ''' the caller must set it on the entity.
            ''' </summary>
            Public Function Update_LuongQuaTrinh_TheoNgachBac(ByVal obj As Entity.Entity.LuongQuaTrinh) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        ' Twelve slots (0 to 11). This call sends no over-ceiling percentage,
                        ' although the other SQL Server writes do.
                        Dim parameter(11) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_luong_qua_trinh", obj.ID_luong_qua_trinh)
                        parameter(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                        If obj.Tu_ngay_luong_qua_trinh = Nothing Then
                            parameter(2) = New SqlParameter("@Tu_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(2) = New SqlParameter("@Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        End If
                        If obj.Den_ngay_luong_qua_trinh = Nothing Then
                            parameter(3) = New SqlParameter("@Den_ngay_luong_qua_trinh", DBNull.Value)
                        Else
                            parameter(3) = New SqlParameter("@Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        End If
                        parameter(4) = New SqlParameter("@ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(5) = New SqlParameter("@Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(6) = New SqlParameter("@He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(7) = New SqlParameter("@Phan_tram_huong_luong_qua_trinh", obj.Phan_tram_huong_luong_qua_trinh)
                        parameter(8) = New SqlParameter("@So_tien_luong_qua_trinh", obj.So_tien_luong_qua_trinh)
                        parameter(9) = New SqlParameter("@Ghi_chu_luong_qua_trinh", obj.Ghi_chu_luong_qua_trinh)
                        parameter(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                        parameter(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_TheoNgachBac_Update", parameter)
                    Else
                        Dim parameter(8) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_luong_qua_trinh", obj.ID_luong_qua_trinh)
                        parameter(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                        parameter(2) = New OracleParameter(":Tu_ngay_luong_qua_trinh", obj.Tu_ngay_luong_qua_trinh)
                        parameter(3) = New OracleParameter(":Den_ngay_luong_qua_trinh", obj.Den_ngay_luong_qua_trinh)
                        parameter(4) = New OracleParameter(":ID_ngach_luong_qua_trinh", obj.ID_ngach_luong_qua_trinh)
                        parameter(5) = New OracleParameter(":Bac_luong_qua_trinh", obj.Bac_luong_qua_trinh)
                        parameter(6) = New OracleParameter(":He_so_luong_qua_trinh", obj.He_so_luong_qua_trinh)
                        parameter(7) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                        parameter(8) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_TheoNgachBac_Update", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
            ''' <summary>
            ''' Removes a single history row by its own id, not by employee.
            ''' </summary>
            Public Function Delete_LuongQuaTrinh(ByVal ID_luong_qua_trinh As Integer) As Integer
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(0) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_luong_qua_trinh", ID_luong_qua_trinh)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Delete", parameter)
                    Else
                        Dim parameter(0) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_luong_qua_trinh", ID_luong_qua_trinh)

                        Return UDB.ExecuteSP("sp_hrLuongQuaTrinh_Delete", parameter)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Reports whether the procedure returns at least one row for this combination of
            ''' grade, step, employee, percentage, coefficient and over-ceiling percentage. The
            ''' percentage arrives as Integer while the coefficient and over-ceiling values are
            ''' Double.
            ''' </summary>
            Public Function CheckExist_LuongQuaTrinh(ByVal ID_ngach_luong_qua_trinh As Integer, ByVal Bac_luong_qua_trinh As Integer, ByVal ID_can_bo As Integer, ByVal Phan_tram_huong As Integer, ByVal He_so_luong_qua_trinh As Double, ByVal Phan_tram_vuot_khung_qua_trinh As Double) As Boolean
                Try
                    If gDBType = UDB.EDBType.MSSQL Then
                        Dim parameter(5) As SqlParameter

                        parameter(0) = New SqlParameter("@ID_ngach_luong_qua_trinh", ID_ngach_luong_qua_trinh)
                        parameter(1) = New SqlParameter("@Bac_luong_qua_trinh", Bac_luong_qua_trinh)
                        parameter(2) = New SqlParameter("@ID_can_bo", ID_can_bo)
                        parameter(3) = New SqlParameter("@Phan_tram_huong", Phan_tram_huong)
                        parameter(4) = New SqlParameter("@He_so_luong_qua_trinh", He_so_luong_qua_trinh)
                        parameter(5) = New SqlParameter("@Phan_tram_vuot_khung_qua_trinh", Phan_tram_vuot_khung_qua_trinh)

                        Dim table As DataTable = UDB.SelectTableSP("sp_hrLuongQuaTrinh_CheckExist", parameter)

                        ' Only the row count matters. The contents of the returned rows are never
                        ' read, so one matching row gives the same answer as many.
                        If table.Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Dim parameter(5) As OracleParameter

                        parameter(0) = New OracleParameter(":ID_ngach_luong_qua_trinh", ID_ngach_luong_qua_trinh)
                        parameter(1) = New OracleParameter(":Bac_luong_qua_trinh", Bac_luong_qua_trinh)
                        parameter(2) = New OracleParameter(":ID_can_bo", ID_can_bo)
                        parameter(3) = New OracleParameter(":Phan_tram_huong", Phan_tram_huong)
                        parameter(4) = New OracleParameter(":He_so_luong_qua_trinh", He_so_luong_qua_trinh)
                        parameter(5) = New OracleParameter(":Phan_tram_vuot_khung_qua_trinh", Phan_tram_vuot_khung_qua_trinh)

                        Dim table As DataTable = UDB.SelectTableSP("sp_hrLuongQuaTrinh_CheckExist", parameter)

                        If table.Rows.Count > 0 Then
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

    End Namespace
End Namespace
