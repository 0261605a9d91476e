' Gives stored-procedure access to records keyed by ID_loai_van_bang, holding ID_loai_boi_duong,
' Thu_tu_loai_van_bang and Ten_loai_van_bang. Each method picks SqlParameter or OracleParameter
' from the shared gDBType value, then calls a sp_hrLoaiVanBang_* procedure through UDB. Loads
' return a DataTable, and writes return UDB.ExecuteSP's Integer result. The methods share no state
' and may be called in any order.
#Region "Namespaces"
Imports GarviLin.Machine
Imports GarviLin.Entity
Imports System.Data.SqlClient
Imports System.Data.OracleClient
#End Region

''' <summary>
''' Name space DAL for Class  LoaiVanBang
''' </summary>
Public Class LoaiVanBang_DAL

    ''' <summary>
    ''' Load LoaiVanBang from ID
    ''' <param name = "ID_loai_van_bang"> ID_loai_van_bang = ID LoaiVanBang </param>
    ''' </summary>
#Region "Load LoaiVanBang"
    ''' <summary>
    ''' Returns the table from sp_hrLoaiVanBang_Load for one ID. An ID with no match is not treated
    ''' specially here.
    ''' </summary>
    Public Function Load_LoaiVanBang(ByVal ID_loai_van_bang As Integer) As System.Data.DataTable
        Try
            ' Any value other than DatabaseType.SQL goes to the Oracle branch. The branches differ
            ' only in the parameter class and the "@" or ":" name prefix.
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_van_bang", ID_loai_van_bang)

                Return UDB.SelectTableSP("sp_hrLoaiVanBang_Load", params)
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_van_bang", ID_loai_van_bang)

                Return UDB.SelectTableSP("sp_hrLoaiVanBang_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load all LoaiVanBang
    ''' </summary>
    Public Function Load_LoaiVanBang_List() As DataTable
        Try
            ' This takes no parameters and has no database branch. Any exception is rethrown to
            ' the caller.
            Return UDB.SelectTableSP("sp_hrLoaiVanBang_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Insert into table LoaiVanBang
    ''' <param name ="obj"> obj = new LoaiVanBang entity</param>
    ''' </summary>
#Region "Insert LoaiVanBang"
    ''' <summary>
    ''' Sends three fields to sp_hrLoaiVanBang_Insert. The bound of 2 gives three slots (0 to 2),
    ''' and each is filled.
    ''' </summary>
    Public Function Insert_LoaiVanBang(ByVal obj As GarviLin.Entity.Entity.LoaiVanBang) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                ' A new field needs this bound raised and a matching line added in both branches.
                Dim params(2) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_boi_duong", obj.ID_loai_boi_duong)
                params(1) = New SqlParameter("@Thu_tu_loai_van_bang", obj.Thu_tu_loai_van_bang)
                params(2) = New SqlParameter("@Ten_loai_van_bang", obj.Ten_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Insert", params)
            Else
                Dim params(2) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_boi_duong", obj.ID_loai_boi_duong)
                params(1) = New OracleParameter(":Thu_tu_loai_van_bang", obj.Thu_tu_loai_van_bang)
                params(2) = New OracleParameter(":Ten_loai_van_bang", obj.Ten_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Update LoaiVanBang
    ''' <param name = "obj"> obj = new LoaiVanBang entity </param>
    ''' <param name = "ID_loai_van_bang"> ID_loai_van_bang = ID LoaiVanBang </param>
    ''' </summary>
#Region "Update LoaiVanBang"
    ''' <summary>
    ''' The ID comes first, then the same three fields as Insert, so the bound is 3 (four slots).
    ''' The row to change is chosen by the ID argument.
    ''' </summary>
    Public Function Update_LoaiVanBang(ByVal obj As GarviLin.Entity.Entity.LoaiVanBang, ByVal ID_loai_van_bang As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(3) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_van_bang", ID_loai_van_bang)
                params(1) = New SqlParameter("@ID_loai_boi_duong", obj.ID_loai_boi_duong)
                params(2) = New SqlParameter("@Thu_tu_loai_van_bang", obj.Thu_tu_loai_van_bang)
                params(3) = New SqlParameter("@Ten_loai_van_bang", obj.Ten_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Update", params)
            Else
                Dim params(3) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_van_bang", ID_loai_van_bang)
                params(1) = New OracleParameter(":ID_loai_boi_duong", obj.ID_loai_boi_duong)
                params(2) = New OracleParameter(":Thu_tu_loai_van_bang", obj.Thu_tu_loai_van_bang)
                params(3) = New OracleParameter(":Ten_loai_van_bang", obj.Ten_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Delete LoaiVanBang
    ''' </summary>
#Region "Delete LoaiVanBang"
    ''' <summary>
    ''' Only the ID is sent, and UDB.ExecuteSP's Integer result is returned unchanged.
    ''' </summary>
    Public Function Delete_LoaiVanBang(ByVal ID_loai_van_bang As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@ID_loai_van_bang", ID_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Delete", params)
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":ID_loai_van_bang", ID_loai_van_bang)

                Return UDB.ExecuteSP("sp_hrLoaiVanBang_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Check exist LoaiVanBang
    ''' <param name = "Ten_loai_van_bang"> = name of LoaiVanBang </param>
    ''' </summary>
    ''' <returns> = 1 -> exist in database </returns>
    ''' <returns> = 0 -> not exist in database </returns>
#Region "Check exist LoaiVanBang"
    ''' <summary>
    ''' The check uses the name Ten_loai_van_bang, not an ID or code, and returns the row count of
    ''' the procedure's result. For example, 0 rows gives 0 and 3 rows gives 3, so callers should
    ''' treat any value above 0 as present.
    ''' </summary>
    Public Function CheckExist_LoaiVanBang(ByVal Ten_loai_van_bang As String) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                Dim params(0) As SqlParameter

                params(0) = New SqlParameter("@Ten_loai_van_bang", Ten_loai_van_bang)

                Dim Rows_Count As Integer = UDB.SelectTableSP("sp_hrLoaiVanBang_CheckExist", params).Rows.Count
                Return Rows_Count
            Else
                Dim params(0) As OracleParameter

                params(0) = New OracleParameter(":Ten_loai_van_bang", Ten_loai_van_bang)

                Dim Rows_Count As Integer = UDB.SelectTableSP("sp_hrLoaiVanBang_CheckExist", params).Rows.Count
                Return Rows_Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
