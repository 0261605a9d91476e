Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity

''' <summary>
''' List of secondary schools. Every method except Load_TruongTHPT_List branches on gDBType, and
''' both branches call the same procedure names.
''' </summary>
Public Class TruongTHPT_DAL


    ''' <summary>
    ''' Fetches one school's row by its ID through sp_svTruongTHPT_Load and returns the DataTable
    ''' that UDB.SelectTableSP builds, so callers receive whatever columns the procedure selects.
    ''' </summary>
    Public Function Load_TruongTHPT(ByVal ID_truong_THPT As Integer) As DataTable
        Try
            ' A gDBType of 0 selects SQL Server parameters named with an @ prefix. Every other
            ' value falls to the Oracle branch, whose names carry a colon prefix instead, so a new
            ' parameter must be added to both branches with matching names.
            If gDBType = 0 Then
                ' In Visual Basic the number in prmArr(0) is the upper bound, so this array holds
                ' exactly one parameter.
                Dim prmArr(0) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_truong_THPT", ID_truong_THPT)

                Return UDB.SelectTableSP("sp_svTruongTHPT_Load", prmArr)
            Else
                Dim prmArr(0) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_truong_THPT", ID_truong_THPT)

                Return UDB.SelectTableSP("sp_svTruongTHPT_Load", prmArr)
            End If
        Catch ex As Exception
            ' The caught exception is passed straight on to the caller, with nothing handled,
            ' logged or wrapped here, and the same pattern closes each method below.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters and does no gDBType check, so both database types run the same call.
    ''' </summary>
    Public Function Load_TruongTHPT_List() As DataTable
        Try
            ' Calls the SelectTableSP overload that takes only the procedure name, so no parameter
            ' array is built.
            Return UDB.SelectTableSP("sp_svTruongTHPT_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike Update_TruongTHPT, no ID_truong_THPT is sent.
    ''' </summary>
    Public Function Insert_TruongTHPT(ByVal obj As TruongTHPT) As Integer
        Try
            If gDBType = 0 Then
                ' Upper bound 8 gives nine slots, indices 0 to 8, one per field of obj, and the
                ' Oracle branch below fills the same fields in the same order.
                Dim prmArr(8) As SqlParameter
                prmArr(0) = New SqlParameter("@Ma_truong_THPT", obj.Ma_truong_THPT)
                prmArr(1) = New SqlParameter("@Ten_truong_THPT", obj.Ten_truong_THPT)
                prmArr(2) = New SqlParameter("@Dia_chi_truong_THPT", obj.Dia_chi_truong_THPT)
                prmArr(3) = New SqlParameter("@Ma_tinh_THPT", obj.Ma_tinh_THPT)
                prmArr(4) = New SqlParameter("@Ten_tinh_THPT", obj.Ten_tinh_THPT)
                prmArr(5) = New SqlParameter("@Ma_huyen_THPT", obj.Ma_huyen_THPT)
                prmArr(6) = New SqlParameter("@Ten_huyen_THPT", obj.Ten_huyen_THPT)
                prmArr(7) = New SqlParameter("@ID_kv_THPT", obj.ID_kv_THPT)
                prmArr(8) = New SqlParameter("@Truong_DTNT", obj.Truong_DTNT)

                ' The Integer produced by UDB.ExecuteSP is returned unchanged, and this method
                ' does not interpret it.
                Return UDB.ExecuteSP("sp_svTruongTHPT_Insert", prmArr)
            Else
                Dim prmArr(8) As OracleParameter
                prmArr(0) = New OracleParameter(":Ma_truong_THPT", obj.Ma_truong_THPT)
                prmArr(1) = New OracleParameter(":Ten_truong_THPT", obj.Ten_truong_THPT)
                prmArr(2) = New OracleParameter(":Dia_chi_truong_THPT", obj.Dia_chi_truong_THPT)
                prmArr(3) = New OracleParameter(":Ma_tinh_THPT", obj.Ma_tinh_THPT)
                prmArr(4) = New OracleParameter(":Ten_tinh_THPT", obj.Ten_tinh_THPT)
                prmArr(5) = New OracleParameter(":Ma_huyen_THPT", obj.Ma_huyen_THPT)
                prmArr(6) = New OracleParameter(":Ten_huyen_THPT", obj.Ten_huyen_THPT)
                prmArr(7) = New OracleParameter(":ID_kv_THPT", obj.ID_kv_THPT)
                prmArr(8) = New OracleParameter(":Truong_DTNT", obj.Truong_DTNT)

                Return UDB.ExecuteSP("sp_svTruongTHPT_Insert", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The separate ID_truong_THPT argument chooses the row. All nine fields of obj are sent
    ''' with it, so obj must hold full values, not only the changed ones.
    ''' </summary>
    Public Function Update_TruongTHPT(ByVal obj As TruongTHPT, ByVal ID_truong_THPT As Integer) As Integer
        Try
            If gDBType = 0 Then
                ' Upper bound 9 gives ten slots: the row ID goes in index 0, and the nine fields
                ' follow in the same order as in Insert_TruongTHPT, each shifted up by one.
                Dim prmArr(9) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_truong_THPT", ID_truong_THPT)
                prmArr(1) = New SqlParameter("@Ma_truong_THPT", obj.Ma_truong_THPT)
                prmArr(2) = New SqlParameter("@Ten_truong_THPT", obj.Ten_truong_THPT)
                prmArr(3) = New SqlParameter("@Dia_chi_truong_THPT", obj.Dia_chi_truong_THPT)
                prmArr(4) = New SqlParameter("@Ma_tinh_THPT", obj.Ma_tinh_THPT)
                prmArr(5) = New SqlParameter("@Ten_tinh_THPT", obj.Ten_tinh_THPT)
                prmArr(6) = New SqlParameter("@Ma_huyen_THPT", obj.Ma_huyen_THPT)
                prmArr(7) = New SqlParameter("@Ten_huyen_THPT", obj.Ten_huyen_THPT)
                prmArr(8) = New SqlParameter("@ID_kv_THPT", obj.ID_kv_THPT)
                prmArr(9) = New SqlParameter("@Truong_DTNT", obj.Truong_DTNT)

                Return UDB.ExecuteSP("sp_svTruongTHPT_Update", prmArr)
            Else
                ' Mirrors the SQL Server branch index for index, so the colon-prefixed names here
                ' must stay in step with the @ names above when a field is added or removed.
                Dim prmArr(9) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_truong_THPT", ID_truong_THPT)
                prmArr(1) = New OracleParameter(":Ma_truong_THPT", obj.Ma_truong_THPT)
                prmArr(2) = New OracleParameter(":Ten_truong_THPT", obj.Ten_truong_THPT)
                prmArr(3) = New OracleParameter(":Dia_chi_truong_THPT", obj.Dia_chi_truong_THPT)
                prmArr(4) = New OracleParameter(":Ma_tinh_THPT", obj.Ma_tinh_THPT)
                prmArr(5) = New OracleParameter(":Ten_tinh_THPT", obj.Ten_tinh_THPT)
                prmArr(6) = New OracleParameter(":Ma_huyen_THPT", obj.Ma_huyen_THPT)
                prmArr(7) = New OracleParameter(":Ten_huyen_THPT", obj.Ten_huyen_THPT)
                prmArr(8) = New OracleParameter(":ID_kv_THPT", obj.ID_kv_THPT)
                prmArr(9) = New OracleParameter(":Truong_DTNT", obj.Truong_DTNT)

                Return UDB.ExecuteSP("sp_svTruongTHPT_Update", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the school whose ID is given by calling sp_svTruongTHPT_Delete, and returns the
    ''' Integer from UDB.ExecuteSP as the insert and update methods do.
    ''' </summary>
    Public Function Delete_TruongTHPT(ByVal ID_truong_THPT As Integer) As Integer
        Try
            ' Both branches pass the single ID to the same procedure name, and only the parameter
            ' type and the name prefix differ.
            If gDBType = 0 Then
                Dim prmArr(0) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_truong_THPT", ID_truong_THPT)

                Return UDB.ExecuteSP("sp_svTruongTHPT_Delete", prmArr)
            Else
                Dim prmArr(0) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_truong_THPT", ID_truong_THPT)

                Return UDB.ExecuteSP("sp_svTruongTHPT_Delete", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The three codes are tested together, not each one alone.
    ''' </summary>
    Public Function CheckExist_TruongTHPT(ByVal Ma_truong_THPT As String, ByVal Ma_tinh_THPT As String, ByVal Ma_huyen_THPT As String) As Boolean
        Try
            If gDBType = 0 Then
                ' Three slots, indices 0 to 2, one for each code passed in, so a school matches
                ' only when all three codes agree in the procedure's lookup.
                Dim prmArr(2) As SqlParameter
                prmArr(0) = New SqlParameter("@Ma_truong_THPT", Ma_truong_THPT)
                prmArr(1) = New SqlParameter("@Ma_tinh_THPT", Ma_tinh_THPT)
                prmArr(2) = New SqlParameter("@Ma_huyen_THPT", Ma_huyen_THPT)

                ' On SQL Server, any returned row means the school exists.
                Dim dt As DataTable = UDB.SelectTableSP("sp_svTruongTHPT_CheckExist", prmArr)
                ' Only the row count decides the result, not the row content: 0 rows gives False,
                ' while 1 or 5 rows both give True.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prmArr(2) As OracleParameter
                prmArr(0) = New OracleParameter(":Ma_truong_THPT", Ma_truong_THPT)
                prmArr(1) = New OracleParameter(":Ma_tinh_THPT", Ma_tinh_THPT)
                prmArr(2) = New OracleParameter(":Ma_huyen_THPT", Ma_huyen_THPT)

                ' Runs the same test as the SQL Server branch, written as one expression, so the
                ' Boolean from Rows.Count > 0 is returned directly.
                Return UDB.SelectTableSP("sp_svTruongTHPT_CheckExist", prmArr).Rows.Count > 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks sp_svTruongTHPT_TuyenSinh_CheckExist about one school ID. The two database branches
    ''' read the procedure's answer in different ways, so any change to what the procedure returns
    ''' must keep both readings working.
    ''' </summary>
    Public Function CheckExist_TruongTHPT_TuyenSinh(ByVal ID_truong_THPT As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim prmArr(0) As SqlParameter
                prmArr(0) = New SqlParameter("@ID_truong_THPT", ID_truong_THPT)

                Dim dt As DataTable = UDB.SelectTableSP("sp_svTruongTHPT_TuyenSinh_CheckExist", prmArr)
                ' At least one row must come back, because Rows(0) throws on an empty result.
                ' The first cell holds a count: 1 or more gives True, 0 gives False.
                If dt.Rows(0)(0) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prmArr(0) As OracleParameter
                prmArr(0) = New OracleParameter(":ID_truong_THPT", ID_truong_THPT)

                ' The Oracle branch calls UDB.ExecuteScalar instead of SelectTableSP and returns
                ' its value as the Boolean result without a comparison, so Visual Basic converts
                ' it. A numeric 0 becomes False and any other number True, which matches the > 0
                ' test above for counts of 0 or more.
                Return UDB.ExecuteScalar("sp_svTruongTHPT_TuyenSinh_CheckExist", prmArr)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
