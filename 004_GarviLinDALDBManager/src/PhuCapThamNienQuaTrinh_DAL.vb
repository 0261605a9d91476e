Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
''' <summary>
''' Data-access class for PhuCapThamNienQuaTrinh rows with no fields, so nothing carries over
''' between calls. Each method builds a parameter array and passes it to UDB.SelectTableSP, which
''' returns a DataTable for reads, or to UDB.ExecuteSP, whose Integer result is returned for writes.
''' Writes branch on the global gDBType: SQLSERVER gets SqlClient parameters named with "@", and any
''' other value gets OracleClient parameters named with ":". The loads and the existence check build
''' SqlClient parameters only. Every method rethrows any exception to its caller.
''' </summary>
Public Class PhuCapThamNienQuaTrinh_DAL
    ''' <summary>
    ''' Returns whatever rows sp_hrPhuCapThamNienQuaTrinh_Load yields for one ID_can_bo, building a
    ''' SqlClient parameter whatever gDBType holds.
    ''' </summary>
    Public Function Load_PhuCapThamNienQuaTrinh(ByVal ID_can_bo As Integer) As DataTable
        Try
            ' VB array bounds are upper indices, so cmd(0) holds exactly one parameter and cmd(n)
            ' holds n+1.
            Dim cmd(0) As SqlClient.SqlParameter
            cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
            Return UDB.SelectTableSP("sp_hrPhuCapThamNienQuaTrinh_Load", cmd)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Takes no arguments, so the whole selection is decided by
    ''' sp_hrPhuCapThamNienQuaTrinh_Load_List.
    ''' </summary>
    Public Function Load_PhuCapThamNienQuaTrinh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrPhuCapThamNienQuaTrinh_Load_List")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Inserts one record read from a PhuCapThamNienHienTai object. The SQL Server path builds ten
    ''' parameters and does not send ID_phu_cap_tham_nien_qua_trinh, while the Oracle path builds
    ''' eleven and sends it first.
    ''' </summary>
    Public Function Insert_PhuCapThamNienQuaTrinh(ByVal obj As PhuCapThamNienHienTai) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                ' cmd(9) gives ten slots, indices 0 to 9, one for each field below. Adding a field
                ' without raising this bound makes the last assignment fall outside the array.
                Dim cmd(9) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                cmd(1) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                ' Comparing with Nothing tests against the type's default value. An unset start
                ' date, which for a Date is 1/1/0001, is therefore sent as DBNull rather than as
                ' that default, and any other value goes through unchanged.
                If obj.Tu_ngay_phu_cap_tham_nien_qua_trinh <> Nothing Then cmd(2) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_tham_nien_qua_trinh", obj.Tu_ngay_phu_cap_tham_nien_qua_trinh) Else cmd(2) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_tham_nien_qua_trinh", System.DBNull.Value)
                If obj.Den_ngay_phu_cap_tham_nien_qua_trinh <> Nothing Then cmd(3) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_tham_nien_qua_trinh", obj.Den_ngay_phu_cap_tham_nien_qua_trinh) Else cmd(3) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_tham_nien_qua_trinh", System.DBNull.Value)
                cmd(4) = New SqlClient.SqlParameter("@He_so_phu_cap_tham_nien_qua_trinh", obj.He_so_phu_cap_tham_nien_qua_trinh)
                cmd(5) = New SqlClient.SqlParameter("@So_tien_phu_cap_tham_nien_qua_trinh", obj.So_tien_phu_cap_tham_nien_qua_trinh)
                cmd(6) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                cmd(7) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' The audit dates follow the same default-to-DBNull rule, but written with =
                ' instead of <>, so the DBNull branch comes first here.
                If obj.CreateDate = Nothing Then cmd(8) = New SqlClient.SqlParameter("@CreateDate", System.DBNull.Value) Else cmd(8) = New SqlClient.SqlParameter("@CreateDate", obj.CreateDate)
                If obj.ModifyDate = Nothing Then cmd(9) = New SqlClient.SqlParameter("@ModifyDate", System.DBNull.Value) Else cmd(9) = New SqlClient.SqlParameter("@ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Insert", cmd)
            Else
                ' On the Oracle path no value is mapped to DBNull: default dates and every other
                ' field are sent exactly as the object holds them.
                Dim cmd(10) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien_qua_trinh", obj.ID_phu_cap_tham_nien_qua_trinh)
                cmd(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                cmd(2) = New OracleClient.OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                cmd(3) = New OracleClient.OracleParameter(":Tu_ngay_phu_cap_tham_nien_qua_trinh", obj.Tu_ngay_phu_cap_tham_nien_qua_trinh)
                cmd(4) = New OracleClient.OracleParameter(":Den_ngay_phu_cap_tham_nien_qua_trinh", obj.Den_ngay_phu_cap_tham_nien_qua_trinh)
                cmd(5) = New OracleClient.OracleParameter(":He_so_phu_cap_tham_nien_qua_trinh", obj.He_so_phu_cap_tham_nien_qua_trinh)
                cmd(6) = New OracleClient.OracleParameter(":So_tien_phu_cap_tham_nien_qua_trinh", obj.So_tien_phu_cap_tham_nien_qua_trinh)
                cmd(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                cmd(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                cmd(9) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                cmd(10) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)
                ' Both paths call the same procedure name; only the parameter class and the name
                ' prefix differ.
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Insert", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Updates the row keyed by ID_phu_cap_tham_nien_qua_trinh. That ID is cmd(0) on both paths, so
    ''' the SQL Server path builds eleven parameters here against ten for the insert.
    ''' </summary>
    Public Function Update_PhuCapThamNienQuaTrinh(ByVal obj As PhuCapThamNienHienTai) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(10) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phu_cap_tham_nien_qua_trinh", obj.ID_phu_cap_tham_nien_qua_trinh)
                cmd(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                cmd(2) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                ' Same default-to-DBNull rule as in the insert, written as block Ifs.
                If obj.Tu_ngay_phu_cap_tham_nien_qua_trinh <> Nothing Then
                    cmd(3) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_tham_nien_qua_trinh", obj.Tu_ngay_phu_cap_tham_nien_qua_trinh)
                Else
                    cmd(3) = New SqlClient.SqlParameter("@Tu_ngay_phu_cap_tham_nien_qua_trinh", System.DBNull.Value)
                End If
                If obj.Den_ngay_phu_cap_tham_nien_qua_trinh <> Nothing Then
                    cmd(4) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_tham_nien_qua_trinh", obj.Den_ngay_phu_cap_tham_nien_qua_trinh)
                Else
                    cmd(4) = New SqlClient.SqlParameter("@Den_ngay_phu_cap_tham_nien_qua_trinh", System.DBNull.Value)
                End If
                cmd(5) = New SqlClient.SqlParameter("@He_so_phu_cap_tham_nien_qua_trinh", obj.He_so_phu_cap_tham_nien_qua_trinh)
                cmd(6) = New SqlClient.SqlParameter("@So_tien_phu_cap_tham_nien_qua_trinh", obj.So_tien_phu_cap_tham_nien_qua_trinh)
                cmd(7) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                cmd(8) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' On SQL Server both audit dates come from Now.Date, which is today's date at
                ' midnight, so obj.CreateDate and obj.ModifyDate are not read on this path. For
                ' example, an update run at 15:30 sends today's date at 00:00 for both values.
                cmd(9) = New SqlClient.SqlParameter("@CreateDate", Now.Date)
                cmd(10) = New SqlClient.SqlParameter("@ModifyDate", Now.Date)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Update", cmd)
            Else
                Dim cmd(10) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien_qua_trinh", obj.ID_phu_cap_tham_nien_qua_trinh)
                cmd(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                cmd(2) = New OracleClient.OracleParameter(":ID_chuc_danh", obj.ID_chuc_danh)
                cmd(3) = New OracleClient.OracleParameter(":Tu_ngay_phu_cap_tham_nien_qua_trinh", obj.Tu_ngay_phu_cap_tham_nien_qua_trinh)
                cmd(4) = New OracleClient.OracleParameter(":Den_ngay_phu_cap_tham_nien_qua_trinh", obj.Den_ngay_phu_cap_tham_nien_qua_trinh)
                cmd(5) = New OracleClient.OracleParameter(":He_so_phu_cap_tham_nien_qua_trinh", obj.He_so_phu_cap_tham_nien_qua_trinh)
                cmd(6) = New OracleClient.OracleParameter(":So_tien_phu_cap_tham_nien_qua_trinh", obj.So_tien_phu_cap_tham_nien_qua_trinh)
                cmd(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                cmd(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                ' The Oracle path instead sends the object's own CreateDate and ModifyDate, with
                ' no DBNull mapping.
                cmd(9) = New OracleClient.OracleParameter(":CreateDate", obj.CreateDate)
                cmd(10) = New OracleClient.OracleParameter(":ModifyDate", obj.ModifyDate)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Update", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes by row ID alone and returns whatever UDB.ExecuteSP reports for
    ''' sp_hrPhuCapThamNienQuaTrinh_Delete.
    ''' </summary>
    Public Function Delete_PhuCapThamNienQuaTrinh(ByVal ID_phu_cap_tham_nien_qua_trinh As Integer) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(0) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phu_cap_tham_nien_qua_trinh", ID_phu_cap_tham_nien_qua_trinh)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Delete", cmd)
            Else
                Dim cmd(0) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phu_cap_tham_nien_qua_trinh", ID_phu_cap_tham_nien_qua_trinh)
                Return UDB.ExecuteSP("sp_hrPhuCapThamNienQuaTrinh_Delete", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Looks for a match on ID_can_bo, ID_chuc_danh and the coefficient, which this method takes as
    ''' an Integer. It has no gDBType branch and always builds SqlClient parameters.
    ''' </summary>
    Public Function CheckExist_PhuCapThamNienQuaTrinh(ByVal ID_can_bo As Integer, ByVal ID_chuc_danh As Integer, ByVal He_so_phu_cap_tham_nien_qua_trinh As Integer) As Boolean
        Try
            ' This empty table is replaced by the result of SelectTableSP a few lines below.
            Dim dt As New DataTable
            Dim cmd(2) As SqlClient.SqlParameter
            cmd(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
            cmd(1) = New SqlClient.SqlParameter("@ID_chuc_danh", ID_chuc_danh)
            cmd(2) = New SqlClient.SqlParameter("@He_so_phu_cap_tham_nien_qua_trinh", He_so_phu_cap_tham_nien_qua_trinh)
            dt = UDB.SelectTableSP("sp_hrPhuCapThamNienQuaTrinh_CheckExist", cmd)
            ' A single returned row is enough to give True, and an empty table gives False; the
            ' row contents are never read.
            If dt.Rows.Count > 0 Then Return True Else Return False
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
