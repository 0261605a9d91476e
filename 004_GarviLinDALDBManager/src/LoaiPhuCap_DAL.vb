' Passes records of one entity (ID_loai_phu_cap, Ma_phu_cap, Ten_phu_cap and related fields) to
' and from the database through named stored procedures. Each method builds its parameters for SQL
' Server or for Oracle, depending on the shared gDBType setting, and hands them to UDB. Reads come
' back as a DataTable, and writes return UDB.ExecuteSP's Integer result unchanged. The methods
' share no state and need no call order; each one stands alone.
#Region "Namespaces"
Imports GarviLin.Machine
Imports GarviLin.Entity
Imports System.Data.SqlClient
Imports System.Data.OracleClient
#End Region

''' <summary>
''' Name space DAL for Class  LoaiPhuCap
''' </summary>
Public Class LoaiPhuCap_DAL
    ''' <summary>
    ''' Load LoaiPhuCap from ID
    ''' <param name = "ID_loai_phu_cap"> ID_loai_phu_cap = ID LoaiPhuCap </param>
    ''' </summary>
#Region "Load LoaiPhuCap"
    ''' <summary>
    ''' Returns the table produced by sp_hrLoaiPhuCap_Load for one ID. The rows are not checked
    ''' here, so an unknown ID reaches the caller as whatever the procedure returns, possibly an
    ''' empty table.
    ''' </summary>
    Public Function Load_LoaiPhuCap(ByVal ID_loai_phu_cap As Integer) As DataTable
        Try
            ' Any gDBType other than DatabaseType.SQL takes the Oracle branch. The SQL branch
            ' prefixes parameter names with "@" and the Oracle branch with ":". Both branches call
            ' the same procedure name with the same parameter order.
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_phu_cap", ID_loai_phu_cap)

                Return UDB.SelectTableSP("sp_hrLoaiPhuCap_Load", params)
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_phu_cap", ID_loai_phu_cap)

                Return UDB.SelectTableSP("sp_hrLoaiPhuCap_Load", params)
            End If
        Catch ex As Exception
            ' Every exception goes back to the caller, so failures are never swallowed at this
            ' layer.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load all LoaiPhuCap
    ''' </summary>
    Public Function Load_LoaiPhuCap_List() As DataTable
        Try
            ' No parameters are needed, so this call has no SQL/Oracle branch and is the same for
            ' both databases.
            Return UDB.SelectTableSP("sp_hrLoaiPhuCap_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Insert into table LoaiPhuCap
    ''' <param name ="obj"> obj = new LoaiPhuCap entity</param>
    ''' </summary>
#Region "Insert LoaiPhuCap"
    ''' <summary>
    ''' Sends the six entity fields to sp_hrLoaiPhuCap_Insert and passes back UDB.ExecuteSP's
    ''' Integer result. Its meaning is decided by UDB and the procedure, not here.
    ''' </summary>
    Public Function Insert_LoaiPhuCap(ByVal obj As GarviLin.Entity.Entity.LoaiPhuCap) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                ' In VB an upper bound of 5 gives six slots (0 to 5), and all six are filled.
                ' Adding a field means raising this bound in both branches.
                Dim params(5) As SqlParameter

                params(0) = New SqlParameter("@Ma_phu_cap", obj.Ma_phu_cap)
                params(1) = New SqlParameter("@Ten_phu_cap", obj.Ten_phu_cap)
                params(2) = New SqlParameter("@He_so_phu_cap", obj.He_so_phu_cap)
                params(3) = New SqlParameter("@Chuc_vu", obj.Chuc_vu)
                params(4) = New SqlParameter("@Uu_dai", obj.Uu_dai)
                params(5) = New SqlParameter("@Trach_nhiem", obj.Trach_nhiem)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Insert", params)
            Else
                Dim params(5) As OracleParameter

                params(0) = New OracleParameter(":Ma_phu_cap", obj.Ma_phu_cap)
                params(1) = New OracleParameter(":Ten_phu_cap", obj.Ten_phu_cap)
                params(2) = New OracleParameter(":He_so_phu_cap", obj.He_so_phu_cap)
                params(3) = New OracleParameter(":Chuc_vu", obj.Chuc_vu)
                params(4) = New OracleParameter(":Uu_dai", obj.Uu_dai)
                params(5) = New OracleParameter(":Trach_nhiem", obj.Trach_nhiem)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Update LoaiPhuCap
    ''' <param name = "obj"> obj = new LoaiPhuCap entity </param>
    ''' <param name = "ID_loai_phu_cap"> ID_loai_phu_cap = ID LoaiPhuCap </param>
    ''' </summary>
#Region "Update LoaiPhuCap"
    ''' <summary>
    ''' Uses the same six fields as Insert, with the ID passed separately as the first parameter, so
    ''' params needs seven slots (bound 6). The target row is chosen by ID_loai_phu_cap, not by obj.
    ''' </summary>
    Public Function Update_LoaiPhuCap(ByVal obj As GarviLin.Entity.Entity.LoaiPhuCap, ByVal ID_loai_phu_cap As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(6) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_phu_cap", ID_loai_phu_cap)
                params(1) = New SqlParameter("@Ma_phu_cap", obj.Ma_phu_cap)
                params(2) = New SqlParameter("@Ten_phu_cap", obj.Ten_phu_cap)
                params(3) = New SqlParameter("@He_so_phu_cap", obj.He_so_phu_cap)
                params(4) = New SqlParameter("@Chuc_vu", obj.Chuc_vu)
                params(5) = New SqlParameter("@Uu_dai", obj.Uu_dai)
                params(6) = New SqlParameter("@Trach_nhiem", obj.Trach_nhiem)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Update", params)
            Else
                Dim params(6) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_phu_cap", ID_loai_phu_cap)
                params(1) = New OracleParameter(":Ma_phu_cap", obj.Ma_phu_cap)
                params(2) = New OracleParameter(":Ten_phu_cap", obj.Ten_phu_cap)
                params(3) = New OracleParameter(":He_so_phu_cap", obj.He_so_phu_cap)
                params(4) = New OracleParameter(":Chuc_vu", obj.Chuc_vu)
                params(5) = New OracleParameter(":Uu_dai", obj.Uu_dai)
                params(6) = New OracleParameter(":Trach_nhiem", obj.Trach_nhiem)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Delete LoaiPhuCap
    ''' </summary>
#Region "Delete LoaiPhuCap"
    ''' <summary>
    ''' Sends only the ID to sp_hrLoaiPhuCap_Delete and returns UDB.ExecuteSP's result unchanged.
    ''' </summary>
    Public Function Delete_LoaiPhuCap(ByVal ID_loai_phu_cap As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_phu_cap", ID_loai_phu_cap)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Delete", params)
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_phu_cap", ID_loai_phu_cap)

                Return UDB.ExecuteSP("sp_hrLoaiPhuCap_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Check exist LoaiPhuCap
    ''' <param name = "Ma_phu_cap"> = code of LoaiPhuCap </param>
    ''' </summary>
    ''' <returns> = 1 -> exist in database </returns>
    ''' <returns> = 0 -> not exist in database </returns>
#Region "Check exist LoaiPhuCap"
    Public Function CheckExist_LoaiPhuCap(ByVal Ma_phu_cap As String) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@Ma_phu_cap", Ma_phu_cap)

                ' The result is the row count of the table the procedure returns, not a flag. It
                ' is 0 when no row matches Ma_phu_cap, and it would be 2 if the procedure returned
                ' two rows, so callers should test for greater than 0.
                Dim Rows_Count As Integer = UDB.SelectTableSP("sp_hrLoaiPhuCap_CheckExist", params).Rows.Count
                Return Rows_Count
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":Ma_phu_cap", Ma_phu_cap)

                Dim Rows_Count As Integer = UDB.SelectTableSP("sp_hrLoaiPhuCap_CheckExist", params).Rows.Count
                Return Rows_Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
