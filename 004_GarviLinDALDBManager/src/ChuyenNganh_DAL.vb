' Reads and changes ChuyenNganh records, with every method calling a stored procedure through UDB
' and handing the result back. Methods that take parameters check gDBType: 0 builds SqlParameter
' objects named with an "@" prefix, and any other value builds OracleParameter objects with a ":"
' prefix. Both branches call the same procedure name with the same parameters in the same order.
' The class keeps no state, so instances are interchangeable. Every caught exception is rethrown,
' so failures reach the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine

Public Class ChuyenNganh_DAL

#Region "Constructor"

    Public Sub New()
    End Sub

#End Region
#Region "Method"

#Region "Stored Procedure"

    ''' <summary>
    ''' Returns the table produced by sp_svChuyenNganh_Load for one ID. The single parameter array
    ''' has length 1, because pself(0) declares an upper bound of 0.
    ''' </summary>
    Public Function Load_ChuyenNganh(ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim pself(0) As SqlParameter
                pself(0) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
                Return UDB.SelectTableSP("sp_svChuyenNganh_Load", pself)
            Else
                Dim pself(0) As OracleParameter
                pself(0) = New OracleParameter(":ID_chuyen_nganh", ID_chuyen_nganh)
                Return UDB.SelectTableSP("sp_svChuyenNganh_Load", pself)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters, so the gDBType branch is not needed and one call serves both database
    ''' types.
    ''' </summary>
    Public Function Load_ChuyenNganh_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svChuyenNganh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends four obj fields in a fixed order and no ID_chuyen_nganh, so the caller cannot choose
    ''' the new record's ID. The Integer returned is whatever UDB.ExecuteSP returns. Adding a field
    ''' means raising the array bound from 3 and adding the same parameter in both branches.
    ''' </summary>
    Public Function Insert_ChuyenNganh(ByVal obj As GarviLin.Entity.Entity.ChuyenNganh) As Integer
        Try
            If gDBType = 0 Then
                Dim pself(3) As SqlParameter
                pself(0) = New SqlParameter("@Ma_chuyen_nganh", obj.Ma_chuyen_nganh)
                pself(1) = New SqlParameter("@Chuyen_nganh", obj.Chuyen_nganh)
                pself(2) = New SqlParameter("@ID_nganh", obj.ID_nganh)
                pself(3) = New SqlParameter("@Chuyen_nganh_en", obj.Chuyen_nganh_en)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Insert", pself)
            Else
                Dim pself(3) As OracleParameter
                pself(0) = New OracleParameter(":Ma_chuyen_nganh", obj.Ma_chuyen_nganh)
                pself(1) = New OracleParameter(":Chuyen_nganh", obj.Chuyen_nganh)
                pself(2) = New OracleParameter(":ID_nganh", obj.ID_nganh)
                pself(3) = New OracleParameter(":Chuyen_nganh_en", obj.Chuyen_nganh_en)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Insert", pself)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The record's ID comes from the separate ID_chuyen_nganh argument and is sent as the first
    ''' parameter, followed by the four fields sent on insert. pself(4) gives five slots, so a new
    ''' field needs the bound raised in both branches.
    ''' </summary>
    Public Function Update_ChuyenNganh(ByVal obj As GarviLin.Entity.Entity.ChuyenNganh, ByVal ID_chuyen_nganh As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pself(4) As SqlParameter
                pself(0) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
                pself(1) = New SqlParameter("@Ma_chuyen_nganh", obj.Ma_chuyen_nganh)
                pself(2) = New SqlParameter("@Chuyen_nganh", obj.Chuyen_nganh)
                pself(3) = New SqlParameter("@ID_nganh", obj.ID_nganh)
                pself(4) = New SqlParameter("@Chuyen_nganh_en", obj.Chuyen_nganh_en)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Update", pself)
            Else
                Dim pself(4) As OracleParameter
                pself(0) = New OracleParameter(":ID_chuyen_nganh", ID_chuyen_nganh)
                pself(1) = New OracleParameter(":Ma_chuyen_nganh", obj.Ma_chuyen_nganh)
                pself(2) = New OracleParameter(":Chuyen_nganh", obj.Chuyen_nganh)
                pself(3) = New OracleParameter(":ID_nganh", obj.ID_nganh)
                pself(4) = New OracleParameter(":Chuyen_nganh_en", obj.Chuyen_nganh_en)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Update", pself)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes only the ID to sp_svChuyenNganh_Delete and returns ExecuteSP's Integer result
    ''' unchanged.
    ''' </summary>
    Public Function Delete_ChuyenNganh(ByVal ID_chuyen_nganh As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pself(0) As SqlParameter
                pself(0) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Delete", pself)
            Else
                Dim pself(0) As OracleParameter
                pself(0) = New OracleParameter(":ID_chuyen_nganh", ID_chuyen_nganh)
                Return UDB.ExecuteSP("sp_svChuyenNganh_Delete", pself)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks records up by the code Ma_chuyen_nganh, not by ID, and returns the number of rows the
    ''' procedure yields. 0 means no match, so callers wanting a yes/no answer compare the result
    ''' with 0. Two rows for one code would return 2.
    ''' </summary>
    Public Function CheckExist_ChuyenNganh(ByVal Ma_chuyen_nganh As String) As Integer
        Try
            If gDBType = 0 Then
                Dim pself(0) As SqlParameter
                pself(0) = New SqlParameter("@Ma_chuyen_nganh", Ma_chuyen_nganh)
                Dim dt = UDB.SelectTableSP("sp_svChuyenNganh_CheckExist", pself)
                Return dt.Rows.Count
            Else
                Dim pself(0) As OracleParameter
                pself(0) = New OracleParameter(":Ma_chuyen_nganh", Ma_chuyen_nganh)
                Dim dt = UDB.SelectTableSP("sp_svChuyenNganh_CheckExist", pself)
                Return dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same row-count pattern as CheckExist_ChuyenNganh, but keyed on the ID and calling
    ''' sp_svChuyenNganh_DaTaoLop_CheckExist. A result above 0 means the procedure found at least
    ''' one matching row.
    ''' </summary>
    Public Function CheckExist_ChuyenNganh_DaTaoLop(ByVal ID_chuyen_nganh As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pself(0) As SqlParameter
                pself(0) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
                Dim dt = UDB.SelectTableSP("sp_svChuyenNganh_DaTaoLop_CheckExist", pself)
                Return dt.Rows.Count
            Else
                Dim pself(0) As OracleParameter
                pself(0) = New OracleParameter(":ID_chuyen_nganh", ID_chuyen_nganh)
                Dim dt = UDB.SelectTableSP("sp_svChuyenNganh_DaTaoLop_CheckExist", pself)
                Return dt.Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#End Region
End Class
