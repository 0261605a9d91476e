' Data access for rows keyed by an ID_ngach_luong and a Bac_luong. Each public method builds
' provider-specific parameters and passes them, with a stored procedure name, to Machine.UDB,
' which returns a DataTable for reads or an Integer for writes. The global gDBType picks the
' provider on every call: eDatabaseType.SQL gets SqlParameter objects named with "@", and every
' other value gets OracleParameter objects named with ":". Where a method branches, both branches
' call the same procedure name. The class keeps no state, so its methods can be called in any
' order.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Public Class BacLuong_DAL

    ''' <summary>
    ''' Filtering by ID_ngach_luong is done entirely by sp_hrBacLuong_Load; this method passes the
    ''' value through and returns the table unchanged.
    ''' </summary>
    Public Function Load_BacLuong(ByVal ID_ngach_luong As Integer) As DataTable

        Try
            If gDBType = eDatabaseType.SQL Then
                ' VB declares arrays by upper bound, so prarm(0) holds exactly one parameter.
                Dim prarm(0) As SqlParameter
                prarm(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                Return Machine.UDB.SelectTableSP("sp_hrBacLuong_Load", prarm)
            Else
                ' The Oracle branch differs only in parameter type and the ':' prefix, so a
                ' procedure of the same name must exist in whichever database gDBType selects.
                Dim prarm(0) As OracleParameter
                prarm(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                Return Machine.UDB.SelectTableSP("sp_hrBacLuong_Load", prarm)
            End If

        Catch ex As Exception
            ' Any failure from the database call is passed on to the caller; nothing is logged or
            ' retried here.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has no provider branch because there are no parameters, so there is nothing
    ''' provider-specific to build.
    ''' </summary>
    Public Function Load_BacLuong_List() As DataTable

        Try
            Return Machine.UDB.SelectTableSP("sp_hrBacLuong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads all four fields of obj before any call, so obj must not be Nothing; the Integer from
    ''' ExecuteSP is returned unchanged.
    ''' </summary>
    Public Function Insert_BacLuong(ByVal obj As Entity.Entity.BacLuong) As Integer

        Try
            If gDBType = eDatabaseType.SQL Then
                ' An upper bound of 3 gives four slots, one for each field.
                Dim prarm(3) As SqlParameter

                prarm(0) = New SqlParameter("@Bac_luong", obj.Bac_luong)
                prarm(1) = New SqlParameter("@He_so_luong", obj.He_so_luong)
                prarm(2) = New SqlParameter("@Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                prarm(3) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Insert", prarm)
            Else
                Dim prarm(3) As OracleParameter

                prarm(0) = New OracleParameter(":Bac_luong", obj.Bac_luong)
                prarm(1) = New OracleParameter(":He_so_luong", obj.He_so_luong)
                prarm(2) = New OracleParameter(":Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                prarm(3) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Insert", prarm)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the same four fields as Insert_BacLuong, with ID_ngach_luong listed first; which row
    ''' changes is decided by sp_hrBacLuong_Update.
    ''' </summary>
    Public Function Update_BacLuong(ByVal obj As Entity.Entity.BacLuong) As Integer

        Try
            If gDBType = eDatabaseType.SQL Then
                Dim prarm(3) As SqlParameter

                prarm(0) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                prarm(1) = New SqlParameter("@Bac_luong", obj.Bac_luong)
                prarm(2) = New SqlParameter("@He_so_luong", obj.He_so_luong)
                prarm(3) = New SqlParameter("@Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Update", prarm)
            Else
                Dim prarm(3) As OracleParameter

                prarm(0) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                prarm(1) = New OracleParameter(":Bac_luong", obj.Bac_luong)
                prarm(2) = New OracleParameter(":He_so_luong", obj.He_so_luong)
                prarm(3) = New OracleParameter(":Phan_tram_vuot_khung", obj.Phan_tram_vuot_khung)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Update", prarm)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Targets one pair of ID_ngach_luong and Bac_luong; the one-argument overload below calls a
    ''' different procedure.
    ''' </summary>
    Public Function Delete_BacLuong(ByVal ID_ngach_luong As Integer, ByVal Bac_luong As Integer) As Integer

        Try
            If gDBType = eDatabaseType.SQL Then
                Dim prarm(1) As SqlParameter
                prarm(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                prarm(1) = New SqlParameter("@Bac_luong", Bac_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Delete", prarm)
            Else
                Dim prarm(1) As OracleParameter
                prarm(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                prarm(1) = New OracleParameter(":Bac_luong", Bac_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_Delete", prarm)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes only ID_ngach_luong and calls sp_hrBacLuong_TheoNgach_Delete, so it is a separate
    ''' operation, not a default for the two-argument delete.
    ''' </summary>
    Public Function Delete_BacLuong(ByVal ID_ngach_luong As Integer) As Integer

        Try
            If gDBType = eDatabaseType.SQL Then
                Dim prarm(0) As SqlParameter
                prarm(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_TheoNgach_Delete", prarm)
            Else
                Dim prarm(0) As OracleParameter
                prarm(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                Return Machine.UDB.ExecuteSP("sp_hrBacLuong_TheoNgach_Delete", prarm)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Uses the same two parameters as the two-argument delete, but reads a table instead of
    ''' executing a command.
    ''' </summary>
    Public Function CheckExist_BacLuong(ByVal ID_ngach_luong As Integer, ByVal Bac_luong As Integer) As Boolean
        Try
            If gDBType = eDatabaseType.SQL Then
                Dim prarm(1) As SqlParameter
                prarm(0) = New SqlParameter("@ID_ngach_luong", ID_ngach_luong)
                prarm(1) = New SqlParameter("@Bac_luong", Bac_luong)
                Dim dt As DataTable = Machine.UDB.SelectTableSP("sp_hrBacLuong_CheckExist", prarm)
                ' Any row counts as a match: 1 or 3 rows both give True, 0 rows give False, and no
                ' row contents are read.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' The Oracle path applies the same row-count rule, so both providers answer the
                ' same way.
                Dim prarm(1) As OracleParameter
                prarm(0) = New OracleParameter(":ID_ngach_luong", ID_ngach_luong)
                prarm(1) = New OracleParameter(":Bac_luong", Bac_luong)
                Dim dt As DataTable = Machine.UDB.SelectTableSP("sp_hrBacLuong_CheckExist", prarm)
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
