' Data access for DanToc records. Each method checks the global gDBType and builds either
' SqlParameter objects with "@" names or OracleParameter objects with ":" names. Both branches
' call the same stored procedure through UDB. Reads return the DataTable from UDB.SelectTableSP,
' and writes return the Integer from UDB.ExecuteSP. The class keeps no fields, so its methods
' share no state and can be called in any order. Any exception is caught and thrown again to the
' caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Public Class DanToc_DAL

    ''' <summary>
    ''' Loads the rows for one ID. The two branches pass the same value and differ only in parameter
    ''' class and name prefix.
    ''' </summary>
    Public Function Load_DanToc(ByVal ID_dan_toc As Integer) As DataTable
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_dan_toc", ID_dan_toc)
                Return UDB.SelectTableSP("sp_svDanToc_Load", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_dan_toc", ID_dan_toc)
                Return UDB.SelectTableSP("sp_svDanToc_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The procedure takes no arguments, so this calls the SelectTableSP overload without an array
    ''' and needs no gDBType branch.
    ''' </summary>
    Public Function Load_DanToc_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svDanToc_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends only the code and the two name fields of obj. No ID is passed, so any key for the new
    ''' row comes from the stored procedure. The result is whatever ExecuteSP returns.
    ''' </summary>
    Public Function Insert_DanToc(ByVal obj As DanToc) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@Ma_dan_toc", obj.Ma_dan_toc)
                params(1) = New SqlParameter("@Dan_toc", obj.Dan_toc)
                params(2) = New SqlParameter("@Dan_toc_en", obj.Dan_toc_en)
                Return UDB.ExecuteSP("sp_svDanToc_Insert", params)
            Else
                Dim params(2) As OracleParameter
                params(0) = New OracleParameter(":Ma_dan_toc", obj.Ma_dan_toc)
                params(1) = New OracleParameter(":Dan_toc", obj.Dan_toc)
                params(2) = New OracleParameter(":Dan_toc_en", obj.Dan_toc_en)
                Return UDB.ExecuteSP("sp_svDanToc_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The key comes in its own argument rather than from obj and goes first in the array. The
    ''' other three values follow in the same order Insert_DanToc uses.
    ''' </summary>
    Public Function Update_DanToc(ByVal obj As DanToc,ByVal ID_dan_toc As Integer) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_dan_toc", ID_dan_toc)
                params(1) = New SqlParameter("@Ma_dan_toc", obj.Ma_dan_toc)
                params(2) = New SqlParameter("@Dan_toc", obj.Dan_toc)
                params(3) = New SqlParameter("@Dan_toc_en", obj.Dan_toc_en)
                Return UDB.ExecuteSP("sp_svDanToc_Update", params)
            Else
                Dim params(3) As OracleParameter
                params(0) = New OracleParameter(":ID_dan_toc", ID_dan_toc)
                params(1) = New OracleParameter(":Ma_dan_toc", obj.Ma_dan_toc)
                params(2) = New OracleParameter(":Dan_toc", obj.Dan_toc)
                params(3) = New OracleParameter(":Dan_toc_en", obj.Dan_toc_en)
                Return UDB.ExecuteSP("sp_svDanToc_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Identifies the record by ID alone and returns the ExecuteSP result unchanged.
    ''' </summary>
    Public Function Delete_DanToc(ByVal ID_dan_toc As Integer) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_dan_toc", ID_dan_toc)
                Return UDB.ExecuteSP("sp_svDanToc_Delete", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_dan_toc", ID_dan_toc)
                Return UDB.ExecuteSP("sp_svDanToc_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the raw row count from the check procedure. No match gives 0, and two matching rows
    ''' give 2, so callers must treat any value above 0 as meaning the code exists.
    ''' </summary>
    Public Function CheckExist_DanToc(ByVal Ma_dan_toc As String) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@Ma_dan_toc", Ma_dan_toc)
                Return UDB.SelectTableSP("sp_svDanToc_CheckExist", params).Rows.Count
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":Ma_dan_toc", Ma_dan_toc)
                Return UDB.SelectTableSP("sp_svDanToc_CheckExist", params).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
